Partial Module mFileOpen

    '■ＬｉｎｅObjectデータ読み込み
    Public Sub ReadcLineObjectData(ByRef k As Integer, ByVal cObject As cLine, ByVal VerName As String, ByVal FlagArrayList As Boolean)
        ' Reads one line object from the field array starting at k and leaves k on the first field
        ' after it, so the caller can read the next object from there. Fields must be read in the
        ' exact order they were written; adding or skipping one shifts every later value.
        Dim strRData() As String
        Dim GroupNum As Integer
        Dim j As Integer
        ' The same k indexes whichever source is chosen here, so the position the caller passes
        ' must belong to that source.
        If FlagArrayList = False Then
            strRData = strXData
        Else
            ' ToArray copies the list into a new array on every call, and all reads below come
            ' from that snapshot.
            strRData = CType(m_strXDataArrayList.ToArray(GetType(String)), String())
        End If

        With cObject
            ' Val takes the leading number and ignores the rest, so "12.5px" gives 12.5, and empty
            ' or non-numeric text gives 0.
            .PX1 = CSng(Val(strRData(k)))                  'PointX1
            .PY1 = CSng(Val(strRData(k + 1)))              'PointY1
            .PX2 = CSng(Val(strRData(k + 2)))              'PointX2
            .PY2 = CSng(Val(strRData(k + 3)))              'PointY2
            .LineColorIndex = CType(Val(strRData(k + 4)), Integer)
            .LineWeightIndex = CType(Val(strRData(k + 5)), Integer)
            ' Casting a number to an enum does not check that the value is a defined member, so an
            ' unknown stored style is kept as that raw number.
            .PenStyle = CType(Val(strRData(k + 6)), mObjectCommon.cPenStyle)
            .BeginArrowHeadStyle = CType(Val(strRData(k + 7)), EnumArrowHeadStyle)
            .BeginArrowHeadSize = CType(Val(strRData(k + 8)), EnumArrowHeadSize)
            .EndArrowHeadStyle = CType(Val(strRData(k + 9)), EnumArrowHeadStyle)
            .EndArrowHeadSize = CType(Val(strRData(k + 10)), EnumArrowHeadSize)
            .Zorder = CType(Val(strRData(k + 11)), Integer)
            ' Twelve fixed fields, k through k + 11, were consumed above.
            k += 12

            'この下に随時追加            
            'グルーピングデータ
            If VerName.ToLower >= "ProVer2.05.23".ToLower Then
                ' Converting text straight to Boolean accepts "True", "False" or a number, and
                ' throws InvalidCastException for anything else.
                .FlagGrouped = CType(strRData(k), Boolean)
                k += 1
                ' Versions are compared as text, character by character, so the order holds only
                ' while each part keeps its digit count; "ProVer2.05.29" sorts after
                ' "ProVer2.05.23" because '9' follows '3'. Data from 2.05.23 up to but not
                ' including 2.05.29 has no count and stores the grouped flag followed by one group
                ' number.
                If VerName.ToLower >= "ProVer2.05.29".ToLower Then
                    GroupNum = CType(Val(strRData(k)), Integer)
                    k += 1
                    ' Runs GroupNum + 1 times, so a GroupNum of 2 reads three entries. Each read
                    ' overwrites GroupObjNum, so only the last one is kept. Every read still
                    ' advances k, which keeps later fields aligned. A GroupNum of -1 reads
                    ' nothing.
                    For j = 0 To GroupNum
                        .GroupObjNum = CType(Val(strRData(k)), Integer)
                        k += 1
                    Next
                Else
                    .GroupObjNum = CType(Val(strRData(k)), Integer)
                    k += 1
                End If
            End If

            '測定用  2.5.25 代用
            If VerName.ToLower >= "ProVer2.05.25".ToLower Then
                ' The measure fields follow the group fields, so in 2.05.29 or later data their
                ' position depends on the stored count; with a GroupNum of 2 the measure flag sits
                ' five fields after the grouped flag.
                .FlagMeasured = CType(strRData(k), Boolean)
                .MeasureObjNum = CType(Val(strRData(k + 1)), Integer)
                k += 2
            End If

            '2.6.17 強調枠用
            If VerName.ToLower >= "ProVer2.06.17".ToLower Then
                ' The font is stored as a number here, not as a name, because it goes through Val;
                ' text that is not a number gives 0.
                .BackColorIndex = CType(Val(strRData(k)), Integer)
                .RectFontName = CType(Val(strRData(k + 1)), Integer)
                .RectFontBold = CType(strRData(k + 2), Boolean)
                .RectFontSize = CSng(Val(strRData(k + 3)))
                .RectFontColorIndex = CType(Val(strRData(k + 4)), Integer)
                k += 5
            End If

            ''2.7.14
            If VerName.ToLower >= "ProVer2.07.14".ToLower Then
                ' Each optional block is read, and moves k, only when its version check passes, so
                ' older data simply has fewer fields per object.
                .FlagBKBoard = CType(strRData(k), Boolean)
                k += 1
            Else
                ' Older data has no board flag, so it is reset here rather than left at whatever
                ' the object already held.
                .FlagBKBoard = False
            End If

        End With
    End Sub

    '■ＥllipseObjectデータ読み込み
    Public Sub ReadcEllipseObjectData(ByRef k As Integer, ByVal cObject As cEllipse, ByVal VerName As String, ByVal FlagArrayList As Boolean)
        ' Uses the same cursor rule as the line reader: on return, k sits on the next object's
        ' first field. The ellipse record also carries a text block and font settings.
        Dim strRData() As String
        Dim GroupNum As Integer
        Dim j As Integer
        If FlagArrayList = False Then
            strRData = strXData
        Else
            strRData = CType(m_strXDataArrayList.ToArray(GetType(String)), String())
        End If

        ' The ellipse order differs from the line reader: after the text come font, orientation,
        ' group, board flag, rotation, two alpha flags and the percentage. A field read out of
        ' that order misaligns this object and every later one.
        With cObject
            .PX1 = CSng(Val(strRData(k)))                  'PointX1
            .PY1 = CSng(Val(strRData(k + 1)))              'PointY1
            .PX2 = CSng(Val(strRData(k + 2)))              'PointX2
            .PY2 = CSng(Val(strRData(k + 3)))              'PointY2
            .TX2 = CSng(Val(strRData(k + 4)))
            .PL = CSng(Val(strRData(k + 5)))
            .pt = CSng(Val(strRData(k + 6)))
            .pW = CSng(Val(strRData(k + 7)))
            .pH = CSng(Val(strRData(k + 8)))
            .BackColorIndex = CType(Val(strRData(k + 9)), Integer)
            .LineColorIndex = CType(Val(strRData(k + 10)), Integer)
            .LineWeightIndex = CType(Val(strRData(k + 11)), Integer)
            .PenStyle = CType(Val(strRData(k + 12)), mObjectCommon.cPenStyle)
            .FlagTextBoxShow = CType(strRData(k + 13), Boolean)
            ' Fourteen fixed fields, k through k + 13, come before the text.
            k += 14

            If VerName.ToLower >= "ProVer2.04.02".ToLower Then
                ' The text is read before the font fields, which start at k as this call leaves
                ' it.
                .strText = mFileSave.ChangeRichTextFormat(GetstrTextFromTwoWay(k, FlagArrayList))
            Else
                ' The font fields are read from k right after this call, so this older reader must
                ' also leave k past the text.
                .strText = GetstrText(k)
            End If
            .RectFontName = CType(Val(strRData(k)), Integer)
            .RectFontBold = CType(strRData(k + 1), Boolean)
            ' Converting to Integer rounds half to even, so a stored 10.5 gives 10 and 11.5 gives
            ' 12.
            .RectFontSize = CType(Val(strRData(k + 2)), Integer)
            .RectFontColorIndex = CType(Val(strRData(k + 3)), Integer)
            .RectAlignH = CType(Val(strRData(k + 4)), nAlignH)
            .RectAlignV = CType(Val(strRData(k + 5)), nAlignV)
            .RectULine = CType(strRData(k + 6), Boolean)
            .AutoSize = CType(strRData(k + 7), Boolean)
            .Zorder = CType(Val(strRData(k + 8)), Integer)
            ' Nine fields, k through k + 8, run from the font name to Zorder.
            k += 9

            'この下に随時追加
            '2.05.20 追加オリエンテーション追加
            If VerName.ToLower >= "ProVer2.05.20".ToLower Then
                .Orientation = CType(Val(strRData(k)), EnumOrientation)
                k += 1
            End If

            'グルーピングデータ
            If VerName.ToLower >= "ProVer2.05.23".ToLower Then
                .FlagGrouped = CType(strRData(k), Boolean)
                k += 1
                If VerName.ToLower >= "ProVer2.05.29".ToLower Then
                    GroupNum = CType(Val(strRData(k)), Integer)
                    k += 1
                    For j = 0 To GroupNum
                        .GroupObjNum = CType(Val(strRData(k)), Integer)
                        k += 1
                    Next
                Else
                    .GroupObjNum = CType(Val(strRData(k)), Integer)
                    k += 1
                End If
            End If

            '2.7.14
            If VerName.ToLower >= "ProVer2.07.14".ToLower Then
                .FlagBKBoard = CType(strRData(k), Boolean)
                k += 1
            Else
                .FlagBKBoard = False
            End If

            '2.09.20 Rotation追加
            If VerName.ToLower >= "ProVer2.09.20".ToLower Then
                .rotation = CSng(Val(strRData(k)))
                k += 1
            End If

            '2.11.29 all add
            If VerName.ToLower >= "ProVer2.11.29".ToLower Then
                ' From 2.11.29 on, two flags are stored back to back. For older data both are
                ' reset to False rather than keeping the object's earlier values.
                .FlagAlphaBlend = CType(strRData(k), Boolean)
                k += 1
                .FlagSameWidthAndheight = CType(strRData(k), Boolean)
                k += 1
            Else
                .FlagAlphaBlend = False
                .FlagSameWidthAndheight = False
            End If


            '3.00.21 tuika
            If VerName >= "ProVer3.00.21" Then
                .AlphaBlendPercent = CSng(Val(strRData(k)))
                k += 1
            Else
                ' Data before 3.00.21 stores no percentage, so 60 is used in its place.
                .AlphaBlendPercent = m_AlphaBlendPercentConst
            End If
        End With
    End Sub

    '■TextBoxObjectデータ読み込み
    Public Sub ReadcTextBoxObjectData(ByRef k As Integer, ByVal cObject As cTextBox, ByVal VerName As String, ByVal FlagArrayList As Boolean)
        ' Uses the same cursor rule: on return, k sits on the next object's first field. The
        ' record starts with PL, pt, pW and pH rather than two end points.
        Dim strRData() As String
        Dim GroupNum As Integer
        Dim j As Integer
        If FlagArrayList = False Then
            strRData = strXData
        Else
            strRData = CType(m_strXDataArrayList.ToArray(GetType(String)), String())
        End If

        ' From the text onward the layout matches the ellipse, with three differences: an optional
        ' PicInfo field after Zorder, no rotation field, and one alpha flag where the ellipse
        ' stores two.
        With cObject
            .PL = CSng(Val(strRData(k)))                'PointX1
            .pt = CType(Val(strRData(k + 1)), Single)              'PointY1
            .pW = CSng(Val(strRData(k + 2)))              'PointX2
            .pH = CSng(Val(strRData(k + 3)))              'PointY2
            .BackColorIndex = CType(Val(strRData(k + 4)), Integer)
            .LineColorIndex = CType(Val(strRData(k + 5)), Integer)
            .LineWeightIndex = CType(Val(strRData(k + 6)), Integer)
            .PenStyle = CType(Val(strRData(k + 7)), mObjectCommon.cPenStyle)

            ' Eight fixed fields, k through k + 7, come before the text.
            k += 8

            If VerName >= "ProVer2.04.02" Then
                .strText = mFileSave.ChangeRichTextFormat(GetstrTextFromTwoWay(k, FlagArrayList))

            Else
                .strText = GetstrText(k)
            End If

            .RectFontName = CType(Val(strRData(k)), Integer)
            .RectFontBold = CType(strRData(k + 1), Boolean)
            .RectFontSize = CType(Val(strRData(k + 2)), Integer)
            .RectFontColorIndex = CType(Val(strRData(k + 3)), Integer)
            .RectAlignH = CType(Val(strRData(k + 4)), nAlignH)
            .RectAlignV = CType(Val(strRData(k + 5)), nAlignV)
            .RectULine = CType(strRData(k + 6), Boolean)
            .AutoSize = CType(strRData(k + 7), Boolean)
            .Zorder = Val(strRData(k + 8))

            
            ' Only data passing this version check stores PicInfo as one extra field, so k moves
            ' by 10 instead of 9.
            If cDrawPicture.IsVerNameOverVersion109(VerName) = True Then
                .PicInfo = CType(strRData(k + 9), Boolean)
                k += 10
            Else
                k += 9
            End If

            '2.05.20 追加オリエンテーション追加
            If VerName >= "ProVer2.05.20" Then
                .Orientation = CType(Val(strRData(k)), EnumOrientation)
                k += 1
            End If

            'グルーピングデータ
            If VerName.ToLower >= "ProVer2.05.23".ToLower Then
                .FlagGrouped = CType(strRData(k), Boolean)
                k += 1
                If VerName.ToLower >= "ProVer2.05.29".ToLower Then
                    GroupNum = CType(Val(strRData(k)), Integer)
                    k += 1
                    For j = 0 To GroupNum
                        .GroupObjNum = CType(Val(strRData(k)), Integer)
                        k += 1
                    Next
                Else
                    .GroupObjNum = CType(Val(strRData(k)), Integer)
                    k += 1
                End If
            End If

            '2.7.14
            If VerName.ToLower >= "ProVer2.07.14".ToLower Then
                .FlagBKBoard = CType(strRData(k), Boolean)
                k += 1
            Else
                .FlagBKBoard = False
            End If

            '2.11.29 add
            If VerName.ToLower >= "ProVer2.11.29".ToLower Then
                .FlagAlphaBlend = CType(strRData(k), Boolean)
                k += 1
            Else
                .FlagAlphaBlend = False

            End If

            '3.00.21 徴
            If VerName >= "ProVer3.00.21" Then
                .AlphaBlendPercent = CSng(Val(strRData(k)))
                k += 1
            Else
                .AlphaBlendPercent = m_AlphaBlendPercentConst
            End If
        End With
    End Sub

    '■PolygonObjectデータ読み込み
    Public Sub ReadcPolygonObjectData(ByRef k As Integer, ByVal cObject As cPolygon, ByVal VerName As String, ByVal FlagArrayList As Boolean)
        Dim strArrayXData() As String
        If FlagArrayList = False Then
            strArrayXData = strXData
        Else
            ' Here the Array returned by ToArray is narrowed to String() by implicit conversion,
            ' where the line, ellipse and text box readers use an explicit CType.
            strArrayXData = m_strXDataArrayList.ToArray(GetType(System.String))
        End If
        Dim j As Integer
        Dim max_j As Integer

        ' Unlike the readers above, every field from the point count to the board flag is read
        ' with no version check, so that part of the layout is the same for every stored version;
        ' only the last three fields depend on VerName.
        With cObject
            ' The point count comes first and the loop reads that many X/Y pairs; a count of 0
            ' skips the loop. With 3 points, k moves 1 + 3 × 2 = 7 fields before the bounds are
            ' read.
            max_j = CInt(Val(strArrayXData(k)))
            k = k + 1
            For j = 0 To max_j - 1
                .Point(j) = New Vector2f
                .PX(j) = Val(strArrayXData(k))
                .PY(j) = Val(strArrayXData(k + 1))
                k = k + 2
            Next
            ' The bounds and center sit at fixed offsets after the last point pair, so their
            ' position shifts with the point count.
            .Rect_tlX = Val(strArrayXData(k))
            .Rect_tlY = Val(strArrayXData(k + 1))
            .Rect_brX = Val(strArrayXData(k + 2))
            .Rect_brY = Val(strArrayXData(k + 3))
            .CenterX = Val(strArrayXData(k + 4))
            .CenterY = Val(strArrayXData(k + 5))

            .BackColorIndex = Val(strArrayXData(k + 6))
            .LineColorIndex = Val(strArrayXData(k + 7))
            .LineWeightIndex = Val(strArrayXData(k + 8))
            .PenStyle = Val(strArrayXData(k + 9))
            ' The text is converted to Boolean implicitly, which accepts the same values as CType
            ' to Boolean and throws on anything else.
            .FlagAlphaBlend = strArrayXData(k + 10)

            .FreeFormType = Val(strArrayXData(k + 11))

            .Zorder = Val(strArrayXData(k + 12))

            .BeginArrowHeadStyle = Val(strArrayXData(k + 13))
            .BeginArrowHeadSize = Val(strArrayXData(k + 14))
            .EndArrowHeadStyle = Val(strArrayXData(k + 15))
            .EndArrowHeadSize = Val(strArrayXData(k + 16))
            .PolyLineType = Val(strArrayXData(k + 17))

            .FlagGrouped = strArrayXData(k + 18)
            ' max_j is reused, but this loop runs 0 To max_j, not 0 To max_j - 1 as for the
            ' points, so a count of 2 reads three numbers and keeps only the last in GroupObjNum.
            max_j = CInt(Val(strArrayXData(k + 19)))
            ' Twenty fields, k through k + 19, end with the group count.
            k = k + 20
            For j = 0 To max_j
                .GroupObjNum = CInt(Val(strArrayXData(k)))
                k = k + 1
            Next

            .FlagBKBoard = strArrayXData(k)
            k = k + 1
            ' Each of these three checks passes only if VerName is at least that constant when
            ' both are compared as lowercase text. The fields are appended in this order, so each
            ' one is found only at the position the checks before it leave.
            If VerName.ToLower >= DCAP_Version459.ToLower Then
                .AlphaBlendPercent = Val(strArrayXData(k))
                k = k + 1
            End If
            If VerName.ToLower >= DCAP_Version463.ToLower Then
                .FlagClosedCurve = strArrayXData(k)
                k = k + 1
            End If
            If VerName.ToLower >= DCAP_Version489.ToLower Then
                .rotation = Val(strArrayXData(k))
                k = k + 1
            End If
        End With
    End Sub

    '■GroupObjectデータ読み込み
    Public Sub ReadcGroupObjectData(ByRef k As Integer, ByVal cObject As cGroup, ByVal VerName As String, ByVal FlagArrayList As Boolean)
        Dim strArrayXData() As String
        If FlagArrayList = False Then
            strArrayXData = strXData
        Else
            strArrayXData = m_strXDataArrayList.ToArray(GetType(System.String))
        End If
        Dim j As Integer
        Dim max_j As Integer

        With cObject
            .PX1 = Val(strArrayXData(k))
            .PY1 = Val(strArrayXData(k + 1))
            .PX2 = Val(strArrayXData(k + 2))
            .PY2 = Val(strArrayXData(k + 3))

            ' Each member takes two fields, class then object number. With 2 members k moves 5 + 4
            ' = 9 fields, and the board flag read next is the tenth.
            max_j = CInt(Val(strArrayXData(k + 4)))
            k = k + 5
            For j = 0 To max_j - 1
                .MemberClass(j) = Val(strArrayXData(k))
                .MemberObjNum(j) = Val(strArrayXData(k + 1))
                k = k + 2
            Next
            .FlagBKBoard = strArrayXData(k)
            k = k + 1
        End With
    End Sub

    '■MeasureObjectデータ読み込み
    Public Sub ReadcMeasureObjectData(ByRef k As Integer, ByVal cObject As cMeasure, ByVal VerName As String, ByVal FlagArrayList As Boolean)
        Dim strArrayXData() As String
        If FlagArrayList = False Then
            strArrayXData = strXData
        Else
            strArrayXData = m_strXDataArrayList.ToArray(GetType(System.String))
        End If
        Dim j As Integer
        Dim max_j As Integer
        Dim line_j As Integer
        Dim arrow_j As Integer

        With cObject
            .Type = Val(strArrayXData(k))
            .Row = Val(strArrayXData(k + 1))
            ' This one count sizes both the Measure texts and the FlagStaggered flags.
            max_j = CInt(Val(strArrayXData(k + 2)))
            k = k + 3
            For j = 0 To max_j - 1
                ' Nothing in this loop changes k directly, so each GetstrTextFromTwoWay call has
                ' to leave k on the next text. All texts are stored first and then all flags, not
                ' as text and flag in turns.
                .Measure(j) = ChangeRichTextFormat(GetstrTextFromTwoWay(k, FlagArrayList))
            Next
            For j = 0 To max_j - 1
                .FlagStaggered(j) = strArrayXData(k)
                k = k + 1
            Next

            ' From here on the offsets are fixed, k through k + 23, with the line and arrow counts
            ' last.
            .LineColorIndex = Val(strArrayXData(k))
            .LineWeightIndex = Val(strArrayXData(k + 1))
            .PenStyle = Val(strArrayXData(k + 2))

            .BeginArrowHeadStyle = Val(strArrayXData(k + 3))
            .EndArrowHeadStyle = Val(strArrayXData(k + 4))
            .ArrowHeadSize = Val(strArrayXData(k + 5))

            .RectFontName = Val(strArrayXData(k + 6))
            .RectFontBold = strArrayXData(k + 7)
            .RectFontSize = Val(strArrayXData(k + 8))
            .RectFontColorIndex = Val(strArrayXData(k + 9))
            .BackColorIndex = Val(strArrayXData(k + 10))

            .RowLength = Val(strArrayXData(k + 11))
            .ExtendLength = Val(strArrayXData(k + 12))
            .FlagDrawMeasure = strArrayXData(k + 13)
            .FlagAttachPreFirstLineText = strArrayXData(k + 14)
            .FlagAttachPostFirstLineText = strArrayXData(k + 15)
            .FlagAttachPreSecondLineText = strArrayXData(k + 16)
            .FlagAttachPostSecondLineText = strArrayXData(k + 17)

            ' These four texts are each taken as a single raw field, unlike the Measure texts,
            ' which go through GetstrTextFromTwoWay and ChangeRichTextFormat.
            .PreFirstLineText = strArrayXData(k + 18)
            .PostFirstLineText = strArrayXData(k + 19)
            .PreSecondLineText = strArrayXData(k + 20)
            .PostSecondLineText = strArrayXData(k + 21)

            ' Both counts are read before either list, so the layout is count, count, line
            ' numbers, arrow numbers. With line_j = 2 and arrow_j = 1, the lines take k + 24 and k
            ' + 25, the arrow takes k + 26, and Angle sits at k + 27.
            line_j = CInt(Val(strArrayXData(k + 22)))
            arrow_j = CInt(Val(strArrayXData(k + 23)))
            k = k + 24
            For j = 0 To line_j - 1
                .LineObjNum(j) = Val(strArrayXData(k))
                k = k + 1
            Next
            For j = 0 To arrow_j - 1
                .ArrowObjNum(j) = Val(strArrayXData(k))
                k = k + 1
            Next
            .Angle = Val(strArrayXData(k))

            .MeasureDecimal = Val(strArrayXData(k + 1))
            k = k + 2
            ' This text follows Angle and MeasureDecimal, and the call leaves k on the three
            ' trailing number fields.
            .strUpperMeasure = ChangeRichTextFormat(GetstrTextFromTwoWay(k, FlagArrayList))

            .FlagMeasureInputInfoType = Val(strArrayXData(k))
            .SubLineAngle = Val(strArrayXData(k + 1))
            .OldSubLineAngle = Val(strArrayXData(k + 2))
            ' The three trailing fields end the record, leaving k on the next object's first
            ' field, as the other readers do.
            k = k + 3
        End With
    End Sub

    '■BKBoardObjectデータ読み込み
    Public Sub ReadcBKBoardObjectData(ByRef k As Integer, ByVal cObject As cBKBoard, ByVal FlagArrayList As Boolean)
        ' No version is passed in, so every field below is read for every file; apart from its
        ' list lengths and texts, a board record has one fixed layout.
        Dim strArrayXData() As String
        If FlagArrayList = False Then
            strArrayXData = strXData
        Else
            strArrayXData = m_strXDataArrayList.ToArray(GetType(System.String))
        End If
        Dim j As Integer
        Dim max_j As Integer

        With cObject
            .StyleName = strArrayXData(k)
            ' Seven item names follow the style name at k + 1 through k + 7, so the step of 8
            ' covers the style name as well.
            For j = 0 To 6
                .ItemName(j) = strArrayXData(k + 1 + j)
            Next
            k = k + 8
            .RatioIndex = Val(strArrayXData(k))
            .BackColorIndex = Val(strArrayXData(k + 1))
            .LineColorIndex = Val(strArrayXData(k + 2))
            .OuterLineWeightIndex = Val(strArrayXData(k + 3))
            .InnerLineWeightIndex = Val(strArrayXData(k + 4))
            .AddShade = strArrayXData(k + 5)
            .ShadeLocationIndex = Val(strArrayXData(k + 6))

            .ItemFontName = Val(strArrayXData(k + 7))
            .ItemFontBold = strArrayXData(k + 8)
            .ItemFontSizeIndex = Val(strArrayXData(k + 9))
            .ItemFontColorIndex = Val(strArrayXData(k + 10))
            .BKItemAlignH = Val(strArrayXData(k + 11))
            .Item1Adjust = Val(strArrayXData(k + 12))
            .Item2Adjust = Val(strArrayXData(k + 13))

            .ContentFontName = Val(strArrayXData(k + 14))
            .ContentFontBold = strArrayXData(k + 15)
            .ContentFontSizeIndex = Val(strArrayXData(k + 16))
            .ContentFontColorIndex = Val(strArrayXData(k + 17))
            .BKContentAlignH = Val(strArrayXData(k + 18))
            ' Nineteen fields, k through k + 18, run from the ratio to the content alignment.
            k = k + 19
            ' Rows are stored one after another, four texts per row in the order item 1, item 2,
            ' contents 1, contents 2. Seven rows therefore read 28 texts, each call moving k past
            ' its own text.
            For j = 0 To 6
                .RowItem1ListString(j) = ChangeRichTextFormat(GetstrTextFromTwoWay(k, FlagArrayList))
                .RowItem2ListString(j) = ChangeRichTextFormat(GetstrTextFromTwoWay(k, FlagArrayList))
                .RowContents1(j) = ChangeRichTextFormat(GetstrTextFromTwoWay(k, FlagArrayList))
                .RowContents2(j) = ChangeRichTextFormat(GetstrTextFromTwoWay(k, FlagArrayList))
            Next

            .FreeSectionFontName = Val(strArrayXData(k))
            .FreeSectionFontBold = strArrayXData(k + 1)
            .FreeSectionFontSizeIndex = Val(strArrayXData(k + 2))
            .FreeSectionFontColorIndex = Val(strArrayXData(k + 3))
            .FreeSectionAlignH = Val(strArrayXData(k + 4))
            .FreeSectionAlignV = Val(strArrayXData(k + 5))
            .FreeSectionULine = strArrayXData(k + 6)
            ' Seven free-section fields, k through k + 6, come before the free-section text.
            k = k + 7
            .FreeSectionText = ChangeRichTextFormat(GetstrTextFromTwoWay(k, FlagArrayList))

            ' These fields follow the free-section text, so their position depends on how far that
            ' call moved k.
            .LocationIndex = Val(strArrayXData(k))
            .LocationOffset = Val(strArrayXData(k + 1))
            .FreeSectionIndent = Val(strArrayXData(k + 2))
            .WidthIndex = Val(strArrayXData(k + 3))
            ' The member list uses the same two-field pairs as the group reader, but here it ends
            ' the record, with no board flag after it.
            max_j = CInt(Val(strArrayXData(k + 4)))
            k = k + 5
            For j = 0 To max_j - 1
                .MemberClass(j) = Val(strArrayXData(k))
                .MemberObjNum(j) = Val(strArrayXData(k + 1))
                k = k + 2
            Next
        End With
    End Sub

End Module
