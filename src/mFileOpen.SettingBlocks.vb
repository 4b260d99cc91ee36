' Reads saved album settings section by section from a flat sequence of stored values. Each
' function asks GetStartIndex where its named section begins, reads positions from there with
' GetAlbumData, converts them with CBool, CInt(Val(...)), CSng or an enum cast, and writes the
' results into module fields and arrays. Text values come from GetstrTextFromTwoWay(Start, True)
' passed through ChangeRichTextFormat, and the next read often uses the same Start, so later
' positions depend on how that call treats Start. Several readers compare a version-name string to
' pick an older or newer layout. Each returns True when its Try block completes and False when
' anything in it throws; only some restore defaults or earlier values.
Imports System.Drawing.Printing

Partial Module mFileOpen

    ''' <summary>
    ''' Values are stored column by column, as seven blocks of MaxPaperIndex + 1 entries each.
    ''' With MaxPaperIndex = 2 that is 21 values, and the blocks begin at Start, Start + 3,
    ''' Start + 6 and so on.
    ''' </summary>
    Private Function ページ番号構造体設定読み込み(ByRef StartIndex As Integer, ByVal MaxPaperIndex As Integer) As Boolean
        Dim i As Integer
        Dim Start As Integer = GetStartIndex(StartIndex, "ページ番号構造体設定")
        Try
            For i = 0 To MaxPaperIndex
                ' CBool accepts "True", "False" or numeric text ("0" gives False, "1" gives True)
                ' and throws on other text, which ends the whole read here; the CInt(Val(...))
                ' reads below never throw on bad text, because Val("abc") is 0 and Val("3px") is
                ' 3.
                tmNumberInfomation(i).tmFlagShowNumber = CBool(GetAlbumData(Start + i))
            Next i
            Start = Start + MaxPaperIndex + 1
            For i = 0 To MaxPaperIndex
                tmNumberInfomation(i).tmFlagTBSelect = CBool(GetAlbumData(Start + i))
            Next i
            Start = Start + MaxPaperIndex + 1
            For i = 0 To MaxPaperIndex
                tmNumberInfomation(i).tmFlagPosition = CInt(Val(GetAlbumData(Start + i)))
            Next i
            Start = Start + MaxPaperIndex + 1
            For i = 0 To MaxPaperIndex
                tmNumberInfomation(i).tmTBSpace = CSng(Val(GetAlbumData(Start + i)))
            Next i
            Start = Start + MaxPaperIndex + 1
            For i = 0 To MaxPaperIndex
                tmNumberInfomation(i).tmLRSpace = CInt(Val(GetAlbumData(Start + i)))
            Next i
            Start = Start + MaxPaperIndex + 1
            For i = 0 To MaxPaperIndex
                tmNumberInfomation(i).tmNumFontName = CInt(Val(GetAlbumData(Start + i)))
            Next i
            Start = Start + MaxPaperIndex + 1
            For i = 0 To MaxPaperIndex
                tmNumberInfomation(i).tmNumFontSize = CInt(Val(GetAlbumData(Start + i)))
            Next i

            Return True
        Catch
            ' A failed read can leave earlier entries partly filled, so every entry from 0 to
            ' MaxPaperIndex gets the same defaults as entry 0.
            With tmNumberInfomation(0)
                .tmFlagShowNumber = False
                .tmFlagTBSelect = True
                .tmFlagPosition = 3
                .tmTBSpace = 10
                .tmLRSpace = 0
                .tmNumFontName = 0
                .tmNumFontSize = 10
            End With
            For i = 1 To MaxPaperIndex
                tmNumberInfomation(i) = tmNumberInfomation(0)
            Next i
            ' False still reaches the caller even though the array now holds usable defaults, so a
            ' failure result does not mean the entries are empty.
            Return False
        End Try
    End Function
    Private Function ページ基準設定読み込み(ByRef StartIndex As Integer) As Boolean
        Dim Start As Integer = GetStartIndex(StartIndex, "ページ基準設定")
        Try
            ' On failure OptWH keeps the value it had before the call; nothing is reset.
            OptWH = CBool(GetAlbumData(Start))

            Return True
        Catch
            Return False
        End Try
    End Function
    Private Function 罫線余白設定読み込み(ByRef StartIndex As Integer) As Boolean
        Dim Start As Integer = GetStartIndex(StartIndex, "罫線余白設定")
        Try
            m_FlagKeisenShow = CBool(GetAlbumData(Start))
            ' If this second value fails to convert, m_FlagKeisenShow has already taken its new
            ' value and is not rolled back.
            m_FlagYohakuShow = CBool(GetAlbumData(Start + 1))

            Return True
        Catch
            Return False
        End Try
    End Function
    Private Function 初期入力設定読み込み(ByRef StartIndex As Integer, ByVal VerName As String) As Boolean
        Dim Start As Integer = GetStartIndex(StartIndex, "初期入力設定")
        Try
            '写真番号印刷設定
            m_TitleShowOneSelect = CInt(Val(GetAlbumData(Start)))               '印刷
            m_CommentShowMultiSelect = CInt(Val(GetAlbumData(Start + 1)))       '印刷
            m_FileExtention = CInt(Val(GetAlbumData(Start + 2)))                '印刷
            m_PicNumFormat = CInt(Val(GetAlbumData(Start + 3)))                 '印刷
            ' Skips the four numeric values just read, so both text reads that follow begin right
            ' after them.
            Start = Start + 4
            m_strPicNumFormatLeft = ChangeRichTextFormat(GetstrTextFromTwoWay(Start, True)) '印刷
            m_strPicNumFormatRight = ChangeRichTextFormat(GetstrTextFromTwoWay(Start, True)) '印刷
            ' Read at the same Start as the two texts, with no increment written here, so its
            ' position follows whatever GetstrTextFromTwoWay has done to Start.
            m_PicStartNum = CInt(Val(GetAlbumData(Start)))                      '印刷
            '撮影日印刷設定
            m_PictureDateFormat = CInt(Val(GetAlbumData(Start + 1)))            '印刷
            m_FlagDatePrefix = CBool(GetAlbumData(Start + 2))                   '印刷
            ' Moves past the start number, date format and prefix flag read at Start, Start + 1
            ' and Start + 2.
            Start = Start + 3
            m_strDatePrefix = ChangeRichTextFormat(GetstrTextFromTwoWay(Start, True))  '印刷
            '開始番号の開始写真
            If VerName.ToLower >= "ProVer3.01.15".ToLower Then
                m_StartNumKind = CInt(Val(GetAlbumData(Start)))
                Start = Start + 1
            End If

            Return True
        Catch
            Return False
        End Try
    End Function
    Private Function ページ番号設定読み込み(ByRef StartIndex As Integer) As Boolean
        '読み込み
        Dim Start As Integer = GetStartIndex(StartIndex, "ページ番号設定")
        Try
            ' These are the same seven settings, in the same order, as one column of the per-paper
            ' reader above, but stored in single module fields. There are no defaults on failure,
            ' so fields read before a bad value keep their new values.
            m_FlagShowNumber = CBool(GetAlbumData(Start))
            m_FlagTBSelect = CBool(GetAlbumData(Start + 1))
            m_FlagPosition = CInt(Val(GetAlbumData(Start + 2)))
            m_TBSpace = CSng(Val(GetAlbumData(Start + 3)))
            m_LRSpace = CInt(Val(GetAlbumData(Start + 4)))
            m_NumFontName = CInt(Val(GetAlbumData(Start + 5)))
            m_NumFontSize = CInt(Val(GetAlbumData(Start + 6)))

            Return True
        Catch
            Return False
        End Try
    End Function
    Private Function 単語登録設定読み込み(ByRef StartIndex As Integer, ByVal VerName As String) As Boolean
        Dim Start As Integer
        Dim i As Integer
        Dim j As Integer
        Dim TmpRegWordArray(,) As String
        Dim TempTabHF As Integer
        Dim TempTabTC As Integer = m_RegWordTabTC
        TempTabHF = m_RegWordTabHF

        ' Snapshot of RegWordArray and both tab indexes so the Catch block can put them back. Only
        ' rows from 1 upward are copied, which is the same range the reads below overwrite.
        ReDim TmpRegWordArray(cPublicVar.GetUbound(RegWordArray, 0), cPublicVar.GetUbound(RegWordArray, 1))

        For j = 0 To cPublicVar.GetUbound(RegWordArray, 1)
            For i = 1 To cPublicVar.GetUbound(RegWordArray, 0)
                TmpRegWordArray(i, j) = RegWordArray(i, j)
            Next i
        Next j

        Start = GetStartIndex(StartIndex, "単語登録設定")
        Try
            m_RegWordTabTC = CInt(Val(GetAlbumData(Start)))
            m_RegWordTabHF = CInt(Val(GetAlbumData(Start + 1)))
            Start = Start + 2

            ' Compared without ToLower, unlike the other version checks. Newer files hold the full
            ' word array, then one group name per slot of m_RegWordGroupName, then one flag per
            ' slot of m_FlagGroupListShow.
            If VerName >= "ProVer3.01.36" Then

                For j = 0 To cPublicVar.GetUbound(RegWordArray, 1)
                    For i = 1 To cPublicVar.GetUbound(RegWordArray, 0)
                        RegWordArray(i, j) = ChangeRichTextFormat(GetstrTextFromTwoWay(Start, True))
                    Next i
                Next j

                For i = 0 To cPublicVar.GetUbound(m_RegWordGroupName, 0)
                    m_RegWordGroupName(i) = ChangeRichTextFormat(GetstrTextFromTwoWay(Start, True))
                Next i
                For i = 0 To cPublicVar.GetUbound(m_FlagGroupListShow, 0)
                    m_FlagGroupListShow(i) = CBool(GetAlbumData(Start))
                    ' Each flag takes exactly one position, so Start is advanced by hand here,
                    ' unlike the text reads above.
                    Start = Start + 1
                Next i
            Else
                ' Older files store only columns 0 to 2 and rows 1 to m_OldRegWordNum; the
                ' remaining cells keep what they held before.
                For j = 0 To 2
                    For i = 1 To m_OldRegWordNum
                        RegWordArray(i, j) = ChangeRichTextFormat(GetstrTextFromTwoWay(Start, True))
                    Next i
                Next j
            End If

            Return True
        Catch
            ' Only the tab indexes and RegWordArray are put back; group names and list flags read
            ' before the failure keep their new values.
            m_RegWordTabTC = TempTabTC
            m_RegWordTabHF = TempTabHF
            For j = 0 To cPublicVar.GetUbound(RegWordArray, 1)
                For i = 1 To cPublicVar.GetUbound(RegWordArray, 0)
                    RegWordArray(i, j) = TmpRegWordArray(i, j)
                Next i
            Next j

            Return False
        End Try
    End Function
    Private Function グループ名印刷設定読み込み(ByRef StartIndex As Integer) As Boolean
        Dim Start As Integer = GetStartIndex(StartIndex, "グループ名印刷設定")
        Try
            m_FlagPageFolder = CBool(GetAlbumData(Start))                 'Page fold
            m_FlagPageRoll = CBool(GetAlbumData(Start + 1))               'Page Roll
            m_FlagShowCover = CBool(GetAlbumData(Start + 2))              '印刷
            m_FlagShowGroupTitle = CBool(GetAlbumData(Start + 3))         '印刷
            ' Four flags were read, so the nine group-title format values start at the new Start.
            Start = Start + 4
            m_GroupTitleFormatSetting.GroupTitleOuterLineIndex = CInt(Val(GetAlbumData(Start)))
            m_GroupTitleFormatSetting.GroupTitleOuterLineBoldIndex = CInt(Val(GetAlbumData(Start + 1)))
            m_GroupTitleFormatSetting.GroupTitleFontNameIndex = CInt(Val(GetAlbumData(Start + 2)))
            m_GroupTitleFormatSetting.GroupTitleFontSizeIndex = CInt(Val(GetAlbumData(Start + 3)))
            m_GroupTitleFormatSetting.GroupTitleFontBoldIndex = CInt(Val(GetAlbumData(Start + 4)))
            m_GroupTitleFormatSetting.GroupTitleUnderLineIndex = CInt(Val(GetAlbumData(Start + 5)))
            ' Val returns a Double, which is converted to nAlignH without checking it against the
            ' enum's members, so any number is stored as is.
            m_GroupTitleFormatSetting.GroupTitleAlignHIndex = CType(Val(GetAlbumData(Start + 6)), nAlignH)
            m_GroupTitleFormatSetting.GroupTitleAlignVIndex = CInt(Val(GetAlbumData(Start + 7)))
            m_GroupTitleFormatSetting.FlagGroupTitlePrintOrientation = CInt(Val(GetAlbumData(Start + 8)))

            Return True
        Catch
            Return False
        End Try
    End Function
    Private Function 表紙設定読み込み(ByVal VerName As String, ByRef StartIndex As Integer) As Boolean
        Dim i As Integer
        Dim Start As Integer = GetStartIndex(StartIndex, "表紙設定")
        Try
            CoverTitleIndex = CInt(Val(GetAlbumData(Start)))   'CoverTitleIndex
            Start = Start + 1
            For i = 0 To m_CoverItemUB
                FlagCoverShowCheck(i) = CBool(GetAlbumData(Start + i))
            Next i
            ' Start moves by a fixed 10, not by m_CoverItemUB + 1, so the stored layout reserves
            ' ten positions for this block.
            Start = Start + 10
            Dim tmpCount As Integer = CInt(Val(GetAlbumData(Start)))
            Start = Start + 1
            ' A count of 3 gives ReDim(2) and three text reads. A count of 0 or less skips the
            ' ReDim, so the array keeps its earlier bounds and the loop still reads UBound + 1
            ' texts into it.
            If tmpCount > 0 Then
                ReDim CoverTitleCandidates(tmpCount - 1)
            End If
            For i = 0 To UBound(CoverTitleCandidates)
                CoverTitleCandidates(i) = ChangeRichTextFormat(GetstrTextFromTwoWay(Start, True))
            Next i

            ' The item-candidate count comes right after the last title text, at whatever Start
            ' the text reads left.
            tmpCount = CInt(Val(GetAlbumData(Start)))
            Start = Start + 1
            If tmpCount > 0 Then
                ReDim CoverItemCandidates(tmpCount - 1)
            End If
            For i = 0 To UBound(CoverItemCandidates)
                CoverItemCandidates(i) = ChangeRichTextFormat(GetstrTextFromTwoWay(Start, True))
            Next i

            For i = 0 To m_CoverItemUB
                CoverItemIndex(i) = CInt(Val(GetAlbumData(Start + i)))
            Next i
            ' Again a fixed block of ten positions for the item indexes.
            Start = Start + 10

            ' Newer files store cover contents as text entries passed through
            ' ChangeRichTextFormat. Older files store them as plain values in a fixed block of
            ' ten, taken raw, after which Start skips that block.
            If VerName.ToLower >= "ProVer2.05.14".ToLower Then
                For i = 0 To m_CoverItemUB
                    CoverContents(i) = ChangeRichTextFormat(GetstrTextFromTwoWay(Start, True))
                Next i
            Else
                For i = 0 To m_CoverItemUB
                    CoverContents(i) = GetAlbumData(Start + i)
                Next i
                Start = Start + 10
            End If
            ' Nineteen style indexes follow in fixed order at Start through Start + 18.
            CoverOuterLineIndex = CInt(Val(GetAlbumData(Start)))    'CoverOuterLine
            CoverOuterLineBoldIndex = CInt(Val(GetAlbumData(Start + 1)))    'CoverOuterLine
            CoverTitleFontNameIndex = CInt(Val(GetAlbumData(Start + 2)))    'CoverTitleFont
            CoverTitleFontSizeIndex = CInt(Val(GetAlbumData(Start + 3)))    'CoverTitleFontSize
            CoverTitleFontBoldIndex = CInt(Val(GetAlbumData(Start + 4)))    'CoverTitleFontBold
            CoverTitleUnderLineIndex = CInt(Val(GetAlbumData(Start + 5)))    'CoverTitleUnderLine
            CoverItemFontNameIndex = CInt(Val(GetAlbumData(Start + 6)))     'CoverItemFont
            CoverItemFontSizeIndex = CInt(Val(GetAlbumData(Start + 7)))     'CoverItemFontSize
            CoverItemFontBoldIndex = CInt(Val(GetAlbumData(Start + 8)))     'CoverItemFontBold
            CoverItemAlignIndex = CInt(Val(GetAlbumData(Start + 9)))     'CoverItemAlignment
            CoverItemWidthIndex = CInt(Val(GetAlbumData(Start + 10)))    'CoverItemDrawWidth
            CoverItemUnderLineIndex = CInt(Val(GetAlbumData(Start + 11)))    'CoverItemUnderLine
            CoverContentsFontNameIndex = CInt(Val(GetAlbumData(Start + 12)))    'CoverContentsFont
            CoverContentsFontSizeIndex = CInt(Val(GetAlbumData(Start + 13)))    'CoverContentsFontSize
            CoverContentsFontBoldIndex = CInt(Val(GetAlbumData(Start + 14)))    'CoverContentsFontBold
            CoverContentsAlignIndex = CInt(Val(GetAlbumData(Start + 15)))   'CoverContentsAlignment
            CoverContentsWidthIndex = CInt(Val(GetAlbumData(Start + 16)))   'CoverContentsDrawWidth
            CoverContentsUnderLineIndex = CInt(Val(GetAlbumData(Start + 17)))   'CoverContentsUnderLine
            'FlagCoverPrintOrientation
            FlagCoverPrintOrientation = CInt(Val(GetAlbumData(Start + 18)))

            Return True
        Catch
            Return False
        End Try

    End Function
    Private Function レイアウト設定読み込み(ByRef StartIndex As Integer) As Boolean
        Dim Start As Integer = GetStartIndex(StartIndex, "レイアウト設定")
        Try
            ' Enum.Parse accepts a member name or numeric text (a number with no named member
            ' still parses); other text throws, and the Catch block falls back to
            ' Single_DoublePage.
            LayoutType = CType([Enum].Parse(GetType(LayoutPage), GetAlbumData(Start)), LayoutPage)   'Layout

            Return True
        Catch
            LayoutType = LayoutPage.Single_DoublePage
            Return False
        End Try
    End Function
    Private Function レイアウト情報設定読み込み(ByRef StartIndex As Integer) As Boolean
        Dim i As Integer
        Dim Start As Integer = GetStartIndex(StartIndex, "レイアウト情報設定")
        Try
            ' ReDim without Preserve replaces every page entry before any read, so a failure part
            ' way through leaves fresh entries that are only partly filled. The array has
            ' m_TotalpageNum + 1 entries.
            ReDim tmPageInfo(m_TotalpageNum)
            For i = 0 To m_TotalpageNum
                With tmPageInfo(i)
                    .tmLayoutStyle = CInt(Val(GetAlbumData(Start)))   'Layout
                    .tmSelectedPicSheetNum = CInt(Val(GetAlbumData(Start + 1)))   'Layout
                    .tmFlagSelectedPaper = CInt(Val(GetAlbumData(Start + 2)))   'Layout
                End With
                ' Three values per page: with m_TotalpageNum = 4 there are 5 pages and 15 values,
                ' and the step-by-step flag sits at the section start + 15.
                Start = Start + 3
            Next i

            ' Its own Try block makes a missing or unreadable flag default to True without failing
            ' the whole section.
            Try
                m_FlagStepByStepInput = CBool(GetAlbumData(Start))   'Layout
            Catch
                m_FlagStepByStepInput = True
            End Try

            Return True
        Catch
            Return False
        End Try
    End Function
    Private Function 豆図設定読み込み(ByRef StartIndex As Integer, ByVal FlagAlbumAdd As Boolean, ByVal TotalKosu As Integer) As Boolean
        Dim i As Integer
        Dim Start As Integer = GetStartIndex(StartIndex, "豆図設定")
        Try
            ' When adding to an album the stored maximum is not applied, but its position is still
            ' skipped so the layout stays aligned.
            If FlagAlbumAdd = False Then m_MaxMamezuNum = CInt(Val(GetAlbumData(Start)))
            Start = Start + 1
            For i = 1 To TotalKosu
                MamezuPicArray(i) = ChangeRichTextFormat(GetstrTextFromTwoWay(Start, True))
            Next i
            For i = 1 To TotalKosu
                ' Arrays here are indexed from 1, hence Start + i - 1. With TotalKosu = 3 the
                ' flags are at Start to Start + 2, then Start moves by 3 and the sizes take the
                ' next three positions.
                MamezuShowArray(i) = CBool(GetAlbumData(Start + i - 1))
            Next i
            Start = Start + TotalKosu
            For i = 1 To TotalKosu
                MamezuSizeArray(i) = CType(Val(GetAlbumData(Start + i - 1)), EnumMamezuSize)
            Next i
            Start = Start + TotalKosu
            Return True
        Catch
            Return False
        End Try
    End Function
    Private Function 撮影日設定読み込み(ByRef StartIndex As Integer, ByVal VerName As String) As Boolean
        Dim Start As Integer = GetStartIndex(StartIndex, "撮影日設定")
        Try
            'Val(GetAlbumData(Start)) で数値だけを取り出す
            m_OptPicInfoIndex = CInt(Val(GetAlbumData(Start)))
            Start = Start + 1

            m_OptInsertTargetIndex = CInt(Val(GetAlbumData(Start)))
            Start = Start + 1

            m_SATUEIBIFormatIndex = CInt(Val(GetAlbumData(Start)))
            Start = Start + 1

            m_CheckPrefixIndex = CInt(Val(GetAlbumData(Start)))
            Start = Start + 1
            ' The prefix and the format at Start + 5 are kept as raw text without Val.
            m_strPrefix = GetAlbumData(Start)
            Start = Start + 1

            m_SATUEIBIArrangeIndex = CType(Val(GetAlbumData(Start)), SATUEIBIArrange)
            Start = Start + 1

            m_strFormat = GetAlbumData(Start)
            Start = Start + 1
            m_AlphaBlend = CSng(Val(GetAlbumData(Start)))
            Start = Start + 1

            If VerName >= "ProVer3.00.26" Then
                ' CSng is applied to the raw text without Val, so non-numeric text throws here
                ' instead of becoming 0 as the other numeric reads do. Files older than
                ' "ProVer3.00.26" skip this value and CheckAlphaBlendPercent.
                m_AlphaBlendPercent = CSng(GetAlbumData(Start))
                Start = Start + 1
                CheckAlphaBlendPercent()
            End If

            Return True
        Catch
            ' Defaults are restored for the fields read above, but m_AlphaBlendPercent is not
            ' reset.
            m_OptPicInfoIndex = 0
            m_OptInsertTargetIndex = 0
            m_SATUEIBIFormatIndex = 0
            m_CheckPrefixIndex = 1
            m_strPrefix = "撮影日"
            m_SATUEIBIArrangeIndex = SATUEIBIArrange.MM_LeftDown
            m_strFormat = String.Empty
            m_AlphaBlend = 0
            Return False
        End Try
    End Function
    Private Function ユーザー定義用紙設定読み込み(ByRef StartIndex As Integer) As Boolean
        Dim Start As Integer
        Dim strPrinterDeviceName As String
        Dim strUserPaperPrinterDeviceName As String
        Try
            ' The section is looked up only for user-defined paper; for any other paper kind
            ' nothing is read and the user-paper names are cleared. GetStartIndex sits inside the
            ' Try here, so a failing lookup also returns False.
            If m_FlagPaperSize = ePaperKind.User_Defined Then    'User Setting
                Start = GetStartIndex(StartIndex, "ユーザー定義用紙設定")
                m_UserPaperName = GetAlbumData(Start)
                Start = Start + 1
                mUserTate = CSng(Val(GetAlbumData(Start)))
                Start = Start + 1
                mUserYoko = CSng(Val(GetAlbumData(Start)))
                Start = Start + 1
                strPrinterDeviceName = GetAlbumData(Start)
                Start = Start + 1
                strUserPaperPrinterDeviceName = GetAlbumData(Start)
                Start = Start + 1
                ' Both device names are held in locals and assigned only after all five reads
                ' succeed. A failure leaves the two device names unchanged, although the paper
                ' name and both sizes may already have been replaced.
                PrinterDeviceName = strPrinterDeviceName
                UserPaperPrinterDeviceName = strUserPaperPrinterDeviceName
            Else
                UserPaperPrinterDeviceName = String.Empty
                m_UserPaperName = String.Empty
                m_DefaultUserPaperName = String.Empty
            End If

            Return True
        Catch
            Return False
        End Try
    End Function
    Private Function ページおよびページ番号設定読み込み(ByRef StartIndex As Integer) As Boolean
        'ページおよびページ番号設定
        Dim Start As Integer = GetStartIndex(StartIndex, "ページおよびページ番号設定")
        Try
            m_FlagCommentAlign = CBool(GetAlbumData(Start))
            m_PageNumFormat = GetAlbumData(Start + 1)   'ページ番号フォーマット
            m_PageStartNum = CInt(Val(GetAlbumData(Start + 2)))   'ページ番号開始表示

            Return True
        Catch
            ' Only the format and start number get defaults; m_FlagCommentAlign keeps whatever
            ' value it has when the failure happens.
            m_PageNumFormat = "#"   'ページ番号フォーマット
            m_PageStartNum = 1   'ページ番号開始表示
            Return False
        End Try
    End Function
End Module
