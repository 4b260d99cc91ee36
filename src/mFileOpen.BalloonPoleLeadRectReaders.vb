' Reads the stored properties of balloon, clip picture, pole, lead, line and rect drawing objects
' from a flat array of strings, filling a caller-supplied object field by field. Each reader takes
' a shared cursor k ByRef, reads at fixed offsets from it, then advances it past what it consumed.
' The caller must therefore call readers in the order the records were written, and k is left on
' the next record. FlagArrayList chooses the source: the module array strXData, or a copy of
' m_strXDataArrayList. Fields added in later formats are read only when VerName compares at or
' above a threshold; otherwise a default is set or the property is left alone, and k does not
' move.
Partial Module mFileOpen

    '-------------------------------------------------------------------
    ' ˆø”“n@k ... Index
    '       @cObject ... ‘Ώغ¸
    '-	  VerName ... Ver“Η•Κˆ’Ης
    '-------------------------------------------------------------------
    Public Sub ReadcLineBalloonObjectData(ByRef k As Integer, ByVal cObject As cLineBalloon, ByVal VerName As String, ByVal FlagArrayList As Boolean)
        ' ’Ης
        Dim strArrayXData() As String
        ' False reads strXData directly; True copies m_strXDataArrayList into a new String array,
        ' so the reads below never change the list itself.
        If FlagArrayList = False Then
            strArrayXData = strXData
        Else
            strArrayXData = m_strXDataArrayList.ToArray(GetType(System.String))
        End If
        Dim j As Integer
        Dim max_j As Integer

        With cObject
            ' The first 16 fields sit at fixed offsets k to k+15. Val turns each string into a
            ' number and gives 0 for text that does not start with a number, so a malformed field
            ' becomes 0 rather than raising an error.
            .PL = Val(strArrayXData(k))
            .pt = Val(strArrayXData(k + 1))
            .pW = Val(strArrayXData(k + 2))
            .pH = Val(strArrayXData(k + 3))
            .BackColorIndex = Val(strArrayXData(k + 4))
            .LineColorIndex = Val(strArrayXData(k + 5))
            .LineWeightIndex = Val(strArrayXData(k + 6))
            .PenStyle = Val(strArrayXData(k + 7))
            .BeginArrowHeadSize = Val(strArrayXData(k + 8))
            .BeginArrowHeadStyle = Val(strArrayXData(k + 9))
            .EndArrowHeadSize = Val(strArrayXData(k + 10))
            .EndArrowHeadStyle = Val(strArrayXData(k + 11))
            .JointMiddleX = Val(strArrayXData(k + 12))
            .JointMiddleY = Val(strArrayXData(k + 13))
            .JointStartX = Val(strArrayXData(k + 14))
            .JointStartY = Val(strArrayXData(k + 15))

            ' k moves past the 16 fixed fields so the text record is read next; for example,
            ' starting at k = 40 the text begins at 56.
            k = k + 16
            ' VerName is compared as a string, character by character. That matches version order
            ' because the names share one fixed-width layout: "ProVer2.11.29" is at or above
            ' "ProVer2.04.02" because '1' beats '0' at the first differing character.
            If VerName >= "ProVer2.04.02" Then
                .strText = ChangeRichTextFormat(GetstrTextFromTwoWay(k, FlagArrayList)) ' 2007.01.24
            Else
                .strText = GetstrText(k)
            End If
            ' Both text readers are handed k, and these nine fields are read from k as it stands
            ' once the call returns.
            .RectFontName = Val(strArrayXData(k))
            ' RectFontBold, RectULine and AutoSize receive the raw string, so they depend on VB's
            ' implicit conversion of the stored text to the property type.
            .RectFontBold = strArrayXData(k + 1)
            .RectFontSize = Val(strArrayXData(k + 2))
            .RectFontColorIndex = Val(strArrayXData(k + 3))
            .RectAlignH = Val(strArrayXData(k + 4))
            .RectAlignV = Val(strArrayXData(k + 5))
            .RectULine = strArrayXData(k + 6)
            .AutoSize = strArrayXData(k + 7)
            .Zorder = Val(strArrayXData(k + 8))

            k = k + 9
            '////////////////////////////////////////////////////////////////	1/22
            If VerName >= "ProVer2.05.20" Then
                ' Orientation exists only from ProVer2.05.20. On older files k is not advanced and
                ' Orientation keeps whatever value the object already held.
                .Orientation = Val(strArrayXData(k))
                k = k + 1
            End If
            '////////////////////////////////////////////////////////////////	2/27
            '//////////////////////////////////////////////////////////////// 5/23
            If VerName.ToLower >= "ProVer2.05.23".ToLower Then
                .FlagGrouped = strArrayXData(k)
                k = k + 1
                '/////////////////////////////////////////////////////////////// 7/11
                If VerName.ToLower >= "ProVer2.05.29".ToLower Then
                    ' From ProVer2.05.29 a count precedes the group numbers. For j = 0 To max_j is
                    ' inclusive, so max_j + 1 entries are read and each one overwrites
                    ' GroupObjNum. For example, at k = 70 with max_j = 2, entries 71, 72 and 73
                    ' are read and k ends at 74.
                    max_j = CInt(Val(strArrayXData(k)))
                    k = k + 1
                    For j = 0 To max_j
                        .GroupObjNum = CInt(Val(strArrayXData(k)))
                        k = k + 1
                    Next
                Else
                    ' Older records hold exactly one group number, with no count before it.
                    .GroupObjNum = CInt(Val(strArrayXData(k)))
                    k = k + 1
                End If
            End If
            '//////////////////////////////////////////////////////////////// ‘Χ”ΠژQƒrƒbƒg f
            If VerName.ToLower >= "ProVer2.07.14".ToLower Then ' 1999-11-10 Οؔ—p
                ' Unlike Orientation, FlagBKBoard is forced to False on files older than
                ' ProVer2.07.14 rather than left as it was.
                .FlagBKBoard = strArrayXData(k)
                k = k + 1
            Else
                .FlagBKBoard = False
            End If
            ' 2001/11/29
            '//////////////////////////////////////////////////////////////// ‘Χ”ΠژQƒrƒbƒg f
            If VerName.ToLower >= "ProVer2.11.29".ToLower Then ' 2001-11-29 ƒAƒ‹ƒtƒ@®گ
                .FlagAlphaBlend = strArrayXData(k)
                k = k + 1
            Else
                .FlagAlphaBlend = False
            End If
            If VerName >= "ProVer3.00.21" Then ' 2003/10/02 ‚±‚±‚©‚η
                ' Before ProVer3.00.21 no percentage is stored, so the module value
                ' m_AlphaBlendPercentConst is used and k stays put.
                .AlphaBlendPercent = Val(strArrayXData(k))
                k = k + 1
            Else ' ؿ²Δ•ͺ¯ΈΦڂWDCګ؟ھ
                .AlphaBlendPercent = m_AlphaBlendPercentConst
            End If

        End With
    End Sub


    '-------------------------------------------------------------------
    ' ˆø”“n@k ... Index
    '       @cObject ... ‘Ώغ¸
    '-	  VerName ... Ver“Η•Κˆ’Ης
    '-------------------------------------------------------------------
    Public Sub ReadcClipPicObjectData(ByRef k As Integer, ByVal cObject As cClipPic, ByVal VerName As String, ByVal FlagArrayList As Boolean)
        ' ’Ης
        Dim strArrayXData() As String
        If FlagArrayList = False Then
            strArrayXData = strXData
        Else
            strArrayXData = m_strXDataArrayList.ToArray(GetType(System.String))
        End If
        Dim strKAKUTYOSI As String
        Dim j As Integer
        Dim max_j As Integer
        Dim FlagBKBoardData As Boolean
        Dim tmpBKBoard As cBKBoard

        With cObject
            ' Twelve fixed fields are read at k to k+11. FileName is the only one kept as raw
            ' text, and the PicType read here is replaced just below.
            .PX1 = Val(strArrayXData(k))
            .PY1 = Val(strArrayXData(k + 1))
            .pX2 = Val(strArrayXData(k + 2))
            .pY2 = Val(strArrayXData(k + 3))
            .Handle = Val(strArrayXData(k + 4))
            .FileName = strArrayXData(k + 5)
            .PicType = Val(strArrayXData(k + 6))
            .FlagTextBoxShow = strArrayXData(k + 7)
            .LineColorIndex = Val(strArrayXData(k + 8))
            .LineWeightIndex = Val(strArrayXData(k + 9))
            .PenStyle = Val(strArrayXData(k + 10))
            .Zorder = Val(strArrayXData(k + 11))

            ' PicType is derived from FileName instead of the stored field. When GetKAKUTYOSI
            ' returns exactly ".EMF" the picture is an enhanced metafile; any other result gives
            ' bitmap.
            strKAKUTYOSI = GetKAKUTYOSI(.FileName)
            If strKAKUTYOSI = ".EMF" Then
                .PicType = EnumPicType.MM_EnhMetaFile
            Else
                .PicType = EnumPicType.MM_Bitmap
            End If

            k = k + 12
            '//////////////////////////////////////////////////////////////// 5/23
            If VerName.ToLower >= "ProVer2.05.23".ToLower Then
                .FlagGrouped = strArrayXData(k)
                k = k + 1
                '///////////////////////////////////////////////////////////// 7/11
                If VerName.ToLower >= "ProVer2.05.29".ToLower Then
                    max_j = CInt(Val(strArrayXData(k)))
                    k = k + 1
                    For j = 0 To max_j
                        .GroupObjNum = CInt(Val(strArrayXData(k)))
                        k = k + 1
                    Next
                Else
                    .GroupObjNum = CInt(Val(strArrayXData(k)))
                    k = k + 1
                End If
            End If
            '//////////////////////////////////////////////////////////////// ‘Χ”ΠژQƒrƒbƒg f
            If VerName.ToLower >= "ProVer2.07.14".ToLower Then ' 1999-11-10  زکb,ٿ بحس۹
                .FlagBKBoard = strArrayXData(k)
                ' From ProVer2.07.14 two flags are stored: FlagBKBoard itself and a second flag
                ' saying whether a board record follows. FlagBKBoardData is Boolean, so "True",
                ' "False" or numeric text converts, while other text raises InvalidCastException.
                FlagBKBoardData = strArrayXData(k + 1)
                k = k + 2
                If FlagBKBoardData = True Then
                    tmpBKBoard = New cBKBoard
                    ' ReadcBKBoardObjectData receives the shared k and the same FlagArrayList, so
                    ' the board record is read from the same source right after the two flags.
                    ' Index is then read at k as it stands once that call returns.
                    ReadcBKBoardObjectData(k, tmpBKBoard, FlagArrayList)
                    .m_cBKBoard = tmpBKBoard
                Else
                    ' m_cBKBoard is cleared whenever no board record is present, including on
                    ' every file older than ProVer2.07.14.
                    .m_cBKBoard = Nothing
                End If
            Else
                .FlagBKBoard = False
                .m_cBKBoard = Nothing
            End If
            If VerName.ToLower >= "ProVer3.01.21".ToLower Then
                ' Index is present only from ProVer3.01.21; on older files it is left untouched
                ' and k does not move.
                .Index = Val(strArrayXData(k))
                k = k + 1
            End If
        End With
    End Sub

    ' ’Ηςêڈ‡ %1/7% ‡@ ΔΘ°ΓΨ¶²(th_Obj(i) ‚Κ’Ης
    '-------------------------------------------------------------------
    ' ˆø”“n@k ... Index
    '       @cObject ... ‘Ώغ¸
    '-	  VerName ... Ver“Η•Κˆ’Ης
    '-------------------------------------------------------------------
    Public Sub ReadcPoleObjectData(ByRef k As Integer, ByVal cObject As cPole, ByVal VerName As String, ByVal FlagArrayList As Boolean)
        ' ’Ης
        Dim strArrayXData() As String
        If FlagArrayList = False Then
            strArrayXData = strXData
        Else
            strArrayXData = m_strXDataArrayList.ToArray(GetType(System.String))
        End If
        Dim j As Integer, max_j As Integer
        With cObject
            ' Fifteen fixed fields are read at k to k+14. Unlike in the balloon and rect readers,
            ' FlagGrouped sits inside this fixed block for every version, and both X values
            ' precede both Y values.
            .LineColorIndex = Val(strArrayXData(k))
            .LineWeightIndex = Val(strArrayXData(k + 1))
            .PX1 = Val(strArrayXData(k + 2))
            .PX2 = Val(strArrayXData(k + 3))
            .PY1 = Val(strArrayXData(k + 4))
            .PY2 = Val(strArrayXData(k + 5))
            .PoleBackColorIndex = Val(strArrayXData(k + 6))
            ' ‰ΌI /07/04 ۹¸Ώΰڼμ®ق•sچs‡هWΡ«
            .PoleForeColorIndex = Val(strArrayXData(k + 7))
            .PoleInterval = Val(strArrayXData(k + 8))
            .PoleWidth = Val(strArrayXData(k + 9))
            .PenStyle = Val(strArrayXData(k + 10))
            .Distance = Val(strArrayXData(k + 11))
            .ExcludedDistance = Val(strArrayXData(k + 12))
            .StartColorIndex = Val(strArrayXData(k + 13))

            .FlagGrouped = strArrayXData(k + 14)

            k = k + 15
            '//////////////////////////////////////////////////////////////// 7/11
            If VerName.ToLower >= "ProVer2.05.29".ToLower Then
                ' Only the group numbers are version-gated here: from ProVer2.05.29 a count and
                ' max_j + 1 numbers, on older files a single number.
                max_j = CInt(Val(strArrayXData(k)))
                k = k + 1
                For j = 0 To max_j
                    .GroupObjNum = CInt(Val(strArrayXData(k)))
                    k = k + 1
                Next
            Else
                .GroupObjNum = CInt(Val(strArrayXData(k)))
                k = k + 1
            End If
            ' Zorder's position depends on the count above. For example, k = 15 after the fixed
            ' block with max_j = 1 puts the count at 15, numbers at 16 and 17, and Zorder at 18.
            .Zorder = Val(strArrayXData(k))

            k = k + 1
            '//////////////////////////////////////////////////////////////// 5/27
            If VerName.ToLower >= "ProVer2.05.27".ToLower Then
                .StartID = Val(strArrayXData(k))
                k = k + 1
            End If
            '//////////////////////////////////////////////////////////////// 5/28
            If VerName.ToLower >= "ProVer2.05.28".ToLower Then
                .FlagEndRightAngle = strArrayXData(k)
                k = k + 1
            End If
            ' ‚©‚گگ؟‡ق ′Ωات‚Ζةή°جق¸Ϋ
            '//////////////////////////////////////////////////////////////// 7/20
            If VerName.ToLower >= "ProVer2.05.32".ToLower Then
                .FlagMeasurePole = strArrayXData(k)
                k = k + 1
            End If
            '//////////////////////////////////////////////////////////////// ‘Χ”ΠژQƒrƒbƒg f
            If VerName.ToLower >= "ProVer2.07.14".ToLower Then ' 1999-11-09
                .FlagBKBoard = strArrayXData(k)
                k = k + 1
            Else
                .FlagBKBoard = False
            End If
        End With
    End Sub

    '-------------------------------------------------------------------
    ' ˆø”“n@k ... Index
    '       @cObject ... ‘Ώغ¸
    '-	  VerName ... Ver“Η•Κˆ’Ης
    '-------------------------------------------------------------------
    Public Sub ReadcLeadObjectData(ByRef k As Integer, ByVal cObject As cLead, ByVal VerName As String, ByVal FlagArrayList As Boolean)
        ' ’Ης
        Dim strArrayXData() As String
        If FlagArrayList = False Then
            strArrayXData = strXData
        Else
            strArrayXData = m_strXDataArrayList.ToArray(GetType(System.String))
        End If
        Dim j As Integer, max_j As Integer
        With cObject
            ' The lead record begins with nine fixed fields at k to k+8: points, four shape values
            ' and a back colour.
            .PX1 = Val(strArrayXData(k))
            .PX2 = Val(strArrayXData(k + 1))
            .PY1 = Val(strArrayXData(k + 2))
            .PY2 = Val(strArrayXData(k + 3))

            .Angle = Val(strArrayXData(k + 4))
            .W1 = Val(strArrayXData(k + 5))
            .W2 = Val(strArrayXData(k + 6))
            .T = Val(strArrayXData(k + 7))

            .BackColorIndex = Val(strArrayXData(k + 8))
            k = k + 9
            ' The text is always read through GetstrTextFromTwoWay and ChangeRichTextFormat;
            ' unlike the balloon and rect readers, there is no branch for older versions.
            .strText = ChangeRichTextFormat(GetstrTextFromTwoWay(k, FlagArrayList)) ' 06/12/06
            .RectFontName = Val(strArrayXData(k))
            .RectFontBold = strArrayXData(k + 1)
            .RectFontSize = Val(strArrayXData(k + 2))
            .RectFontColorIndex = Val(strArrayXData(k + 3))
            .LineColorIndex = Val(strArrayXData(k + 4))
            .LineWeightIndex = Val(strArrayXData(k + 5))
            .BeginArrowHeadStyle = Val(strArrayXData(k + 6))
            .BeginArrowHeadSize = Val(strArrayXData(k + 7))
            .FlagGrouped = strArrayXData(k + 8)
            k = k + 9

            '//////////////////////////////////////////////////////////////// 7/11
            If VerName.ToLower >= "ProVer2.05.29".ToLower Then
                max_j = CInt(Val(strArrayXData(k)))
                k = k + 1
                For j = 0 To max_j
                    .GroupObjNum = CInt(Val(strArrayXData(k)))
                    k = k + 1
                Next

                ' FlagLineShow is stored from ProVer2.05.29. For files up to ProVer2.06.14, a
                ' hidden line immediately sets PenStyle to mm_PS_NULL.
                .FlagLineShow = strArrayXData(k)
                If VerName.ToLower <= "ProVer2.06.14".ToLower Then
                    If .FlagLineShow = False Then .PenStyle = cPenStyle.mm_PS_NULL
                End If
                k = k + 1
            Else
                .GroupObjNum = CInt(Val(strArrayXData(k)))
                k = k + 1
            End If

            ' Zorder follows the group block and, from ProVer2.05.29, FlagLineShow as well.
            .Zorder = Val(strArrayXData(k))
            k = k + 1

            '//////////////////////////////////////////////////////////////// ‘Χ”ΠژQƒrƒbƒg f
            If VerName.ToLower >= "ProVer2.07.14".ToLower Then
                .FlagBKBoard = strArrayXData(k) 'UNDO&INRECTΕ‚EL‚ج«ظ°ِغ‚ح1999-11-10
                k = k + 1
            Else
                .FlagBKBoard = False ' 1999-11-09 wکb
            End If
            ' From ProVer2.09.11 an explicit PenStyle is stored and replaces any earlier
            ' mm_PS_NULL setting. Before that, the pen comes from FlagLineShow; below
            ' ProVer2.05.29 that flag was not read here, so the value the object already held is
            ' used.
            If VerName.ToLower >= "ProVer2.09.11".ToLower Then
                .PenStyle = Val(strArrayXData(k))
                k = k + 1
            Else
                If .FlagLineShow = False Then .PenStyle = cPenStyle.mm_PS_NULL
            End If
        End With
    End Sub

    '-------------------------------------------------------------------
    ' ˆø”“n@k ... Index
    '       @cObject ... ‘Ώغ¸
    '-	  VerName ... Ver“Η•Κˆ’Ης
    '-------------------------------------------------------------------
    Public Sub ReadcAddLineObjectData(ByRef k As Integer, ByVal cObject As cLine, ByVal VerName As String, ByVal FlagArrayList As Boolean)
        ' ’Ης
        Dim strArrayXData() As String
        If FlagArrayList = False Then
            strArrayXData = strXData
        Else
            strArrayXData = m_strXDataArrayList.ToArray(GetType(System.String))
        End If
        With cObject
            ' VerName is not consulted, because a line record has the same seven-field layout in
            ' every version; k advances by exactly 7.
            .PX1 = Val(strArrayXData(k))
            .PY1 = Val(strArrayXData(k + 1))
            .PX2 = Val(strArrayXData(k + 2))
            .PY2 = Val(strArrayXData(k + 3))
            .LineColorIndex = Val(strArrayXData(k + 4))
            .LineWeightIndex = Val(strArrayXData(k + 5))
            .PenStyle = Val(strArrayXData(k + 6))
            k = k + 7
        End With
    End Sub

    '-------------------------------------------------------------------
    ' ˆø”“n@k ... Index
    '       @cObject ... ‘Ώغ¸
    '-	  VerName ... Ver“Η•Κˆ’Ης
    '-------------------------------------------------------------------
    Public Sub ReadcRectObjectData(ByRef k As Integer, ByVal cObject As cRect, ByVal VerName As String, ByVal FlagArrayList As Boolean)
        ' ’Ης
        Dim strArrayXData() As String
        If FlagArrayList = False Then
            strArrayXData = strXData
        Else
            strArrayXData = m_strXDataArrayList.ToArray(GetType(System.String))
        End If
        Dim j As Integer, max_j As Integer
        With cObject
            ' Ten fixed fields are read at k to k+9, with TX2 stored between the corner points and
            ' the back colour.
            .PX1 = Val(strArrayXData(k))
            .PY1 = Val(strArrayXData(k + 1))
            .PX2 = Val(strArrayXData(k + 2))
            .PY2 = Val(strArrayXData(k + 3))
            ' »Ά¸Υ~°س 1·د΄¶ /2000/01/27
            .TX2 = Val(strArrayXData(k + 4))
            ' »Ά¸Υ~°س
            .BackColorIndex = Val(strArrayXData(k + 5))
            .LineColorIndex = Val(strArrayXData(k + 6))
            .LineWeightIndex = Val(strArrayXData(k + 7))
            .PenStyle = Val(strArrayXData(k + 8))
            .FlagTextBoxShow = strArrayXData(k + 9)
            k = k + 10
            '//////////////////////////////////////////////////////////////// 4/02
            If VerName >= "ProVer2.04.02" Then
                .strText = ChangeRichTextFormat(GetstrTextFromTwoWay(k, FlagArrayList)) ' = "ProVer2.04.02" 2007.01.24
            Else
                .strText = GetstrText(k)
            End If
            .RectFontName = Val(strArrayXData(k))
            .RectFontBold = strArrayXData(k + 1)
            .RectFontSize = Val(strArrayXData(k + 2))
            .RectFontColorIndex = Val(strArrayXData(k + 3))
            .RectAlignH = Val(strArrayXData(k + 4))
            .RectAlignV = Val(strArrayXData(k + 5))
            .RectULine = strArrayXData(k + 6)
            .AutoSize = strArrayXData(k + 7)
            .Zorder = Val(strArrayXData(k + 8))
            k = k + 9

            '////////////////////////////////////////////////////////////////	1/22
            If VerName.ToLower >= "ProVer2.05.20".ToLower Then
                .Orientation = Val(strArrayXData(k))
                k = k + 1
            End If
            '//////////////////////////////////////////////////////////////// 5/23
            If VerName.ToLower >= "ProVer2.05.23".ToLower Then
                .FlagGrouped = strArrayXData(k)
                k = k + 1
                '////////////////////////////////////////////////////////////// 7/11
                If VerName.ToLower >= "ProVer2.05.29".ToLower Then
                    max_j = CInt(Val(strArrayXData(k)))
                    k = k + 1
                    For j = 0 To max_j
                        .GroupObjNum = CInt(Val(strArrayXData(k)))
                        k = k + 1
                    Next
                Else
                    .GroupObjNum = CInt(Val(strArrayXData(k)))
                    k = k + 1
                End If
            End If

            '//////////////////////////////////////////////////////////////// ‘Χ”ΠژQƒrƒbƒg f
            If VerName.ToLower >= "ProVer2.07.14".ToLower Then ' 1999-11-10 Οؔ—p
                .FlagBKBoard = strArrayXData(k)
                k = k + 1
            Else
                .FlagBKBoard = False
            End If
            If VerName.ToLower >= "ProVer2.11.29".ToLower Then ' 2001-11-29 ƒAƒ‹ƒtƒ@®گ
                ' From ProVer2.11.29 both flags arrive together, so k moves by 2; older files get
                ' False for both.
                .FlagAlphaBlend = strArrayXData(k)
                k = k + 1
                .FlagSameWidthAndheight = strArrayXData(k)
                k = k + 1
            Else
                .FlagAlphaBlend = False
                .FlagSameWidthAndheight = False
            End If
            If VerName >= "ProVer3.00.21" Then ' 2003/10/02 ‚±‚±‚©‚η
                .AlphaBlendPercent = Val(strArrayXData(k))
                k = k + 1
            Else ' ؿ²Δ•ͺ¯ΈΦڂWDCګ؟ھ
                .AlphaBlendPercent = m_AlphaBlendPercentConst
            End If

            If VerName >= "ProVer3.01.16" Then ' 2011/03/24 ‚±‚±‚©‚η
                ' rotation exists from ProVer3.01.16 and defaults to 0 before that. As the last
                ' field, it leaves k one past the record on newer files.
                .rotation = Val(strArrayXData(k))
                k = k + 1
            Else
                .rotation = 0
            End If

        End With
    End Sub

End Module
