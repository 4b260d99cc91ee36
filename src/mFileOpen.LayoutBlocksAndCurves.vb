' Reads layout-related sections of a saved album from a token stream into the shared cPublicVar
' fields, and provides geometry helpers for free-form polygons and smoothed polylines. Each
' section reader gets a local cursor from GetStartIndex, reads consecutive tokens with
' GetAlbumData, and returns False if any conversion or index throws. ReadTagIndexInfo and
' ReadResizeCondition instead walk strXData or the array list through a ByRef cursor k, so the
' caller resumes exactly after the tokens they consumed. The curve helpers split a point list into
' cubic Bezier segments: GetUBAndm gives the segment range, GetControlPoints builds each segment
' with GetTension's factor, and GetX/GetY evaluate it. DrawCurve and CalcBoundingBox sample those
' segments from m_start_t toward m_stop_t in Getdt-sized steps.
Option Strict Off
Option Explicit On
Imports Album_Data_Converter.cPublicVar
Imports Album_Data_Converter.mObjectCommon
Partial Module mFileOpen

    '文字列から値へのコンバート
    Private Function レイアウト構造体設定読み込み(ByVal VerName As String, ByRef StartIndex As Integer) As Boolean
        ' tmpIndex is a local cursor, so any advance made while reading this section is not
        ' returned to the caller through StartIndex by this function.
        Dim tmpIndex As Integer = GetStartIndex(StartIndex, "レイアウト構造体設定")

        Try
            Call SetLayoutSettingData(VerName, tmpIndex, True)
            Return True
        Catch
            Return False
        End Try
    End Function

    '全体開始位置＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝
    '    　写真縮小拡大設定（写真数）:構造体
    '    　    写真縮小拡大設定:構造体
    '全体終了位置＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝
    '
    Private Function 写真縮小拡大設定読み込み(ByRef StartIndex As Integer) As Boolean
        Dim tmpIndex As Integer = GetStartIndex(StartIndex, "写真縮小拡大設定")
        Dim i, tmpKosu As Integer

        Try
            ' The section is a count token followed by that many triples of size rate, horizontal
            ' alignment and vertical alignment. For example, tokens 2, 80, 1, 0, 100, 0, 2 set
            ' entries 1 and 2 and move tmpIndex forward by 7.
            tmpKosu = Val(GetAlbumData(tmpIndex))
            tmpIndex += 1
            ' The arrays are filled from index 1, so index 0 is left alone. A count beyond the
            ' array bounds throws midway, leaving the earlier entries written and returning False.
            For i = 1 To tmpKosu
                m_PicSizeRates(i) = Val(GetAlbumData(tmpIndex))
                m_PicAlignH(i) = Val(GetAlbumData(tmpIndex + 1))
                m_PicAlignV(i) = Val(GetAlbumData(tmpIndex + 2))

                tmpIndex += 3
            Next i
            Return True
        Catch
            Return False
        End Try
    End Function

    '全体開始位置＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝
    '    　初期入力情報順序設定:配列
    '全体終了位置＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝
    '
    Private Function 初期入力情報順序設定読み込み(ByRef StartIndex As Integer, ByVal TotalKosu As Integer) As Boolean
        Dim tmpIndex As Integer = GetStartIndex(StartIndex, "初期入力情報順序設定")
        Dim i As Integer

        Try
            ' The number of tokens read depends on the current size of m_ShowSelectOrder, so that
            ' array must be sized before this call.
            For i = 0 To GetUbound(m_ShowSelectOrder, 0)
                m_ShowSelectOrder(i) = Val(GetAlbumData(tmpIndex))

                tmpIndex += 1
            Next i

            Return True
        Catch
            Return False
        End Try
    End Function

    Private Function タイトルコメント位置設定読み込み(ByRef StartIndex As Integer) As Boolean
        Dim tmpIndex As Integer = GetStartIndex(StartIndex, "タイトルコメント位置設定")

        Try
            ' CBool throws on text that is not a boolean or a number, and the function then
            ' returns False.
            m_FlagTCAlternated = CBool(GetAlbumData(tmpIndex))
            Return True
        Catch
            Return False
        End Try
    End Function

    '全体開始位置＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝
    '    　Cd(i).FlagExcludePicNum:配列
    '全体終了位置＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝
    '
    Private Function 写真番号除外設定読み込み(ByRef StartIndex As Integer, ByVal TotalKosu As Integer) As Boolean
        Dim tmpIndex As Integer = GetStartIndex(StartIndex, "写真番号除外設定")
        Dim i As Integer

        Try
            ' One boolean token per picture, 1 to TotalKosu, so m_AlbumPicInfo must reach index
            ' TotalKosu or the read fails partway.
            For i = 1 To TotalKosu
                m_AlbumPicInfo(i).FlagExcludePicNum = CBool(GetAlbumData(tmpIndex))

                tmpIndex += 1
            Next i
            Return True
        Catch
            Return False
        End Try
    End Function

    '全体開始位置＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝
    '    　Cd(i).FlagPicStretch:配列
    '全体終了位置＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝
    '
    Private Function 写真枠伸縮設定読み込み(ByRef StartIndex As Integer, ByVal TotalKosu As Integer) As Boolean
        Dim tmpIndex As Integer = GetStartIndex(StartIndex, "写真枠伸縮設定")
        Dim i As Integer

        Try
            ' Same layout as the exclusion section: one boolean per picture, starting at index 1.
            For i = 1 To TotalKosu
                m_AlbumPicInfo(i).FlagPicStretch = CBool(GetAlbumData(tmpIndex))

                tmpIndex += 1
            Next i
            Return True
        Catch
            Return False
        End Try
    End Function

    '全体開始位置＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝
    '    　付箋情報を読込み設定（アルバム上で使用）
    '全体終了位置＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝
    '
    Private Function 付箋設定読み込み(ByVal VerName As String, ByRef StartIndex As Integer, ByVal TotalKosu As Integer) As Boolean
        Dim tmpIndex As Integer = GetStartIndex(StartIndex, "付箋設定")
        Dim i As Integer

        Try
            ' Passing True makes ReadTagIndexInfo read from the m_strXDataArrayList copy rather
            ' than strXData.
            Call ReadTagIndexInfo(VerName, tmpIndex, TotalKosu, True)
            Return True
        Catch
            ' On failure, tag data for every picture that exists in the array is cleared and the
            ' index settings are reset to fixed defaults. This way a half-read section does not
            ' leave mixed values behind, although False is still returned.
            For i = 1 To TotalKosu
                If cPublicVar.GetUbound(cPublicVar.m_AlbumPicInfo, 0) >= i Then
                    With cPublicVar.m_AlbumPicInfo(i)
                        .tmpTagIndexInfo.tmpFlagIndexShow = False
                        .tmpTagIndexInfo.tmpFlagTagShow = False
                        .tmpTagIndexInfo.tmpTagMessage = String.Empty
                        .tmpTagIndexInfo.tmpIndexString = String.Empty
                    End With
                End If
            Next i

            cPublicVar.m_IndexSize = enumIndexSize.MM_Standard
            cPublicVar.m_IndexContents = enumIndexContents.MM_Page
            cPublicVar.m_IndexFontName = 2
            cPublicVar.m_IndexFontBold = False
            cPublicVar.m_IndexFontSize = 12
            cPublicVar.m_IndexFontColorIndex = 0

            Return False
        End Try
    End Function

    Private Function 写真自動回転設定読み込み(ByVal VerName As String, ByRef StartIndex As Integer, ByVal TotalKosu As Integer) As Boolean
        Dim tmpIndex As Integer

        ' When IsVersionNameOver is false for this version name, the section is skipped and True
        ' is returned, so m_FlagPicAutoRotation keeps its previous value.
        If mFileSave.IsVersionNameOver(VerName, "ProVer2.11.50", String.Empty) = False Then Return True

        tmpIndex = GetStartIndex(StartIndex, "写真自動回転設定")

        Try
            m_FlagPicAutoRotation = CBool(GetAlbumData(tmpIndex))

            tmpIndex += 1

            Return True
        Catch
            Return False
        End Try
    End Function

    Private Function ロゴ設定読み込み(ByVal VerName As String, ByRef StartIndex As Integer, ByVal TotalKosu As Integer) As Boolean
        Dim tmpIndex As Integer

        ' The logo section is likewise only read when IsVersionNameOver is true for ProVer3.01.10;
        ' otherwise both logo file names are left unchanged.
        If mFileSave.IsVersionNameOver(VerName, "ProVer3.01.10", String.Empty) = False Then Return True

        tmpIndex = GetStartIndex(StartIndex, "ロゴ設定")

        Try
            ' The header and footer logo file names are two consecutive tokens, header first.
            m_HeaderFooterLogoInfo.HeaderLogoInfo.strFileName = GetAlbumData(tmpIndex)

            tmpIndex += 1

            m_HeaderFooterLogoInfo.FooterLogoInfo.strFileName = GetAlbumData(tmpIndex)

            tmpIndex += 1

            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sizes up to 20 map one-to-one to list positions, and larger sizes map at half that rate. For
    ''' example, 6 gives 0, 20 gives 14, 22 gives 15 and 24 gives 16. Anything below 6 is treated as
    ''' 6. The division is floating-point, and the result is rounded when it is assigned to the
    ''' Integer return value.
    ''' </summary>
    Public Function retFontListIndex(ByVal tmpFontSize As Integer) As Integer
        '保存されている文字サイズは実際のサイズなのでコンボボックスの
        'インデックスに変換してから格納する
        If tmpFontSize < 6 Then tmpFontSize = 6

        If tmpFontSize <= 20 Then
            retFontListIndex = tmpFontSize - 6
        Else
            retFontListIndex = (tmpFontSize / 2) + 4
        End If
    End Function

    'cPolygon用関数----------------------------------------
    Public Sub CalcCenter(ByVal poly As cPolygon)
        ' Sets Center to the arithmetic mean of the vertices. For example, (0,0), (4,0), (4,2) and
        ' (0,2) give (2,1).
        If poly Is Nothing Then Return

        Dim i As Integer

        Dim v As Vector2f

        With poly
            ' Prevents division by zero; a polygon with no points keeps its previous Center.
            If .NumPoint = 0 Then Return

            For i = 0 To .NumPoint - 1
                v.x = v.x + .Point(i).x / .NumPoint
                v.y = v.y + .Point(i).y / .NumPoint
            Next i

            .Center = v
        End With
    End Sub

    Public Function GetTension() As Single
        ' This is a linear scale, where an m_Tension of 0.5 gives 0.175 and 1.0 gives 0.35. The
        ' result is used as the control-point offset factor A in GetControlPoints.
        GetTension = CSng(m_Tension / 0.5 * 0.175)
    End Function

    Public Function Getdt(ByVal p1 As Vector2f, ByVal p2 As Vector2f) As Single
        Dim tmpDistance As Single

        ' The sampling step comes from the straight-line distance between the segment's end
        ' points, so longer segments are sampled more finely. Up to 500 gives a step of 0.01,
        ' which is about 100 samples; up to 1000 gives 0.001; and anything longer gives 0.0001.
        tmpDistance = CSng(Math.Sqrt((p1.x - p2.x) * (p1.x - p2.x) + (p1.y - p2.y) * (p1.y - p2.y)))

        If tmpDistance <= 500 Then Return 0.01
        If tmpDistance <= 1000 Then Return 0.001
        Return 0.0001
    End Function

    Public Sub GetUBAndm(ByVal FlagClosedCurve As Boolean, ByVal mPoint() As Vector2f, ByRef UB As Integer, ByRef m As Integer)
        ' For an open curve there is one segment per adjacent pair, so UB stops one short of the
        ' last point, and m is left as the caller passed it because the open path never reads it.
        ' For a closed curve there is one extra segment back to point 0. With 4 points, open gives
        ' UB 2 (3 segments), and closed gives UB 3 with m 4 (4 segments).
        If FlagClosedCurve = False Then
            UB = GetUbound(mPoint, 0) - 1
        Else
            UB = GetUbound(mPoint, 0)
            m = mPoint.Length
        End If
    End Sub

    ''' <summary>
    ''' Builds the Bezier for the segment from point(i) to point(i+1). Each inner control point is
    ''' offset from its end point along the chord between that point's neighbours, scaled by A. For
    ''' example, with points (0,0), (10,0), (20,10), (30,10), i = 1 and A = 0.175, p2 is (13.5,1.75)
    ''' and p3 is (16.5,8.25).
    ''' </summary>
    Public Sub GetControlPoints(ByVal point() As Vector2f, ByVal FlagClosedCurve As Boolean, ByVal i As Integer, ByVal m As Integer, ByVal A As Single, ByRef p1 As Vector2f, ByRef p2 As Vector2f, ByRef p3 As Vector2f, ByRef p4 As Vector2f)
        Dim v1 As Vector2f
        Dim v2 As Vector2f
        Dim v3 As Vector2f
        Dim v4 As Vector2f
        Dim v5 As Vector2f
        Dim p0 As Vector2f

        If FlagClosedCurve = False Then
            ' On an open curve, neighbour indices are clamped to the array ends, so the first and
            ' last segments reuse their own end point as the missing neighbour.
            p0 = point(Math.Max(i - 1, 0))
            v2 = point(i)
            v3 = point(i + 1)
            v4 = point(Math.Min(i + 2, GetUbound(point, 0)))
        Else
            ' Adding m before Mod keeps the index non-negative when i is 0, and the other indices
            ' wrap to the start of the closed curve.
            p0 = point((i - 1 + m) Mod m)
            v2 = point(i)
            v3 = point((i + 1) Mod m)
            v4 = point((i + 2) Mod m)
        End If

        p1 = v2
        p4 = v3

        v1.x = v3.x - p0.x
        v1.y = v3.y - p0.y
        p2.x = v2.x + A * v1.x
        p2.y = v2.y + A * v1.y

        v5.x = v4.x - v2.x
        v5.y = v4.y - v2.y
        p3.x = v3.x - A * v5.x
        p3.y = v3.y - A * v5.y
    End Sub

    Private Sub DrawCurve(ByVal pHDC As Integer, ByVal emPenStyle As cPenStyle, ByVal pt0 As Vector2f, ByVal pt1 As Vector2f, ByVal pt2 As Vector2f, ByVal pt3 As Vector2f)
        Dim dt As Single
        Dim Pos As Point
        Dim t As Single
        Dim X As Single
        Dim Y As Single

        ' The step size is chosen from the end points pt0 and pt3, not from the control points.
        dt = Getdt(pt0, pt3)

        Try
            t = m_start_t
            X = GetX(t, pt0.x, pt1.x, pt2.x, pt3.x)
            Y = GetY(t, pt0.y, pt1.y, pt2.y, pt3.y)

            ' The first sample positions the pen, and each later sample draws a line to the next
            ' point.
            cAPIFunctions.MoveToEx(pHDC, X, Y, Pos)
            t = t + dt

            ' The loop stops once t reaches m_stop_t, so the last point drawn is the last sample
            ' below m_stop_t. Any exception is swallowed, which can leave a partly drawn curve.
            Do While t < m_stop_t
                X = GetX(t, pt0.x, pt1.x, pt2.x, pt3.x)
                Y = GetY(t, pt0.y, pt1.y, pt2.y, pt3.y)

                cAPIFunctions.LineTo(pHDC, X, Y)

                t = t + dt
            Loop
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Curve polylines are bounded by their sampled curve points, because a curve through the
    ''' vertices can bulge past them. Every other shape uses the minimum and maximum of its
    ''' vertices. The starting values of ±99999 assume coordinates inside that range.
    ''' </summary>
    Public Sub CalcBoundingBox(ByVal poly As cPolygon)
        If poly Is Nothing Then Return

        Dim i As Integer

        Dim tlPoint As Vector2f
        Dim brPoint As Vector2f

        With poly
            If .FreeFormType = enumFreeFormType.mm_PolyLine And .PolyLineType = enumPolyLineType.mm_LineTypeCurve Then
                Dim dt As Single
                Dim t As Single
                Dim X As Single
                Dim Y As Single

                ' The vertices are copied into a plain array because GetUBAndm and
                ' GetControlPoints take an array of points.
                Dim tmpPoint As Vector2f()

                '-------------------------------------------
                ' 内部でControl Pointの計算が発生するため
                '-------------------------------------------
                Dim p1 As Vector2f
                Dim p2 As Vector2f
                Dim p3 As Vector2f
                Dim p4 As Vector2f

                Dim UB As Integer
                ' m is only assigned for closed curves; for open curves it stays 0, which is
                ' harmless because the open path never uses it.
                Dim m As Integer

                Dim tension As Single
                tension = GetTension()

                tlPoint.x = 99999
                tlPoint.y = 99999
                brPoint.x = -99999
                brPoint.y = -99999

                ReDim tmpPoint(.NumPoint - 1)

                For i = 0 To .NumPoint - 1
                    tmpPoint(i) = .Point(i)
                Next i

                GetUBAndm(.FlagClosedCurve, tmpPoint, UB, m)

                For i = 0 To UB
                    GetControlPoints(tmpPoint, .FlagClosedCurve, i, m, tension, p1, p2, p3, p4)

                    ' The sample at m_start_t is included here, matching the point DrawCurve moves
                    ' to before drawing lines, so the box covers what gets drawn.
                    t = m_start_t

                    X = GetX(t, p1.x, p2.x, p3.x, p4.x)
                    Y = GetY(t, p1.y, p2.y, p3.y, p4.y)

                    If tlPoint.x > X Then tlPoint.x = X
                    If tlPoint.y > Y Then tlPoint.y = Y

                    If brPoint.x < X Then brPoint.x = X
                    If brPoint.y < Y Then brPoint.y = Y

                    ' The step is recomputed for each segment from its own end points, in the same
                    ' way DrawCurve does.
                    dt = Getdt(p1, p4)

                    t = t + dt

                    Do While t < m_stop_t
                        X = GetX(t, p1.x, p2.x, p3.x, p4.x)
                        Y = GetY(t, p1.y, p2.y, p3.y, p4.y)

                        If tlPoint.x > X Then tlPoint.x = X
                        If tlPoint.y > Y Then tlPoint.y = Y

                        If brPoint.x < X Then brPoint.x = X
                        If brPoint.y < Y Then brPoint.y = Y

                        t = t + dt
                    Loop
                Next i

                .Rect_tl = tlPoint
                .Rect_br = brPoint
            Else
                ' A polygon with no points keeps its previous Rect_tl and Rect_br.
                If .NumPoint = 0 Then Return

                tlPoint.x = 99999
                tlPoint.y = 99999
                brPoint.x = -99999
                brPoint.y = -99999

                For i = 0 To .NumPoint - 1
                    If tlPoint.x > .Point(i).x Then tlPoint.x = .Point(i).x
                    If tlPoint.y > .Point(i).y Then tlPoint.y = .Point(i).y

                    If brPoint.x < .Point(i).x Then brPoint.x = .Point(i).x
                    If brPoint.y < .Point(i).y Then brPoint.y = .Point(i).y
                Next i

                .Rect_tl = tlPoint
                .Rect_br = brPoint
            End If
        End With
    End Sub

    ''' <summary>
    ''' This is the cubic Bezier in Bernstein form: t = 0 gives x0, t = 1 gives x3, and t = 0.5
    ''' gives (x0 + 3·x1 + 3·x2 + x3) / 8.
    ''' </summary>
    Public Function GetX(ByVal t As Single, ByVal x0 As Single, ByVal x1 As Single, ByVal x2 As Single, ByVal x3 As Single) As Single
        GetX = CSng(x0 * ((1 - t) ^ 3) + x1 * 3 * t * ((1 - t) ^ 2) + x2 * 3 * (t ^ 2) * (1 - t) + x3 * (t ^ 3))
    End Function

    Public Function GetY(ByVal t As Single, ByVal y0 As Single, ByVal y1 As Single, ByVal y2 As Single, ByVal y3 As Single) As Single
        GetY = CSng(y0 * ((1 - t) ^ 3) + y1 * 3 * t * ((1 - t) ^ 2) + y2 * 3 * (t ^ 2) * (1 - t) + y3 * (t ^ 3))
    End Function

    Public Sub CheckAlphaBlendPercent()
        ' Values from 0 to 100 inclusive are kept, and anything outside that range becomes 50.
        If (cAlbumObjectDraw.m_AlphaBlendPercent < 0) Or (cAlbumObjectDraw.m_AlphaBlendPercent > 100) Then cAlbumObjectDraw.m_AlphaBlendPercent = 50
    End Sub

    '付箋に関する情報（付箋を付けるかどうか、付箋の内容など）をフォーマットファイル
    '（既存アルバム上でファイルメニュー＞ファイル名をつけて保存(A)を選択し
    '出力されるOLDフォーマットアルバムデータ）、あるいは自動保存アルバムデータ
    '（プログラムを終了する際に、それまでの編集内容を復帰するために自動で保存され
    '使用されるアルバムデータ）から読み込む場合に呼び出されます。
    Public Sub ReadTagIndexInfo(ByVal VerName As String, ByRef k As Integer, ByVal TotalKosu As Integer, ByVal FlagArrayList As Boolean)
        Dim tmpFlagTagIndex As Boolean
        Dim i, PicNum As Integer
        Dim strArrayXData() As String

        If FlagArrayList = False Then
            strArrayXData = mFileOpen.strXData
        Else
            ' FlagArrayList picks the source, and the ArrayList is copied to an array so both
            ' paths index the same way.
            strArrayXData = DirectCast(m_strXDataArrayList.ToArray(GetType(String)), String())
        End If

        'ここでは初期画面入力枚数分のみ読み込む
        For i = 1 To TotalKosu
            ' Each record starts with a picture number and a flag. PicNum comes from the data
            ' rather than from i, so a record can target any picture. When the flag is False, only
            ' these two tokens are consumed and that picture's tag data is left untouched.
            PicNum = Val(strArrayXData(k))
            ' The string is converted to Boolean implicitly under Option Strict Off, so text that
            ' cannot be converted throws to the caller.
            tmpFlagTagIndex = strArrayXData(k + 1)
            k = k + 2

            If tmpFlagTagIndex = True Then
                With cPublicVar.m_AlbumPicInfo(PicNum).tmpTagIndexInfo
                    .tmpFlagIndexShow = strArrayXData(k)
                    .tmpFlagTagShow = strArrayXData(k + 1)

                    .tmpTagFontName = Val(strArrayXData(k + 2))
                    .tmpTagFontBold = strArrayXData(k + 3)
                    .tmpTagFontSize = Val(strArrayXData(k + 4))
                    .tmpTagFontColorIndex = Val(strArrayXData(k + 5))

                    k = k + 6

                    ' k is passed to GetstrTextFromTwoWay together with the source flag, and the
                    ' reads that follow continue from the k it leaves behind.
                    .tmpTagMessage = mFileSave.ChangeRichTextFormat(GetstrTextFromTwoWay(k, FlagArrayList))

                    .tmpTagColor = Val(strArrayXData(k))
                    .tmpTagSize = Val(strArrayXData(k + 1))

                    k = k + 2

                    .tmpIndexString = mFileSave.ChangeRichTextFormat(GetstrTextFromTwoWay(k, FlagArrayList))
                End With
            End If
        Next i

        '索引設定の読み込み：追加===========================================
        m_IndexSize = Val(strArrayXData(k))

        ' Six index-setting tokens follow the per-picture records, and k ends just after them so
        ' the caller can continue reading.
        m_IndexContents = Val(strArrayXData(k + 1))

        m_IndexFontName = Val(strArrayXData(k + 2))
        m_IndexFontBold = strArrayXData(k + 3)

        m_IndexFontSize = Val(strArrayXData(k + 4))
        m_IndexFontColorIndex = Val(strArrayXData(k + 5))

        k = k + 6
    End Sub

    Public Sub ReadResizeCondition(ByVal VerName As String, ByRef k As Integer, ByVal FlagEscape As Boolean)
        Dim tmpPicResizeInfo As UnitedResizeSetting
        Dim tmpResizeLayoutAuto As EnumAlbumResizeMethod
        Dim tmpResizeInfoAuto As ResizeSetting
        Dim tmpResizeInfoUser As ResizeSetting
        Dim tmpResizeInfoStandard As ResizeSetting
        Dim tmpPicQualityIndex As Integer

        ' This always reads from strXData. m_FlagPicResize is assigned straight away, regardless
        ' of FlagEscape, and it also decides whether the values read below are applied.
        m_FlagPicResize = CBool(strXData(k))
        k += 1

        'リサイズ設定の読み込み：追加===============================================
        tmpPicResizeInfo.FlagPanoramaSetting = strXData(k)
        k = k + 1

        ' The picture, panorama, auto, user and standard settings each take the same 9-token
        ' block. The whole section is 41 tokens, or 50 when the standard block is present.
        With tmpPicResizeInfo.PicResizeSetting
            .OptionIndex = Val(strXData(k))

            .bW = Val(strXData(k + 1))
            .bH = Val(strXData(k + 2))
            .IntRatioIndex = Val(strXData(k + 3))

            .FlagLockAspectRatio = CBool(strXData(k + 4))

            '（追加変更20080203）================================================
            .SelectFileSizeType = Val(strXData(k + 5))
            '（追加変更20080203）================================================
            .SaveQuality = Val(strXData(k + 6))
            .SaveFileSize = Val(strXData(k + 7))
            .FlagResizeOverDisable = strXData(k + 8)

            k = k + 9
        End With

        With tmpPicResizeInfo.PanoramaResizeSetting
            .OptionIndex = Val(strXData(k))

            .bW = Val(strXData(k + 1))
            .bH = Val(strXData(k + 2))
            .IntRatioIndex = Val(strXData(k + 3))

            .FlagLockAspectRatio = CBool(strXData(k + 4))

            '（追加変更20080203）================================================
            .SelectFileSizeType = Val(strXData(k + 5))
            '（追加変更20080203）================================================
            .SaveQuality = Val(strXData(k + 6))
            .SaveFileSize = Val(strXData(k + 7))
            .FlagResizeOverDisable = strXData(k + 8)

            k = k + 9
        End With

        tmpPicResizeInfo.FlagDisplayPic = Val(strXData(k))
        k += 1

        tmpResizeLayoutAuto = Val(strXData(k))
        k += 1

        With tmpResizeInfoAuto
            .OptionIndex = Val(strXData(k))

            .bW = Val(strXData(k + 1))
            .bH = Val(strXData(k + 2))
            .IntRatioIndex = Val(strXData(k + 3))

            .FlagLockAspectRatio = CBool(strXData(k + 4))

            '（追加変更20080203）================================================
            .SelectFileSizeType = Val(strXData(k + 5))
            '（追加変更20080203）================================================
            .SaveQuality = Val(strXData(k + 6))
            .SaveFileSize = Val(strXData(k + 7))
            .FlagResizeOverDisable = strXData(k + 8)

            k = k + 9
        End With

        With tmpResizeInfoUser
            .OptionIndex = Val(strXData(k))

            .bW = Val(strXData(k + 1))
            .bH = Val(strXData(k + 2))
            .IntRatioIndex = Val(strXData(k + 3))

            .FlagLockAspectRatio = CBool(strXData(k + 4))

            '（追加変更20080203）================================================
            .SelectFileSizeType = Val(strXData(k + 5))
            '（追加変更20080203）================================================
            .SaveQuality = Val(strXData(k + 6))
            .SaveFileSize = Val(strXData(k + 7))
            .FlagResizeOverDisable = strXData(k + 8)

            k = k + 9
        End With

        ' Older data lack this block, so tmpResizeInfoStandard keeps its default values, and those
        ' are still copied below.
        If mFileSave.IsVersionNameOver(VerName, "ProVer3.01.28", String.Empty) = True Then
            With tmpResizeInfoStandard
                .OptionIndex = Val(strXData(k))

                .bW = Val(strXData(k + 1))
                .bH = Val(strXData(k + 2))
                .IntRatioIndex = Val(strXData(k + 3))

                .FlagLockAspectRatio = CBool(strXData(k + 4))

                '（追加変更20080203）================================================
                .SelectFileSizeType = Val(strXData(k + 5))
                '（追加変更20080203）================================================
                .SaveQuality = Val(strXData(k + 6))
                .SaveFileSize = Val(strXData(k + 7))
                .FlagResizeOverDisable = strXData(k + 8)

                k = k + 9
            End With
        End If

        ' The quality index is the last token of the section, and k is advanced past it in every
        ' case.
        tmpPicQualityIndex = Val(strXData(k))
        k = k + 1

        '標準画質が書き込まれる。
        If FlagEscape = False Then
            If m_FlagPicResize = True Then
                m_AlbumResizeSetting = tmpPicResizeInfo
                m_AlbumResizeAuto_UserSetting = tmpResizeLayoutAuto
                m_AlbumResizeAutoSetting = tmpResizeInfoAuto
                m_AlbumResizeUserSetting = tmpResizeInfoUser
                m_AlbumResizeStandardSetting = tmpResizeInfoStandard
                m_PicQualityIndex = tmpPicQualityIndex
            End If
        End If
    End Sub

End Module
