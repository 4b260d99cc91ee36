' Per-kind writers that WriteObjectInfo calls for text boxes, line balloons, images, polygons,
' groups, measures and poles, plus the background-board record nested inside an image. Each writer
' puts its object's fields on the StreamWriter one value per line, in a fixed order that a reader
' must match line for line. Variable parts are written as a count or maximum index followed by the
' entries. Free text goes through CheckstrText and is closed by a strSeparatorNew line. Writers
' that receive SaveVerName append newer fields only when the target is at or above a version
' constant.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.IO
Imports System.Drawing.Printing
Partial Module mFileSave

#Region "データファイルの書き込み"
    ''' <summary>
    ''' Text box record: position and size, style indices, text with separator, a font block, and
    ''' PicInfo between Zorder and Orientation. The group list and FlagBKBoard follow.
    ''' </summary>
    Private Sub WritecTextBoxObjectData(ByVal sw As StreamWriter, ByVal cObject As cTextBox, ByVal SaveVerName As String)
        Dim i As Integer

        With cObject
            sw.WriteLine(.PL)
            sw.WriteLine(.pt)
            sw.WriteLine(.pW)
            sw.WriteLine(.pH)
            sw.WriteLine(.BackColorIndex)
            sw.WriteLine(.LineColorIndex)
            sw.WriteLine(.LineWeightIndex)
            sw.WriteLine(.PenStyle)
            sw.WriteLine(CheckstrText(.strText))
            sw.WriteLine(strSeparatorNew)

            sw.WriteLine(.RectFontName)
            sw.WriteLine(.RectFontBold)
            sw.WriteLine(.RectFontSize)
            sw.WriteLine(.RectFontColorIndex)
            sw.WriteLine(.RectAlignH)
            sw.WriteLine(.RectAlignV)
            sw.WriteLine(.RectULine)
            sw.WriteLine(.AutoSize)
            sw.WriteLine(.Zorder)
            sw.WriteLine(.PicInfo)
            sw.WriteLine(.Orientation)
            sw.WriteLine(.FlagGrouped)
            sw.WriteLine(.MaxIndex)
            For i = 0 To .MaxIndex
                sw.WriteLine(.GetGroupObjNum(i))
            Next i
            sw.WriteLine(.FlagBKBoard)
            ' A 385 target adds only FlagAlphaBlend here, not FlagSameWidthAndheight as the
            ' rectangle record does. A 459 target then adds AlphaBlendPercent.
            If SaveVerName.ToLower >= DCAP_Version385.ToLower Then sw.WriteLine(.FlagAlphaBlend)
            If SaveVerName.ToLower >= DCAP_Version459.ToLower Then sw.WriteLine(.AlphaBlendPercent)
        End With
    End Sub
    ''' <summary>
    ''' Line balloon record: like the text box, but with four arrowhead values and two joint points
    ''' between the style indices and the text, and without PicInfo.
    ''' </summary>
    Private Sub WritecLineBalloonObjectData(ByVal sw As StreamWriter, ByVal cObject As cLineBalloon, ByVal SaveVerName As String)
        Dim i As Integer

        With cObject
            sw.WriteLine(.PL)
            sw.WriteLine(.pt)
            sw.WriteLine(.pW)
            sw.WriteLine(.pH)
            sw.WriteLine(.BackColorIndex)
            sw.WriteLine(.LineColorIndex)
            sw.WriteLine(.LineWeightIndex)
            sw.WriteLine(.PenStyle)

            ' Here each arrowhead size comes before its style, which is the opposite of the line
            ' and polygon records.
            sw.WriteLine(.BeginArrowHeadSize)
            sw.WriteLine(.BeginArrowHeadStyle)
            sw.WriteLine(.EndArrowHeadSize)
            sw.WriteLine(.EndArrowHeadStyle)

            sw.WriteLine(.JointMiddleX)
            sw.WriteLine(.JointMiddleY)
            sw.WriteLine(.JointStartX)
            sw.WriteLine(.JointStartY)

            sw.WriteLine(CheckstrText(.strText))
            sw.WriteLine(strSeparatorNew)
            sw.WriteLine(.RectFontName)
            sw.WriteLine(.RectFontBold)
            sw.WriteLine(.RectFontSize)
            sw.WriteLine(.RectFontColorIndex)
            sw.WriteLine(.RectAlignH)
            sw.WriteLine(.RectAlignV)
            sw.WriteLine(.RectULine)
            sw.WriteLine(.AutoSize)
            sw.WriteLine(.Zorder)
            sw.WriteLine(.Orientation)
            sw.WriteLine(.FlagGrouped)
            sw.WriteLine(.MaxIndex)
            For i = 0 To .MaxIndex
                sw.WriteLine(.GetGroupObjNum(i))
            Next i
            sw.WriteLine(.FlagBKBoard)
            If SaveVerName.ToLower >= DCAP_Version385.ToLower Then sw.WriteLine(.FlagAlphaBlend)
            If SaveVerName.ToLower >= DCAP_Version459.ToLower Then sw.WriteLine(.AlphaBlendPercent)
        End With
    End Sub
    ''' <summary>
    ''' Image record: corners, one placeholder line, file name and type, style indices, group list,
    ''' background flag, then an optional nested background board.
    ''' </summary>
    Private Sub WritecClipPicObjectData(ByVal sw As StreamWriter, ByVal cObject As cClipPic, ByVal SaveVerName As String)
        Dim i As Integer

        With cObject
            sw.WriteLine(.PX1)
            sw.WriteLine(.PY1)
            sw.WriteLine(.pX2)
            sw.WriteLine(.pY2)

            '変更履歴 20110105「DOCUWORKS_TREE(Version 1.0)」  以前にSuper Puma Viewerを使った画像ファイルは
            'ほとんどデータの入っていない過去ファイル(v379とか、凄く古いバージョン)を読み込むため
            'NULL 領域に必ず１行データをセットしなくてはならないので、無理やり0を挿入する
            sw.WriteLine(0)

            ' Because of the placeholder line above, the file name is the sixth value of the
            ' record.
            sw.WriteLine(.FileName)
            sw.WriteLine(.PicType)
            sw.WriteLine(.FlagTextBoxShow)

            sw.WriteLine(.LineColorIndex)
            sw.WriteLine(.LineWeightIndex)
            sw.WriteLine(.PenStyle)
            sw.WriteLine(.Zorder)
            sw.WriteLine(.FlagGrouped)
            sw.WriteLine(.MaxIndex)
            For i = 0 To .MaxIndex
                sw.WriteLine(.GetGroupObjNum(i))
            Next i
            sw.WriteLine(.FlagBKBoard)
            ' A True or False line states whether a board record follows. The False case writes
            ' just that one line, so a reader must read the flag before deciding whether to read a
            ' board.
            If Not IsNothing(.m_cBKBoard) Then
                sw.WriteLine(True)                          '背景ボード情報が登録済みである事を示すフラグ
                WritecBKBoardObjectData(sw, .m_cBKBoard)    '背景ボード情報データ保存
            Else
                sw.WriteLine(False)                         '背景ボード情報が未登録である事を示すフラグ
            End If
            ' Index is appended only for a 491 target or later. This is the same threshold below
            ' which WriteObjectInfo calls DeleteMamezuBKBoard.
            If (SaveVerName.ToLower >= DCAP_Version491.ToLower) Then sw.WriteLine(.Index)
        End With
    End Sub
    ''' <summary>
    ''' Background board record, with a fixed layout and no version check. Item names and content
    ''' rows use the fixed range 0 to 6, so the arrays behind them need at least seven entries.
    ''' </summary>
    Private Sub WritecBKBoardObjectData(ByVal sw As StreamWriter, ByVal cObject As cBKBoard)
        Dim i As Integer
        Dim iCount As Integer

        With cObject
            sw.WriteLine(.StyleName)
            For i = 0 To 6
                sw.WriteLine(.ItemName(i))
            Next i
            sw.WriteLine(.RatioIndex)
            sw.WriteLine(.BackColorIndex)
            sw.WriteLine(.LineColorIndex)
            sw.WriteLine(.OuterLineWeightIndex)
            sw.WriteLine(.InnerLineWeightIndex)
            sw.WriteLine(.AddShade)
            sw.WriteLine(.ShadeLocationIndex)

            sw.WriteLine(.ItemFontName)
            sw.WriteLine(.ItemFontBold)
            sw.WriteLine(.ItemFontSizeIndex)
            sw.WriteLine(.ItemFontColorIndex)
            sw.WriteLine(.BKItemAlignH)
            sw.WriteLine(.Item1Adjust)
            sw.WriteLine(.Item2Adjust)

            sw.WriteLine(.ContentFontName)
            sw.WriteLine(.ContentFontBold)
            sw.WriteLine(.ContentFontSizeIndex)
            sw.WriteLine(.ContentFontColorIndex)
            sw.WriteLine(.BKContentAlignH)
            ' Each of the seven rows writes four texts, each closed by a separator, which makes 7
            ' × 4 × 2 = 56 lines.
            For i = 0 To 6
                sw.WriteLine(CheckstrText(.RowItem1ListString(i)))
                '文字列の最後にリスト区切り(AlbumDataではカンマを使っていない)を入れ、集団化する
                sw.WriteLine(strSeparatorNew)
                sw.WriteLine(CheckstrText(.RowItem2ListString(i)))
                '文字列の最後にリスト区切り(AlbumDataではカンマを使っていない)を入れ、集団化する
                sw.WriteLine(strSeparatorNew)
                sw.WriteLine(CheckstrText(.RowContents1(i)))
                '文字列の最後にリスト区切り(AlbumDataではカンマを使っていない)を入れ、集団化する
                sw.WriteLine(strSeparatorNew)
                sw.WriteLine(CheckstrText(.RowContents2(i)))
                '文字列の最後にリスト区切り(AlbumDataではカンマを使っていない)を入れ、集団化する
                sw.WriteLine(strSeparatorNew)
            Next i

            sw.WriteLine(.FreeSectionFontName)
            sw.WriteLine(.FreeSectionFontBold)
            sw.WriteLine(.FreeSectionFontSizeIndex)
            sw.WriteLine(.FreeSectionFontColorIndex)
            sw.WriteLine(.FreeSectionAlignH)
            sw.WriteLine(.FreeSectionAlignV)
            sw.WriteLine(.FreeSectionULine)
            sw.WriteLine(CheckstrText(.FreeSectionText))
            '文字列の最後にリスト区切り(AlbumDataではカンマを使っていない)を入れ、集団化する
            sw.WriteLine(strSeparatorNew)

            sw.WriteLine(.LocationIndex)
            sw.WriteLine(.LocationOffset)
            sw.WriteLine(.FreeSectionIndent)
            sw.WriteLine(.WidthIndex)
            ' The member list is a count followed by class and number pairs. For example, 2
            ' members write 1 + 4 lines, and 0 members write only the count.
            iCount = .MemberNum
            sw.WriteLine(iCount)
            For i = 0 To iCount - 1
                sw.WriteLine(.MemberClass(i))
                sw.WriteLine(.MemberObjNum(i))
            Next i
        End With
    End Sub
    ''' <summary>
    ''' Polygon record: the point count, then X and Y alternating per point. For example, 3 points
    ''' write 1 + 6 lines. The bounding corners and the centre follow.
    ''' </summary>
    Private Sub WritecPolygonObjectData(ByVal sw As StreamWriter, ByVal cObject As cPolygon, ByVal SaveVerName As String)
        Dim i As Integer

        With cObject

            sw.WriteLine(.NumPoint)
            For i = 0 To .NumPoint - 1
                sw.WriteLine(.PX(i))
                sw.WriteLine(.PY(i))
            Next i
            sw.WriteLine(.Rect_tlX)
            sw.WriteLine(.Rect_tlY)
            sw.WriteLine(.Rect_brX)
            sw.WriteLine(.Rect_brY)
            sw.WriteLine(.CenterX)
            sw.WriteLine(.CenterY)

            sw.WriteLine(.BackColorIndex)
            sw.WriteLine(.LineColorIndex)
            sw.WriteLine(.LineWeightIndex)
            sw.WriteLine(.PenStyle)
            ' FlagAlphaBlend is written for every target here, unlike in the text, balloon and
            ' rectangle records, where it depends on the 385 threshold.
            sw.WriteLine(.FlagAlphaBlend)

            sw.WriteLine(.FreeFormType)

            sw.WriteLine(.Zorder)

            sw.WriteLine(.BeginArrowHeadStyle)
            sw.WriteLine(.BeginArrowHeadSize)
            sw.WriteLine(.EndArrowHeadStyle)
            sw.WriteLine(.EndArrowHeadSize)
            sw.WriteLine(.PolyLineType)

            sw.WriteLine(.FlagGrouped)
            sw.WriteLine(.MaxIndex)
            For i = 0 To .MaxIndex
                sw.WriteLine(.GetGroupObjNum(i))
            Next i

            sw.WriteLine(.FlagBKBoard)
            ' Thresholds 459, 463 and 489 each append one more field at the end of the record.
            If SaveVerName.ToLower >= DCAP_Version459.ToLower Then sw.WriteLine(.AlphaBlendPercent)
            If SaveVerName.ToLower >= DCAP_Version463.ToLower Then sw.WriteLine(.FlagClosedCurve)
            If SaveVerName.ToLower >= DCAP_Version489.ToLower Then sw.WriteLine(.rotation)

        End With
    End Sub
    ''' <summary>
    ''' Group record: the bounds, then the member count and class and number pairs. It has no
    ''' version check and no group list of its own.
    ''' </summary>
    Private Sub WritecGroupObjectData(ByVal sw As StreamWriter, ByVal cObject As cGroup)
        Dim i As Integer

        With cObject
            sw.WriteLine(.PX1)
            sw.WriteLine(.PY1)
            sw.WriteLine(.PX2)
            sw.WriteLine(.PY2)

            sw.WriteLine(.MemberNum)
            For i = 0 To .MemberNum - 1
                sw.WriteLine(.MemberClass(i))
                sw.WriteLine(.MemberObjNum(i))
            Next i
            sw.WriteLine(.FlagBKBoard)
        End With
    End Sub

    ''' <summary>
    ''' Measure record. Row is written but drives no loop. Col sets both the number of measure
    ''' texts, each followed by a separator, and the number of staggered flags. For example, Col 2
    ''' writes 4 text lines and then 2 flag lines.
    ''' </summary>
    Private Sub WritecMeasureObjectData(ByVal sw As StreamWriter, ByVal cObject As cMeasure)
        Dim i As Integer

        With cObject
            sw.WriteLine(.Type)
            sw.WriteLine(.Row)
            sw.WriteLine(.Col)
            For i = 0 To .Col - 1
                sw.WriteLine(CheckstrText(.Measure(i)))
                sw.WriteLine(strSeparatorNew)
            Next i
            For i = 0 To .Col - 1
                sw.WriteLine(.FlagStaggered(i))
            Next i

            sw.WriteLine(.LineColorIndex)
            sw.WriteLine(.LineWeightIndex)
            sw.WriteLine(.PenStyle)

            sw.WriteLine(.BeginArrowHeadStyle)
            sw.WriteLine(.EndArrowHeadStyle)
            sw.WriteLine(.ArrowHeadSize)

            sw.WriteLine(.RectFontName)
            sw.WriteLine(.RectFontBold)
            sw.WriteLine(.RectFontSize)
            sw.WriteLine(.RectFontColorIndex)
            sw.WriteLine(.BackColorIndex)

            sw.WriteLine(.RowLength)
            sw.WriteLine(.ExtendLength)
            sw.WriteLine(.FlagDrawMeasure)
            sw.WriteLine(.FlagAttachPreFirstLineText)
            sw.WriteLine(.FlagAttachPostFirstLineText)
            sw.WriteLine(.FlagAttachPreSecondLineText)
            sw.WriteLine(.FlagAttachPostSecondLineText)

            ' These four texts are written as they are, with no CheckstrText and no separator,
            ' unlike the measure values and strUpperMeasure.
            sw.WriteLine(.PreFirstLineText)
            sw.WriteLine(.PostFirstLineText)
            sw.WriteLine(.PreSecondLineText)
            sw.WriteLine(.PostSecondLineText)

            ' Both counts are written before either list. For example, LineNum 2 and ArrowNum 3
            ' write 2, 3, two line numbers, then three arrow numbers.
            sw.WriteLine(.LineNum)
            sw.WriteLine(.ArrowNum)
            For i = 0 To .LineNum - 1
                sw.WriteLine(.LineObjNum(i))
            Next i
            For i = 0 To .ArrowNum - 1
                sw.WriteLine(.ArrowObjNum(i))
            Next i
            sw.WriteLine(.Angle)

            sw.WriteLine(.MeasureDecimal)
            ' strUpperMeasure goes through CheckstrText and is closed by a separator, as are the
            ' measure values above.
            sw.WriteLine(CheckstrText(.strUpperMeasure))
            '文字列の最後にリスト区切り(AlbumDataではカンマを使っていない)を入れ、集団化する
            sw.WriteLine(strSeparatorNew)

            sw.WriteLine(.FlagMeasureInputInfoType)
            sw.WriteLine(.SubLineAngle)
            sw.WriteLine(.OldSubLineAngle)

        End With
    End Sub
    ''' <summary>
    ''' Pole record, with a fixed layout and no version check. The style indices come first, and the
    ''' coordinates are written in X1, X2, Y1, Y2 order, unlike the X1, Y1, X2, Y2 order of the
    ''' other records.
    ''' </summary>
    Private Sub WritecPoleObjectData(ByVal sw As StreamWriter, ByVal cObject As cPole)
        Dim i As Integer

        With cObject
            sw.WriteLine(.LineColorIndex)
            sw.WriteLine(.LineWeightIndex)

            sw.WriteLine(.PX1)
            sw.WriteLine(.PX2)
            sw.WriteLine(.PY1)
            sw.WriteLine(.PY2)
            sw.WriteLine(.PoleBackColorIndex)
            sw.WriteLine(.PoleForeColorIndex)

            sw.WriteLine(.PoleInterval)
            sw.WriteLine(.PoleWidth)
            sw.WriteLine(.PenStyle)

            sw.WriteLine(.Distance)
            sw.WriteLine(.ExcludedDistance)


            sw.WriteLine(.StartColorIndex)

            sw.WriteLine(.FlagGrouped)
            sw.WriteLine(.MaxIndex)
            ' The group list again writes MaxIndex + 1 numbers. Here it sits before Zorder, and
            ' the remaining pole flags follow it.
            For i = 0 To .MaxIndex
                sw.WriteLine(.GetGroupObjNum(i))
            Next i

            sw.WriteLine(.Zorder)
            sw.WriteLine(.StartID)
            sw.WriteLine(.FlagEndRightAngle)
            sw.WriteLine(.FlagMeasurePole)
            sw.WriteLine(.FlagBKBoard)
        End With
    End Sub

#End Region

End Module
