' Writes the layout settings held in tmLayoutName, tmStyle and m_BKBoardStyleInfo to sw as bare
' text lines, one value per line, with no labels, separators or counts, so a reader can find a
' value only by counting lines. SaveVerName sets the format: how many papers the first section
' covers, whether the Mamezu fields are interleaved into each paper, and which later sections are
' appended. Output runs in a fixed order: per-paper fields, then board styles, then the
' tmKeisenStyle2 and tmTitleAutoSize tables, then the tmHeaderLogoinfo and tmFooterLogoinfo
' values. Code that reads these files must repeat the same version checks in the same order, or
' every value after the first mismatch lands in the wrong field. The arrays are only read here,
' and sw is neither flushed nor closed.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module mFileSave

    ''' <summary>
    ''' sw must be open for writing, and lines go at its current position, so anything the caller
    ''' wrote earlier stays ahead of this output. SaveVerName is only compared and is never written,
    ''' so no line produced here records which format was used.
    ''' </summary>
    Private Sub WriteLayoutSettingData(ByVal sw As IO.StreamWriter, ByVal SaveVerName As String)

        ' Each leading-dot WriteLine goes to sw and ends with the writer's line terminator. A
        ' value whose text itself contains a line break would add a line and shift every later
        ' value for a reader that counts lines.
        With sw
            ' intLoop1 and intLoop2 walk the first two indices, 0 To 3 and 0 To 5, in every
            ' per-slot block. After the paper loop, intLoop1 is reused as the board style index.
            Dim intLoop1, intLoop2 As Integer
            ' This upper paper index applies to the first section only. The sections gated on
            ' DCAP_Version326, DCAP_Version347 and DCAP_Version482 loop to 9 regardless of it.
            Dim MaxPaperIndex As Integer
            ' Paper index, the third index of tmLayoutName and tmStyle. The later fixed 0 To 9
            ' loops reuse it.
            Dim intLoop3 As Integer

            ' This is a string comparison of the lowercased names with >=, not a numeric one, so
            ' the order follows the characters of the names. A name that passes gives papers 0 To
            ' 9, ten in all. Any other gives 0 To 3, four in all.
            If SaveVerName.ToLower >= DCAP_Version191.ToLower Then
                ' With ten papers the per-paper section is 18240 lines, or 10 × 1944 = 19440 when
                ' the Mamezu check also passes. The board styles therefore start at line index
                ' 18240 or 19440 of this method's output.
                MaxPaperIndex = 9
            Else
                ' Papers 4 To 9 are left out of this section, which then gives 4 × 1824 = 7296
                ' lines, or 4 × 1944 = 7776 with Mamezu. Their tmKeisenStyle2, tmTitleAutoSize and
                ' logo values can still be written by the later fixed loops.
                MaxPaperIndex = 3
            End If

            ' All field blocks down to the Mamezu section are nested in this loop, so every field
            ' of one paper is written before the next paper starts. tmLayoutName and tmStyle
            ' must accept the third index up to MaxPaperIndex.
            For intLoop3 = 0 To MaxPaperIndex
                ' Each block writes intLoop1 0 To 3 outside and intLoop2 0 To 5 inside: 4 × 6 = 24
                ' lines, with intLoop2 changing fastest: (0,0) … (0,5), (1,0) … (3,5). Every block
                ' keeps this same order. The 76 blocks that always run come to 76 × 24 = 1824
                ' lines per paper. That is 7296 lines for four papers and 18240 for ten, before
                ' the Mamezu blocks.
                For intLoop1 = 0 To 3 '2023/12/5 add
                    For intLoop2 = 0 To 5
                        ' Block 0 of a paper. For a field in block k, tmStyle(i, j, p) sits p × P
                        ' + k × 24 + i × 6 + j lines from the start, where P is 1824 or 1944.
                        ' Example with Mamezu: paper 3's first name line is at 3 × 1944 = 5832.
                        ' Without Mamezu it is at 3 × 1824 = 5472.
                        .WriteLine(tmLayoutName(intLoop1, intLoop2, intLoop3))
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        ' Block 1 starts 24 lines into the paper. Traced: tmTatenum of slot (2, 3)
                        ' on paper 0 is at 24 + 2 × 6 + 3 = 39, the fortieth line written.
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmTatenum)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        ' Block 2, at offset 48. All 24 tmYokonum values are written as their own
                        ' block after all 24 tmTatenum values, not beside them slot by slot.
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmYokonum)
                    Next intLoop2
                Next intLoop1


                '写真v1.04以前は写真の高さをいれていない。タイトルコメント高さ決定
                'をあとで行うよう修正した
                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        ' Block 3. tmHeadH is at offset 72 within each paper, then tmFootH at 96,
                        ' tmTitleH at 120 and tmCommentH at 144.
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmHeadH)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmFootH)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmTitleH)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmCommentH)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        ' Blocks 7 to 12 hold tmHPV, tmFPV, tmPPV, tmPPH, tmPCV and tmPCH, at
                        ' offsets 168 to 288 in steps of 24. Swapping two of these blocks would
                        ' leave the line count unchanged, so a reader would place the values
                        ' wrongly without failing.
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmHPV)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmFPV)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmPPV)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmPPH)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmPCV)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmPCH)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        ' Block 13, at offset 312. Blocks 14 to 16 follow at 336, 360 and 384.
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmnRatio)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmPhotoMin)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmCommentMinW)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmCommentMaxW)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        ' Blocks 17 to 20, the four flag fields, start at offsets 408, 432, 456
                        ' and 480.
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmFlagTitle)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmFlagComment)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmFlagHeader)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmFlagFooter)
                    Next intLoop2
                Next intLoop1

                'フォント名
                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        ' Block 21, at offset 504. The picture font writes only five fields across
                        ' blocks 21 to 25: name, size, tmStyle1, tmStyle2 and tmStyleColor. It has
                        ' no bold, colour, alignment or underline lines, unlike the title,
                        ' comment, header and footer fonts below.
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmPicFont.tmFontName)
                    Next intLoop2
                Next intLoop1

                'フォントサイズ
                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmPicFont.tmFontSize)
                    Next intLoop2
                Next intLoop1


                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmPicFont.tmStyle1)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmPicFont.tmStyle2)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmPicFont.tmStyleColor)
                    Next intLoop2
                Next intLoop1


                'フォント名
                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        ' Blocks 26 to 35, starting at offset 624, hold the title font in this
                        ' order: name, bold, size, colour, horizontal then vertical alignment,
                        ' underline, tmStyle1, tmStyle2 and tmStyleColor. The comment, header and
                        ' footer fonts repeat this ten-field order, so a field added to one group
                        ' moves every later group by 24 lines per paper.
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmTitleFont.tmFontName)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmTitleFont.tmFontBold)
                    Next intLoop2
                Next intLoop1

                'フォントサイズ
                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmTitleFont.tmFontSize)
                    Next intLoop2
                Next intLoop1


                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmTitleFont.tmFontColor)
                    Next intLoop2
                Next intLoop1

                'アラインメント
                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        ' Horizontal alignment comes before vertical here, and the other ten-field
                        ' fonts keep the same order.
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmTitleFont.tmAlignH)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmTitleFont.tmAlignV)
                    Next intLoop2
                Next intLoop1

                'アンダーライン
                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmTitleFont.tmULine)
                    Next intLoop2
                Next intLoop1


                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmTitleFont.tmStyle1)
                    Next intLoop2
                Next intLoop1


                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmTitleFont.tmStyle2)
                    Next intLoop2
                Next intLoop1


                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmTitleFont.tmStyleColor)
                    Next intLoop2
                Next intLoop1


                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        ' Block 36, at offset 864, followed by tmCommentShowSelect at 888.
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmTitleShowSelect)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmCommentShowSelect)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        ' Blocks 38 to 45, at offsets 912 to 1080, run from tmFileExtention
                        ' through tmPicNumFormat. A field whose text is empty still produces its
                        ' own empty line, so each block stays at 24 lines.
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmFileExtention)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmPictureDateFormat)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        ' Block 40, at offset 960, with tmstrDatePrefix right after it at 984.
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmFlagDatePrefix)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmstrDatePrefix)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmstrPicNumFormatLeft)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmstrPicNumFormatRight)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        ' Block 44, at offset 1056. tmPicNumFormat at 1080 closes this run of
                        ' settings.
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmPicStartNum)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmPicNumFormat)
                    Next intLoop2
                Next intLoop1

                'フォント名
                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        ' Comment font, blocks 46 to 55, starting at offset 1104, in the same
                        ' ten-field order as the title font.
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmCommentFont.tmFontName)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmCommentFont.tmFontBold)
                    Next intLoop2
                Next intLoop1

                'フォントサイズ
                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmCommentFont.tmFontSize)
                    Next intLoop2
                Next intLoop1


                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmCommentFont.tmFontColor)
                    Next intLoop2
                Next intLoop1

                'アラインメント
                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmCommentFont.tmAlignH)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmCommentFont.tmAlignV)
                    Next intLoop2
                Next intLoop1

                'アンダーライン
                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmCommentFont.tmULine)
                    Next intLoop2
                Next intLoop1


                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmCommentFont.tmStyle1)
                    Next intLoop2
                Next intLoop1


                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmCommentFont.tmStyle2)
                    Next intLoop2
                Next intLoop1


                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmCommentFont.tmStyleColor)
                    Next intLoop2
                Next intLoop1


                'フォント名
                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        ' Header font, blocks 56 to 65, starting at offset 1344.
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmHeaderFont.tmFontName)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmHeaderFont.tmFontBold)
                    Next intLoop2
                Next intLoop1

                'フォントサイズ
                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmHeaderFont.tmFontSize)
                    Next intLoop2
                Next intLoop1


                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmHeaderFont.tmFontColor)
                    Next intLoop2
                Next intLoop1

                'アラインメント
                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmHeaderFont.tmAlignH)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmHeaderFont.tmAlignV)
                    Next intLoop2
                Next intLoop1

                'アンダーライン
                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmHeaderFont.tmULine)
                    Next intLoop2
                Next intLoop1


                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmHeaderFont.tmStyle1)
                    Next intLoop2
                Next intLoop1


                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmHeaderFont.tmStyle2)
                    Next intLoop2
                Next intLoop1


                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmHeaderFont.tmStyleColor)
                    Next intLoop2
                Next intLoop1

                'フォント名
                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        ' Footer font, blocks 66 to 75, starting at offset 1584. Its last block
                        ' ends at 1824, the fixed per-paper length.
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmFooterFont.tmFontName)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmFooterFont.tmFontBold)
                    Next intLoop2
                Next intLoop1

                'フォントサイズ
                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmFooterFont.tmFontSize)
                    Next intLoop2
                Next intLoop1


                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmFooterFont.tmFontColor)
                    Next intLoop2
                Next intLoop1

                'アラインメント
                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmFooterFont.tmAlignH)
                    Next intLoop2
                Next intLoop1

                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmFooterFont.tmAlignV)
                    Next intLoop2
                Next intLoop1

                'アンダーライン
                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmFooterFont.tmULine)
                    Next intLoop2
                Next intLoop1


                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmFooterFont.tmStyle1)
                    Next intLoop2
                Next intLoop1


                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmFooterFont.tmStyle2)
                    Next intLoop2
                Next intLoop1


                For intLoop1 = 0 To 3  '2023/12/5 add
                    For intLoop2 = 0 To 5
                        .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmFooterFont.tmStyleColor)
                    Next intLoop2
                Next intLoop1

                ' These five blocks sit inside the paper loop, not after it. When the check
                ' passes, each paper gets 5 × 24 = 120 extra lines after its footer font lines
                ' and before the next paper's name lines. So this check decides whether each
                ' later paper's lines move by 120.
                If cDrawPicture.IsVerNameOverVersion109(SaveVerName) = True Then
                    For intLoop1 = 0 To 3  '2023/12/5 add
                        For intLoop2 = 0 To 5
                            ' Block 76, at offset 1824. The tmMamezuFont group writes tmStyle1,
                            ' tmStyle2, tmStyleColor and tmAlignH, with no name, bold, size,
                            ' colour, vertical alignment or underline lines. tmMamezuShow then
                            ' ends the paper at 1944.
                            .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmMamezuFont.tmStyle1)
                        Next intLoop2
                    Next intLoop1

                    For intLoop1 = 0 To 3  '2023/12/5 add
                        For intLoop2 = 0 To 5
                            ' Mamezu blocks 77 and 78 sit at offsets 1848 and 1872.
                            .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmMamezuFont.tmStyle2)
                        Next intLoop2
                    Next intLoop1
                    For intLoop1 = 0 To 3  '2023/12/5 add
                        For intLoop2 = 0 To 5
                            .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmMamezuFont.tmStyleColor)
                        Next intLoop2
                    Next intLoop1

                    'アラインメント
                    For intLoop1 = 0 To 3  '2023/12/5 add
                        For intLoop2 = 0 To 5
                            ' Block 79, at offset 1896. tmAlignH is the only alignment written for
                            ' tmMamezuFont.
                            .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmMamezuFont.tmAlignH)
                        Next intLoop2
                    Next intLoop1

                    For intLoop1 = 0 To 3  '2023/12/5 add
                        For intLoop2 = 0 To 5
                            ' tmMamezuShow belongs to tmStyle itself, not to tmMamezuFont. It is
                            ' still gated by the same check and written as the paper's last block.
                            .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmMamezuShow)
                        Next intLoop2
                    Next intLoop1
                End If

            Next intLoop3

            ' Board styles come after all papers and are written only when IsVersionNameOver
            ' accepts SaveVerName against DCAP_Version268. No count line comes before the styles
            ' or before any of their arrays. The number of lines therefore depends only on the
            ' bounds GetUbound returns for each array.
            If IsVersionNameOver(SaveVerName, DCAP_Version268, m_LatestReadableVersion) Then
                ' Declared inside the If, so it exists only for the board style section. It walks
                ' the per-style arrays while intLoop1 walks the styles.
                Dim intIndex2 As Integer

                ' intLoop1 now indexes board styles, since its paper-section value is no longer
                ' needed. If GetUbound returns a value below 0, this For does not run and the
                ' section adds no lines.
                For intLoop1 = 0 To GetUbound(m_BKBoardStyleInfo, 0)
                    ' Each style starts with its name, followed by its variable-length arrays and
                    ' then 21 fixed lines.
                    .WriteLine(m_BKBoardStyleInfo(intLoop1).tmStyleName)

                    ' The RowDesign length varies per style, so where this style's fixed fields
                    ' fall depends on its own bound. Example: a bound of 4 gives 5 lines, so when
                    ' the DCAP_Version398 check fails, tmRatioIndex is the seventh line of the
                    ' style.
                    For intIndex2 = 0 To GetUbound(m_BKBoardStyleInfo(intLoop1).tmRowDesign, 0)
                        ' One line per RowDesign element, in ascending index order.
                        .WriteLine(m_BKBoardStyleInfo(intLoop1).tmRowDesign(intIndex2))
                    Next intIndex2
                    '2.43からSave. それまでは保存ないので自動設定。
                    If IsVersionNameOver(SaveVerName, DCAP_Version398, m_LatestReadableVersion) Then
                        ' This check sits inside the DCAP_Version268 one, so the list lines appear
                        ' only when both pass. All of tmRowItem1ListString is written before any
                        ' of tmRowItem2ListString.
                        For intIndex2 = 0 To GetUbound(m_BKBoardStyleInfo(intLoop1).tmRowItem1ListString, 0)
                            .WriteLine(m_BKBoardStyleInfo(intLoop1).tmRowItem1ListString(intIndex2))
                        Next intIndex2

                        For intIndex2 = 0 To GetUbound(m_BKBoardStyleInfo(intLoop1).tmRowItem2ListString, 0)
                            .WriteLine(m_BKBoardStyleInfo(intLoop1).tmRowItem2ListString(intIndex2))
                        Next intIndex2
                    End If

                    ' Nine tmBKBoardStyle fields follow in a fixed order. Worked count for one
                    ' style: a RowDesign bound of 4 and list bounds of 2 give 1 + 5 + 3 + 3 + 9 +
                    ' 7 + 5 = 33 lines, or 27 when the DCAP_Version398 check fails.
                    .WriteLine(m_BKBoardStyleInfo(intLoop1).tmBKBoardStyle.tmRatioIndex)
                    .WriteLine(m_BKBoardStyleInfo(intLoop1).tmBKBoardStyle.tmBackColorIndex)
                    .WriteLine(m_BKBoardStyleInfo(intLoop1).tmBKBoardStyle.tmLineColorIndex)
                    .WriteLine(m_BKBoardStyleInfo(intLoop1).tmBKBoardStyle.tmOuterLineWeightIndex)
                    .WriteLine(m_BKBoardStyleInfo(intLoop1).tmBKBoardStyle.tmInnerLineWeightIndex)
                    .WriteLine(m_BKBoardStyleInfo(intLoop1).tmBKBoardStyle.tmAddShade)
                    .WriteLine(m_BKBoardStyleInfo(intLoop1).tmBKBoardStyle.tmWidthIndex)
                    .WriteLine(m_BKBoardStyleInfo(intLoop1).tmBKBoardStyle.tmLocationIndex)
                    ' Last of the nine board style lines; the row item font starts right after it.
                    .WriteLine(m_BKBoardStyleInfo(intLoop1).tmBKBoardStyle.tmLocationOffset)

                    ' tmRowItemFont writes five fields, then the two adjust lines, seven lines in
                    ' all.
                    .WriteLine(m_BKBoardStyleInfo(intLoop1).tmRowItemFont.tmFontName)
                    .WriteLine(m_BKBoardStyleInfo(intLoop1).tmRowItemFont.tmFontBold)
                    .WriteLine(m_BKBoardStyleInfo(intLoop1).tmRowItemFont.tmFontSizeIndex)
                    .WriteLine(m_BKBoardStyleInfo(intLoop1).tmRowItemFont.tmFontColorIndex)
                    .WriteLine(m_BKBoardStyleInfo(intLoop1).tmRowItemFont.tmBKItemAlignH)

                    '2.43から
                    '見出しアイテム位置
                    .WriteLine(m_BKBoardStyleInfo(intLoop1).tmRowItemFont.tmItem1Adjust)
                    ' tmItem1Adjust and tmItem2Adjust are written whenever the board style section
                    ' runs. Unlike the list strings, they are not gated by the DCAP_Version398
                    ' check.
                    .WriteLine(m_BKBoardStyleInfo(intLoop1).tmRowItemFont.tmItem2Adjust)

                    ' tmRowContentFont has the same first four fields as tmRowItemFont but ends
                    ' with tmBKContentAlignH and has no adjust lines. The next style's name line
                    ' follows it.
                    .WriteLine(m_BKBoardStyleInfo(intLoop1).tmRowContentFont.tmFontName)
                    .WriteLine(m_BKBoardStyleInfo(intLoop1).tmRowContentFont.tmFontBold)
                    .WriteLine(m_BKBoardStyleInfo(intLoop1).tmRowContentFont.tmFontSizeIndex)
                    .WriteLine(m_BKBoardStyleInfo(intLoop1).tmRowContentFont.tmFontColorIndex)
                    ' Closes one style. Its fixed fields come to 22 lines counting the name,
                    ' whatever its array bounds are.
                    .WriteLine(m_BKBoardStyleInfo(intLoop1).tmRowContentFont.tmBKContentAlignH)

                Next
            End If

            '2.56
            If IsVersionNameOver(SaveVerName, DCAP_Version326, m_LatestReadableVersion) Then
                'Save時はかならず、現在の状態になっているので単純に書込むだけでOK
                For intLoop3 = 0 To 9
                    ' This section and the two after it loop intLoop3 over a fixed 0 To 9,
                    ' whatever MaxPaperIndex was. Each writes 10 × 24 = 240 lines, so tmStyle needs
                    ' the third index up to 9 here. These sections are appended after the board
                    ' styles as whole blocks, unlike the Mamezu fields, which are interleaved per
                    ' paper.
                    For intLoop1 = 0 To 3  '2023/12/5 add
                        ' Within this section, slot (i, j) of paper p is p × 24 + i × 6 + j lines
                        ' from its start. Example: (1, 2, 7) gives 168 + 6 + 2 = 176. Each of the
                        ' three trailing checks is independent, so any subset may appear, but
                        ' always in this order.
                        For intLoop2 = 0 To 5
                            .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmKeisenStyle2)
                        Next intLoop2
                    Next intLoop1
                Next intLoop3
            End If

            '347からタイトル　削除...じゃなくて非表示にするかも
            If IsVersionNameOver(SaveVerName, DCAP_Version347, m_LatestReadableVersion) Then
                'Save時はかならず、現在の状態になっているので単純に書込むだけでOK
                For intLoop3 = 0 To 9
                    For intLoop1 = 0 To 3  '2023/12/5 add
                        For intLoop2 = 0 To 5
                            ' Same 240-line layout as the section above. When both checks pass, it
                            ' follows the last tmKeisenStyle2 line directly.
                            .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmTitleAutoSize)
                        Next intLoop2
                    Next intLoop1
                Next intLoop3
            End If

            '2.75でロゴ情報
            If IsVersionNameOver(SaveVerName, DCAP_Version482, m_LatestReadableVersion) Then
                'Save時はかならず、現在の状態になっているので単純に書込むだけでOK
                For intLoop3 = 0 To 9
                    ' Logo values are interleaved per slot rather than grouped per field. Each
                    ' slot writes eight lines: header height, show flag, horizontal and vertical
                    ' alignment, then the same four for the footer. That is 8 × 24 = 192 lines per
                    ' paper, and 1920 for ten.
                    For intLoop1 = 0 To 3  '2023/12/5 add
                        ' Slot (i, j) of paper p starts (p × 24 + i × 6 + j) × 8 lines from the
                        ' section start. Example: slot (0, 1) of paper 1 gives (24 + 0 + 1) × 8 =
                        ' 200, and its footer LogoHeight is at 204.
                        For intLoop2 = 0 To 5
                            ' ToString is called explicitly here, unlike the earlier blocks, which
                            ' pass values straight to WriteLine.
                            .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmHeaderLogoinfo.LogoHeight.ToString)
                            .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmHeaderLogoinfo.FlagShow.ToString)
                            ' AlignH and AlignV pass through CInt before ToString, so these lines
                            ' hold integer text, and a reader must parse them as integers.
                            .WriteLine(CInt(tmStyle(intLoop1, intLoop2, intLoop3).tmHeaderLogoinfo.AlignH).ToString)
                            .WriteLine(CInt(tmStyle(intLoop1, intLoop2, intLoop3).tmHeaderLogoinfo.AlignV).ToString)

                            ' The footer's four values follow the header's four for the same slot,
                            ' in the same order.
                            .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmFooterLogoinfo.LogoHeight.ToString)
                            .WriteLine(tmStyle(intLoop1, intLoop2, intLoop3).tmFooterLogoinfo.FlagShow.ToString)
                            .WriteLine(CInt(tmStyle(intLoop1, intLoop2, intLoop3).tmFooterLogoinfo.AlignH).ToString)
                            ' When every check passes, this is the last line written.
                            .WriteLine(CInt(tmStyle(intLoop1, intLoop2, intLoop3).tmFooterLogoinfo.AlignV).ToString)

                        Next intLoop2
                    Next intLoop1
                Next intLoop3
            End If
        End With

    End Sub

End Module
