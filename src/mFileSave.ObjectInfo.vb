' Writes the drawing objects of one album page, chosen by Index, to an open StreamWriter with one
' value per line. WriteObjectInfo first writes a marker and a per-slot count table for each of
' seventeen object kinds. It then walks every slot and, for each kind, looks up each object in the
' matching cAlbumObjectDraw collection and passes it to a per-kind writer. The rectangle and
' ellipse writers here, like several writers elsewhere in mFileSave, add trailing fields only when
' SaveVerName is at or above a version constant, so a record can be written in an older layout.
' Free text goes through CheckstrText, which turns text that fails the Shift-JIS check into
' prefixed RTF; ChangeRichTextFormat turns it back.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Module mFileSave

	'1-プロジェクトフォルダ名-proa
	'2-レイアウト名リスト数(rcnt)
	'3-レイアウト名
	'4-レイアウト情報
	'5-イメージファイル名数
	'6-イメージファイル名
	'7-イメージデータリスト数
	'8-各種オブジェクト個数
	'9-オブジェクトデータ

    Private Sub WriteObjectInfo(ByVal Index As Integer, ByVal sw As StreamWriter, ByVal SaveVerName As String)
        ' Saves one page: a slot count, seventeen per-slot count tables, and then every object
        ' slot by slot. Each part is preceded by a marker, so the reader depends on this exact
        ' sequence.
        Dim i As Integer
        Dim tmpObject As Object
        ' intCount is a Short, so if any object array holds a per-slot count above 32767, the
        ' assignment in the data loops below overflows.
        Dim intCount As Short
        Dim k As Integer
        With sw
            Dim intSlotUBound As Integer
            ' Only YokoTextBoxArray decides the slot bound, and every other object array is walked
            ' over slots 1 to that bound. All the arrays must therefore cover the same slot range
            ' for this page.
            intSlotUBound = cPublicVar.GetUbound(cAlbumObjectArray.YokoTextBoxArray, 1)
            ' The version names are lower-cased and compared as strings, character by character,
            ' not as numbers. For a target below DCAP_Version491, DeleteMamezuBKBoard runs on
            ' every slot before anything is written, so this path changes page state as well as
            ' the file.
            If SaveVerName.ToLower < DCAP_Version491.ToLower Then
                For i = 1 To intSlotUBound
                    '2020/02/06
                    mCommentInfo.DeleteMamezuBKBoard(i)
                Next i
            End If
            ' WriteObjectHeaderMarker tags each section with the page Index and a label. The
            ' reader relies on these markers and on the fixed order of the sections.
            WriteObjectHeaderMarker(sw, Index, "全写真欄個数")
            ' The slot count comes first, so a reader knows how many lines each of the count
            ' tables below holds.
            .WriteLine(intSlotUBound)

            ' Each count table is a marker followed by one line per slot. For example, with 4
            ' slots every table takes 5 lines, and the seventeen tables take 85.
            WriteObjectHeaderMarker(sw, Index, "横テキストボックス個数")
            For i = 1 To intSlotUBound
                .WriteLine(cAlbumObjectArray.YokoTextBoxArray(Index, i).ToString)
            Next i

            WriteObjectHeaderMarker(sw, Index, "縦テキストボックス個数")
            For i = 1 To intSlotUBound
                'NewCode20080702
                .WriteLine(cAlbumObjectArray.TateTextBoxArray(Index, i).ToString)
            Next i

            WriteObjectHeaderMarker(sw, Index, "矢印個数")
            For i = 1 To intSlotUBound
                .WriteLine(cAlbumObjectArray.ArrowArray(Index, i).ToString)
            Next i

            WriteObjectHeaderMarker(sw, Index, "楕円個数")
            For i = 1 To intSlotUBound
                .WriteLine(cAlbumObjectArray.EllipseArray(Index, i).ToString)
            Next i

            WriteObjectHeaderMarker(sw, Index, "矩形個数")
            For i = 1 To intSlotUBound
                .WriteLine(cAlbumObjectArray.RectArray(Index, i).ToString)
            Next i

            WriteObjectHeaderMarker(sw, Index, "直線個数")
            For i = 1 To intSlotUBound
                .WriteLine(cAlbumObjectArray.LineArray(Index, i).ToString)
            Next i

            WriteObjectHeaderMarker(sw, Index, "大括弧個数")
            For i = 1 To intSlotUBound
                .WriteLine(cAlbumObjectArray.BracketsArray(Index, i).ToString)
            Next i

            WriteObjectHeaderMarker(sw, Index, "中括弧個数")
            For i = 1 To intSlotUBound
                .WriteLine(cAlbumObjectArray.CurlyBraceArray(Index, i).ToString)
            Next i

            WriteObjectHeaderMarker(sw, Index, "左大括弧個数")
            For i = 1 To intSlotUBound
                .WriteLine(cAlbumObjectArray.LeftBracketArray(Index, i).ToString)
            Next i

            WriteObjectHeaderMarker(sw, Index, "画像個数")
            For i = 1 To intSlotUBound
                .WriteLine(cAlbumObjectArray.ClipPicArray(Index, i).ToString)
            Next i

            WriteObjectHeaderMarker(sw, Index, "線吹き出し個数")
            For i = 1 To intSlotUBound
                .WriteLine(cAlbumObjectArray.LineBalloonArray(Index, i).ToString)
            Next i

            WriteObjectHeaderMarker(sw, Index, "多角形個数")
            For i = 1 To intSlotUBound
                .WriteLine(cAlbumObjectArray.PolygonArray(Index, i).ToString)
            Next i

            WriteObjectHeaderMarker(sw, Index, "グループ個数")
            For i = 1 To intSlotUBound
                .WriteLine(cAlbumObjectArray.GroupArray(Index, i).ToString)
            Next i

            WriteObjectHeaderMarker(sw, Index, "寸法個数")
            For i = 1 To intSlotUBound
                .WriteLine(cAlbumObjectArray.MeasureArray(Index, i).ToString)
            Next i

            WriteObjectHeaderMarker(sw, Index, "ポール個数")
            For i = 1 To intSlotUBound
                .WriteLine(cAlbumObjectArray.PoleArray(Index, i).ToString)
            Next i

            WriteObjectHeaderMarker(sw, Index, "傾斜文字個数")
            For i = 1 To intSlotUBound
                .WriteLine(cAlbumObjectArray.LeadArray(Index, i).ToString)
            Next i

            WriteObjectHeaderMarker(sw, Index, "補助線個数")
            For i = 1 To intSlotUBound
                .WriteLine(cAlbumObjectArray.AddLineArray(Index, i).ToString)
            Next i

            ' Second pass. For each slot, the objects of all seventeen kinds are written in a
            ' fixed order: rectangle and bracket kinds, lines, arrows, ellipses, vertical then
            ' horizontal text boxes, and the rest. This order differs from the order of the count
            ' tables above, and the reader must follow this one.
            For k = 1 To intSlotUBound
                ' The count for this slot and kind sets how many keys are fetched. A count of 0
                ' skips the kind entirely, so no marker is written for it.
                intCount = cAlbumObjectArray.RectArray(Index, k)
                For i = 1 To intCount
                    ' Keys are (k - 1) * 1000 + i, converted to a string. For example, the 2nd
                    ' rectangle of slot 3 has key "2002". Keys from neighbouring slots stay
                    ' distinct only while a slot holds at most 999 objects of one kind.
                    tmpObject = cAlbumObjectDraw.m_colRect(Index)(CStr((k - 1) * 1000 + i))
                    WriteObjectHeaderMarker(sw, Index, "矩形")
                    WritecRectObjectData(sw, CType(tmpObject, cRect), SaveVerName)
                    tmpObject = Nothing
                Next i
                intCount = cAlbumObjectArray.BracketsArray(Index, k)
                For i = 1 To intCount
                    ' Large brackets are held as cRect and saved in the rectangle layout. The
                    ' curly and left brackets below are saved the same way, so only the marker
                    ' label tells these kinds apart.
                    tmpObject = cAlbumObjectDraw.m_colBrackets(Index)(CStr((k - 1) * 1000 + i))
                    WriteObjectHeaderMarker(sw, Index, "大括弧")
                    WritecRectObjectData(sw, CType(tmpObject, cRect), SaveVerName)
                    tmpObject = Nothing
                Next i
                intCount = cAlbumObjectArray.CurlyBraceArray(Index, k)
                For i = 1 To intCount
                    tmpObject = cAlbumObjectDraw.m_colCurlyBrace(Index)(CStr((k - 1) * 1000 + i))
                    WriteObjectHeaderMarker(sw, Index, "中括弧")
                    WritecRectObjectData(sw, CType(tmpObject, cRect), SaveVerName)
                    tmpObject = Nothing
                Next i
                intCount = cAlbumObjectArray.LeftBracketArray(Index, k)
                For i = 1 To intCount
                    tmpObject = cAlbumObjectDraw.m_colLeftBracket(Index)(CStr((k - 1) * 1000 + i))
                    WriteObjectHeaderMarker(sw, Index, "左大括弧")
                    WritecRectObjectData(sw, CType(tmpObject, cRect), SaveVerName)
                    tmpObject = Nothing
                Next i
                intCount = cAlbumObjectArray.LineArray(Index, k)
                For i = 1 To intCount
                    tmpObject = cAlbumObjectDraw.m_colLine(Index)(CStr((k - 1) * 1000 + i))
                    WriteObjectHeaderMarker(sw, Index, "直線")
                    WritecLineObjectData(sw, CType(tmpObject, cLine))
                    tmpObject = Nothing
                Next i
                intCount = cAlbumObjectArray.ArrowArray(Index, k)
                For i = 1 To intCount
                    ' Arrows are cast to cLine and saved in the same layout as straight lines,
                    ' with a different marker label.
                    tmpObject = cAlbumObjectDraw.m_colArrow(Index)(CStr((k - 1) * 1000 + i))
                    WriteObjectHeaderMarker(sw, Index, "矢印")
                    WritecLineObjectData(sw, CType(tmpObject, cLine))
                    tmpObject = Nothing
                Next i
                intCount = cAlbumObjectArray.EllipseArray(Index, k)
                For i = 1 To intCount
                    tmpObject = cAlbumObjectDraw.m_colEllipse(Index)(CStr((k - 1) * 1000 + i))
                    WriteObjectHeaderMarker(sw, Index, "楕円")
                    ' Ellipses are the first kind in this pass whose writer receives SaveVerName
                    ' after the rectangle group; the line and arrow writers take no version.
                    WritecEllipseObjectData(sw, CType(tmpObject, cEllipse), SaveVerName)
                    tmpObject = Nothing
                Next i
                ' In this pass vertical text boxes are written before horizontal ones, which is
                ' the reverse of their order in the count tables.
                intCount = cAlbumObjectArray.TateTextBoxArray(Index, k)
                For i = 1 To intCount
                    tmpObject = cAlbumObjectDraw.m_colTateTextBox(Index)(CStr((k - 1) * 1000 + i))
                    WriteObjectHeaderMarker(sw, Index, "縦テキストボックス")
                    WritecTextBoxObjectData(sw, CType(tmpObject, cTextBox), SaveVerName)
                    tmpObject = Nothing
                Next i
                intCount = cAlbumObjectArray.YokoTextBoxArray(Index, k)
                For i = 1 To intCount
                    tmpObject = cAlbumObjectDraw.m_colYokoTextBox(Index)(CStr((k - 1) * 1000 + i))
                    WriteObjectHeaderMarker(sw, Index, "横テキストボックス")
                    WritecTextBoxObjectData(sw, CType(tmpObject, cTextBox), SaveVerName)
                    tmpObject = Nothing
                Next i
                intCount = cAlbumObjectArray.ClipPicArray(Index, k)
                For i = 1 To intCount
                    tmpObject = cAlbumObjectDraw.m_colClipPic(Index)(CStr((k - 1) * 1000 + i))
                    WriteObjectHeaderMarker(sw, Index, "画像")
                    ' Image records may carry a nested background-board record; see
                    ' WritecClipPicObjectData.
                    WritecClipPicObjectData(sw, CType(tmpObject, cClipPic), SaveVerName)
                    tmpObject = Nothing
                Next i
                intCount = cAlbumObjectArray.LineBalloonArray(Index, k)
                For i = 1 To intCount
                    tmpObject = cAlbumObjectDraw.m_colLineBalloon(Index)(CStr((k - 1) * 1000 + i))
                    WriteObjectHeaderMarker(sw, Index, "線吹き出し")
                    WritecLineBalloonObjectData(sw, CType(tmpObject, cLineBalloon), SaveVerName)
                    tmpObject = Nothing
                Next i
                intCount = cAlbumObjectArray.PolygonArray(Index, k)
                For i = 1 To intCount
                    tmpObject = cAlbumObjectDraw.m_colPolygon(Index)(CStr((k - 1) * 1000 + i))
                    WriteObjectHeaderMarker(sw, Index, "多角形")
                    WritecPolygonObjectData(sw, CType(tmpObject, cPolygon), SaveVerName)
                    tmpObject = Nothing
                Next i
                intCount = cAlbumObjectArray.GroupArray(Index, k)
                For i = 1 To intCount
                    tmpObject = cAlbumObjectDraw.m_colGroup(Index)(CStr((k - 1) * 1000 + i))
                    WriteObjectHeaderMarker(sw, Index, "グループ")
                    WritecGroupObjectData(sw, CType(tmpObject, cGroup))
                    tmpObject = Nothing
                Next i
                intCount = cAlbumObjectArray.MeasureArray(Index, k)
                For i = 1 To intCount
                    tmpObject = cAlbumObjectDraw.m_colMeasure(Index)(CStr((k - 1) * 1000 + i))
                    WriteObjectHeaderMarker(sw, Index, "寸法")
                    WritecMeasureObjectData(sw, CType(tmpObject, cMeasure))
                    tmpObject = Nothing
                Next i
                intCount = cAlbumObjectArray.PoleArray(Index, k)
                For i = 1 To intCount
                    tmpObject = cAlbumObjectDraw.m_colPole(Index)(CStr((k - 1) * 1000 + i))
                    WriteObjectHeaderMarker(sw, Index, "ポール")
                    WritecPoleObjectData(sw, CType(tmpObject, cPole))
                    tmpObject = Nothing
                Next i
                intCount = cAlbumObjectArray.LeadArray(Index, k)
                For i = 1 To intCount
                    tmpObject = cAlbumObjectDraw.m_colLead(Index)(CStr((k - 1) * 1000 + i))
                    WriteObjectHeaderMarker(sw, Index, "傾斜文字")
                    WritecLeadObjectData(sw, CType(tmpObject, cLead))
                    tmpObject = Nothing
                Next i
                intCount = cAlbumObjectArray.AddLineArray(Index, k)
                For i = 1 To intCount
                    ' Auxiliary lines are cast to cLine like straight lines, but they go through
                    ' WritecAddLineObjectData instead of WritecLineObjectData.
                    tmpObject = cAlbumObjectDraw.m_colAddLine(Index)(CStr((k - 1) * 1000 + i))
                    WriteObjectHeaderMarker(sw, Index, "補助線")
                    WritecAddLineObjectData(sw, CType(tmpObject, cLine))
                    tmpObject = Nothing
                Next i
            Next k
        End With
    End Sub
    ''' <summary>
    ''' Text that passes CheckShiftJIS is returned unchanged. Other text is loaded into a temporary
    ''' RichTextBox, and its Rtf is returned behind the strRichTextFormat prefix. The box is
    ''' disposed on both paths. Because RTF output can span several lines, every caller shown
    ''' follows the result with a strSeparatorNew line.
    ''' </summary>
    Public Function CheckstrText(ByVal strText As String) As String
        Dim rt As New System.Windows.Forms.RichTextBox
        If Not cCheckShiftJIS.CheckShiftJIS(strText) Then
            rt.Text = strText
            strText = strRichTextFormat + rt.Rtf
            rt.Dispose()
            Return strText
        End If
        rt.Dispose()
        Return strText
    End Function
    ''' <summary>
    ''' Reverses CheckstrText. Only when strRichTextFormat appears at position 0 is the prefix
    ''' stripped, the rest loaded as Rtf, and the plain Text returned. Any other string comes back
    ''' as it is.
    ''' </summary>
    Public Function ChangeRichTextFormat(ByVal strText As String) As String
        If strText.IndexOf(strRichTextFormat) = 0 Then
            Dim rt As New System.Windows.Forms.RichTextBox
            strText = strText.Substring(strRichTextFormat.Length)
            rt.Rtf = strText
            strText = rt.Text
            rt.Dispose()
            Return strText
        End If
        Return strText
    End Function
	''' <summary>
	''' Rectangle record: a fixed run of coordinates, style indices, text and font settings, then
	''' the group list and the background flag, then fields that depend on the version. Bracket
	''' kinds share this layout.
	''' </summary>
	Private Sub WritecRectObjectData(ByVal sw As StreamWriter, ByVal cObject As cRect, ByVal SaveVerName As String)
		Dim i As Integer
		With cObject
			sw.WriteLine(CStr(.PX1)) 'X1座標(文字幅)
			sw.WriteLine(CStr(.PY1)) 'Y1座標(文字高さ)
			sw.WriteLine(CStr(.PX2)) 'X2座標(ポイント数)
			sw.WriteLine(CStr(.PY2)) 'Y2座標(フォントサイズ)
			sw.WriteLine(CStr(.TX2)) 'テキスト長さバイト()
			sw.WriteLine(CStr(.BackColorIndex)) '背景色インデックス
			sw.WriteLine(CStr(.LineColorIndex)) '線色インデックス
			sw.WriteLine(CStr(.LineWeightIndex)) '線太さインデックス
			sw.WriteLine(CStr(CInt(.PenStyle))) '線種類
			sw.WriteLine(CStr(.FlagTextBoxShow)) 'テキストボックス表示(Long型)
            ' A separator line follows the text, because the text or its RTF form may occupy
            ' several lines.
            sw.WriteLine(CheckstrText(.strText)) 'テキスト
            sw.WriteLine(strSeparatorNew)
            sw.WriteLine(CStr(.RectFontName)) '矩形フォント名(Shortを指定せよというエラーが発生)
			sw.WriteLine(CStr(.RectFontBold)) '矩形フォント太字フラグ(Boolean)
			sw.WriteLine(CStr(.RectFontSize)) '矩形フォントサイズ(整数型)
			sw.WriteLine(CStr(.RectFontColorIndex)) '矩形フォント色インデックス(Integer)
			sw.WriteLine(CStr(CInt(.RectAlignH))) '矩形水平方向テキスト整列(Integer)
			sw.WriteLine(CStr(CInt(.RectAlignV))) '矩形垂直方向テキスト整列(Integer)
			sw.WriteLine(CStr(.RectULine)) '矩形下線引きフラグ(Boolean)
			sw.WriteLine(CStr(.AutoSize)) 'オートサイズフラグ(Boolean)
			sw.WriteLine(CStr(.Zorder)) '矩形描画順序(Integer)
			sw.WriteLine(CStr(CInt(.Orientation))) '縦書き横書きフラグ(TATEGAKI,YOKOGAKI)(Integer)

			sw.WriteLine(CStr(.FlagGrouped)) 'グループ化されているかのフラグ(Boolean)
			' MaxIndex is written before the group numbers, so a reader knows how many lines
			' follow.
			sw.WriteLine(CStr(.MaxIndex)) 'グループ化の場合のグループ最大数(Integer)
			' The loop writes MaxIndex + 1 group numbers. For example, MaxIndex 2 writes three
			' lines, and MaxIndex -1 writes none.
			For i = 0 To .MaxIndex 'グループオブジェクト番号配列(Integer)
				sw.WriteLine(CStr(.GetGroupObjNum(i)))
			Next i
			sw.WriteLine(CStr(.FlagBKBoard)) '背景板使用フラグ()(Boolean)
            ' Each version threshold appends fields at the end. Below 385 the record stops at
            ' FlagBKBoard; 385 adds two flags, 459 adds AlphaBlendPercent, and 486 adds rotation.
            If (SaveVerName.ToLower >= DCAP_Version385.ToLower) Then
                sw.WriteLine(CStr(.FlagAlphaBlend))
                sw.WriteLine(CStr(.FlagSameWidthAndheight))
            End If
            If (SaveVerName.ToLower >= DCAP_Version459.ToLower) Then
                sw.WriteLine(CStr(.AlphaBlendPercent))
            End If
            '''20190105#ADD ST 回転フィールド追加
            If (SaveVerName.ToLower >= DCAP_Version486.ToLower) Then
                sw.WriteLine(CStr(.rotation))
            End If
            '''20190105#ADD ED
        End With
	End Sub
	''' <summary>
	''' Ellipse record: the rectangle's first five values, plus PL, pt, pW and pH, then the same
	''' style, text, font and group blocks as the rectangle.
	''' </summary>
	Private Sub WritecEllipseObjectData(ByVal sw As StreamWriter, ByVal cObject As cEllipse, ByVal SaveVerName As String)
		Dim i As Integer

		With cObject
			sw.WriteLine(CStr(.PX1))
			sw.WriteLine(CStr(.PY1))
			sw.WriteLine(CStr(.PX2))
			sw.WriteLine(CStr(.PY2))
			sw.WriteLine(CStr(.TX2))
			sw.WriteLine(CStr(.PL))
			sw.WriteLine(CStr(.pt))
			sw.WriteLine(CStr(.pW))
			sw.WriteLine(CStr(.pH))

			sw.WriteLine(CStr(.BackColorIndex)) '背景色インデックス
			sw.WriteLine(CStr(.LineColorIndex)) '線色インデックス
			sw.WriteLine(CStr(.LineWeightIndex)) '線太さインデックス
			sw.WriteLine(CStr(CInt(.PenStyle))) '線種類
			sw.WriteLine(CStr(.FlagTextBoxShow)) 'テキストボックス表示(Long型)
            'strText の文字コードチェックの場所を "###############"の直前にする
            sw.WriteLine(CheckstrText(.strText)) 'テキスト
			sw.WriteLine(strSeparatorNew)
            sw.WriteLine(CStr(.RectFontName)) '矩形フォント名
            sw.WriteLine(CStr(.RectFontBold)) '矩形フォント太字フラグ(Boolean)
            sw.WriteLine(CStr(.RectFontSize)) '矩形フォントサイズ(整数型)
            sw.WriteLine(CStr(.RectFontColorIndex)) '矩形フォント色インデックス(Integer)
            sw.WriteLine(CStr(CInt(.RectAlignH))) '矩形水平方向テキスト整列(Integer)
            sw.WriteLine(CStr(CInt(.RectAlignV))) '矩形垂直方向テキスト整列(Integer)
            sw.WriteLine(CStr(.RectULine)) '矩形下線引きフラグ(Boolean)
            sw.WriteLine(CStr(.AutoSize)) 'オートサイズフラグ(Boolean)
            sw.WriteLine(CStr(.Zorder)) '矩形描画順序(Integer)
            sw.WriteLine(CStr(CInt(.Orientation))) '縦書き横書きフラグ(TATEGAKI, YOKOGAKI)(Integer)

            sw.WriteLine(CStr(.FlagGrouped)) 'グループ化されているかのフラグ(Boolean)
            sw.WriteLine(CStr(.MaxIndex)) 'グループ化の場合のグループ最大数(Integer)
            For i = 0 To .MaxIndex 'グループオブジェクト番号配列(Integer)
                sw.WriteLine(CStr(.GetGroupObjNum(i)))
            Next i
            sw.WriteLine(CStr(.FlagBKBoard)) '背景板使用フラグ()(Boolean)
            ' Unlike in the rectangle record, rotation is written for every target version and
            ' comes before the flags that depend on the version. A reader must expect it at this
            ' position.
            sw.WriteLine(CStr(.rotation))
            ' A 385 target adds FlagAlphaBlend and FlagSameWidthAndheight; 459 adds
            ' AlphaBlendPercent. There is no 486 step here, because rotation is already written.
            If (SaveVerName.ToLower >= DCAP_Version385.ToLower) Then
                sw.WriteLine(CStr(.FlagAlphaBlend))
                sw.WriteLine(CStr(.FlagSameWidthAndheight))
            End If
            If (SaveVerName.ToLower >= DCAP_Version459.ToLower) Then
                sw.WriteLine(CStr(.AlphaBlendPercent))
            End If
        End With
    End Sub
    ''' <summary>
    ''' Line record, used for both straight lines and arrows. It has a fixed layout with no version
    ''' check. Enum values are written as integers through CInt.
    ''' </summary>
    Private Sub WritecLineObjectData(ByVal sw As StreamWriter, ByVal cObject As cLine)
        Dim i As Integer

        With cObject
            'データ
            sw.WriteLine(CStr(.PX1))
            sw.WriteLine(CStr(.PY1))
            sw.WriteLine(CStr(.PX2))
            sw.WriteLine(CStr(.PY2))
            sw.WriteLine(CStr(.LineColorIndex)) '線色インデックス
            sw.WriteLine(CStr(.LineWeightIndex)) '線太さインデックス
            sw.WriteLine(CStr(CInt(.PenStyle))) '線の種類(PenStyles)(Integer)
            sw.WriteLine(CStr(CInt(.BeginArrowHeadStyle))) '開始矢印(ArrowHeadStyles)(Integer)
            sw.WriteLine(CStr(CInt(.BeginArrowHeadSize))) '開始矢印サイズ(ArrowHeadSizes)(Integer)
            sw.WriteLine(CStr(CInt(.EndArrowHeadStyle))) '終端矢印(ArrowHeadStyles)(Integer)
            sw.WriteLine(CStr(CInt(.EndArrowHeadSize))) '終端矢印サイズ(ArrowHeadSizes)(Integer)
            sw.WriteLine(CStr(.Zorder)) '描画順序
            sw.WriteLine(CStr(.FlagGrouped)) 'グループ化されているかのフラグ(Boolean)
            sw.WriteLine(CStr(.MaxIndex)) 'グループ化の場合のグループ最大数(Integer)
            ' As in the other records, MaxIndex + 1 group numbers follow the MaxIndex line.
            For i = 0 To .MaxIndex 'グループオブジェクト番号配列(Integer)
                sw.WriteLine(CStr(.GetGroupObjNum(i)))
            Next i
            ' After the group list come the linked-measure flag and number, a background colour
            ' and a font block. The record carries no text of its own.
            sw.WriteLine(CStr(.FlagMeasured)) '寸法値を描画しているかのフラグ(Boolean)
            sw.WriteLine(CStr(.MeasureObjNum)) '従属寸法値番号(Integer)
            sw.WriteLine(CStr(.BackColorIndex)) '背景色インデックス(Integer)
            sw.WriteLine(CStr(.RectFontName)) '矩形フォント名(Shortを指定せよというエラーが発生)
            sw.WriteLine(CStr(.RectFontBold)) '矩形フォント太字フラグ(Boolean)
            sw.WriteLine(CStr(.RectFontSize)) '矩形フォントサイズ(整数型)
            sw.WriteLine(CStr(.RectFontColorIndex)) '矩形フォント色インデックス(Integer)
            sw.WriteLine(CStr(.FlagBKBoard)) '背景板描画状態(Boolean)
        End With
    End Sub
End Module
