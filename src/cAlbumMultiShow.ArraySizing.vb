' Resizes the cAlbumMultiShow module's per-tab arrays so each has one slot per tab, indices 0 to
' m_AlbumTabNum - 1, while keeping the values already stored. SetAlbumMultiArrays reads
' m_AlbumTabNum as shared module state, so the caller must set the new tab count before calling
' it. Jagged arrays are sized in two steps: first the outer array, then, only for tab indices
' JagStartIndex through JagEndIndex, each inner array to two elements. Multi-dimensional arrays
' grow only along their last dimension, which is the tab index.
Option Strict Off
Option Explicit On


Partial Module cAlbumMultiShow

    ''' <summary>
    ''' Growing m_AlbumTabNum appends slots holding the element type's default value (Nothing for
    ''' reference types), and shrinking it drops the data of the trailing tabs. With m_AlbumTabNum =
    ''' 0 each one-dimensional array becomes empty, with upper bound -1.
    ''' </summary>
    Public Sub SetAlbumMultiArrays(ByVal JagStartIndex As Integer, ByVal JagEndIndex As Integer)

        ' Preserve copies existing elements into the resized array, so the first min(old, new)
        ' slots keep their values; for example, going from 2 to 3 tabs keeps tabs 0 and 1
        ' unchanged and adds tab 2 at its default.
        ReDim Preserve tempAlbumFlagTYArray(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumSelectedTabNum(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumLastPicNum(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumTotalpageNum(m_AlbumTabNum - 1)

        ReDim Preserve tempAlbumFlagPaperSize(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumIndexSize(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumIndexContents(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumIndexFontName(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumIndexFontBold(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumIndexFontSize(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumIndexFontColorIndex(m_AlbumTabNum - 1)

        ReDim Preserve tempAlbumPicArray(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumTitleArray(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumCommentArray(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumHeaderArray(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumFooterArray(m_AlbumTabNum - 1)

        ReDim Preserve tempAlbumRTFCommentArray(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumRTFTitleArray(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumRTFHeaderArray(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumRTFFooterArray(m_AlbumTabNum - 1)

        ReDim Preserve tempAlbumPageInfo(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumMamezuPicArray(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumMamezuShowArray(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumMamezuSizeArray(m_AlbumTabNum - 1)

        ReDim Preserve tempAlbumThumbBitmap(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumPicSizeRates(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumPicAlignH(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumPicAlignV(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumPicInfo(m_AlbumTabNum - 1)
        ' The outer jagged arrays are resized here, before the loop below, because a new tab's
        ' slot exists only after this step; indexing it earlier would throw
        ' IndexOutOfRangeException.
        ReDim Preserve tempAlbumcolYokoTextBox(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumcolTateTextBox(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumcolArrow(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumcolEllipse(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumcolRect(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumcolLine(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumcolBrackets(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumcolCurlyBrace(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumcolLeftBracket(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumcolClipPic(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumcolLineBalloon(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumcolPolygon(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumcolPole(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumcolGroup(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumcolMeasure(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumcolLead(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumcolAddLine(m_AlbumTabNum - 1)


        ' Only tabs JagStartIndex through JagEndIndex get inner arrays, and both bounds must lie
        ' within 0 to m_AlbumTabNum - 1 or the indexing throws. If JagStartIndex is greater than
        ' JagEndIndex the body never runs. Example: m_AlbumTabNum raised from 2 to 3 and a call
        ' with (2, 2) gives slot 2 a two-element inner array, while slots 0 and 1 keep whatever
        ' they held.
        For nNum As Integer = JagStartIndex To JagEndIndex

            ' Upper bound 1 means indices 0 and 1. Preserve on a slot that is still Nothing simply
            ' creates a new array, and on an existing inner array it keeps at most its first two
            ' elements.
            ReDim Preserve tempAlbumcolYokoTextBox(nNum)(1)    '0,1 を渡すので２
            ReDim Preserve tempAlbumcolTateTextBox(nNum)(1)
            ReDim Preserve tempAlbumcolArrow(nNum)(1)
            ReDim Preserve tempAlbumcolEllipse(nNum)(1)
            ReDim Preserve tempAlbumcolRect(nNum)(1)
            ReDim Preserve tempAlbumcolLine(nNum)(1)
            ReDim Preserve tempAlbumcolBrackets(nNum)(1)
            ReDim Preserve tempAlbumcolCurlyBrace(nNum)(1)
            ReDim Preserve tempAlbumcolLeftBracket(nNum)(1)
            ReDim Preserve tempAlbumcolClipPic(nNum)(1)
            ReDim Preserve tempAlbumcolLineBalloon(nNum)(1)
            ReDim Preserve tempAlbumcolPolygon(nNum)(1)
            ReDim Preserve tempAlbumcolPole(nNum)(1)
            ReDim Preserve tempAlbumcolGroup(nNum)(1)
            ReDim Preserve tempAlbumcolMeasure(nNum)(1)
            ReDim Preserve tempAlbumcolLead(nNum)(1)
            ReDim Preserve tempAlbumcolAddLine(nNum)(1)

        Next

        ' Same outer-then-inner order as above, applied to the second family of jagged arrays over
        ' the same JagStartIndex to JagEndIndex range; the outer resize must again come first so
        ' the new slots can be indexed.
        ReDim Preserve tempAlbumYokoTextBoxArray(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumTateTextBoxArray(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumArrowArray(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumEllipseArray(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumRectArray(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumLineArray(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumBracketsArray(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumCurlyBraceArray(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumLeftBracketArray(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumClipPicArray(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumLineBalloonArray(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumPolygonArray(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumPoleArray(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumGroupArray(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumMeasureArray(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumLeadArray(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumAddLineArray(m_AlbumTabNum - 1)

        For nNum As Integer = JagStartIndex To JagEndIndex

            ReDim Preserve tempAlbumYokoTextBoxArray(nNum)(1)    '0,1 を渡すので２
            ReDim Preserve tempAlbumTateTextBoxArray(nNum)(1)
            ReDim Preserve tempAlbumArrowArray(nNum)(1)
            ReDim Preserve tempAlbumEllipseArray(nNum)(1)
            ReDim Preserve tempAlbumRectArray(nNum)(1)
            ReDim Preserve tempAlbumLineArray(nNum)(1)
            ReDim Preserve tempAlbumBracketsArray(nNum)(1)
            ReDim Preserve tempAlbumCurlyBraceArray(nNum)(1)
            ReDim Preserve tempAlbumLeftBracketArray(nNum)(1)
            ReDim Preserve tempAlbumClipPicArray(nNum)(1)
            ReDim Preserve tempAlbumLineBalloonArray(nNum)(1)
            ReDim Preserve tempAlbumPolygonArray(nNum)(1)
            ReDim Preserve tempAlbumPoleArray(nNum)(1)
            ReDim Preserve tempAlbumGroupArray(nNum)(1)
            ReDim Preserve tempAlbumMeasureArray(nNum)(1)
            ReDim Preserve tempAlbumLeadArray(nNum)(1)
            ReDim Preserve tempAlbumAddLineArray(nNum)(1)

        Next

        ' These stay one-dimensional per-tab arrays; like the ones above, each tab index selects
        ' that tab's value.
        ReDim Preserve tempAlbumSelectedPicSheetNum(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumFlagSelectedPaper(m_AlbumTabNum - 1)

        ' For a multi-dimensional array, Preserve may change only the last dimension. The first
        ' upper bound must therefore stay 9, as already allocated, or ArrayTypeMismatchException
        ' is thrown. Each tab owns one column of ten entries, indices 0 to 9.
        ReDim Preserve tempAlbumLmargins(9, m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumRmargins(9, m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumUmargins(9, m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumDmargins(9, m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumNumberInfomations(9, m_AlbumTabNum - 1)

        ReDim Preserve tempAlbumPageNumFormat(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumPageStartNum(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumOptWH(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumFlagKeisenShow(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumFlagYohakuShow(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumTitleShowOneSelect(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumCommentShowMultiSelect(m_AlbumTabNum - 1)
        ' The first dimension's upper bound comes from GetMaxEnumShowSelectOrder on the
        ' EnumShowSelectOrder type and is evaluated on every call. Because Preserve may change
        ' only the last dimension, that value must equal the bound the array already has.
        ReDim Preserve tempAlbumShowSelectOrders(mObjectCommon.GetMaxEnumShowSelectOrder(GetType(mObjectCommon.EnumShowSelectOrder)), m_AlbumTabNum - 1)

        ' These settings arrays follow the same per-tab sizing, so tab n's file extension, number
        ' format and start number all sit at index n.
        ReDim Preserve tempAlbumFileExtention(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumPicNumFormat(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumstrPicNumFormatLeft(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumstrPicNumFormatRight(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumPicStartNum(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumPictureDateFormat(m_AlbumTabNum - 1)

        ReDim Preserve tempAlbumFlagDatePrefix(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumstrDatePrefix(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumFlagTBSelect(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumFlagPosition(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumTBSpace(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumLRSpace(m_AlbumTabNum - 1)

        ReDim Preserve tempAlbumNumFontName(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumNumFontSize(m_AlbumTabNum - 1)

        ReDim Preserve tempAlbumLayoutType(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumFlagStepByStepInput(m_AlbumTabNum - 1)

        ReDim Preserve tempAlbumOptPicInfoIndex(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumOptInsertTargetIndex(m_AlbumTabNum - 1)
        '０：割り込み，１：イメージシート
        ReDim Preserve tempAlbumSATUEIBIFormatIndex(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumCheckPrefixIndex(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumstrPrefix(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumSATUEIBIArrangeIndex(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumstrFormat(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumAlphaBlend(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumSATUEIBIFontNameIndex(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumSATUEIBIFlagFontBold(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumSATUEIBIFontSizeIndex(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumSATUEIBIBackColorIndex(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumSATUEIBIFontColorIndex(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumFlagCommentAlign(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumFlagTCAlternated(m_AlbumTabNum - 1)

        ' Paired maximum counts per tab; both are sized together so that reading one tab's limits
        ' never finds one array shorter than the other.
        ReDim Preserve tempAlbumMaxPicNum(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumMaxMamezuNum(m_AlbumTabNum - 1)

        ' Fixed bounds 3, 5 and 9 give 4 x 6 x 10 = 240 entries per tab. Only the trailing tab
        ' dimension may change under Preserve, so the three leading bounds must match the existing
        ' allocation.
        ReDim Preserve tempAlbumLayoutNames(3, 5, 9, m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumStyles(3, 5, 9, m_AlbumTabNum - 1)

        ReDim Preserve tempAlbumPageNumL(m_AlbumTabNum - 1)

        ReDim Preserve tempAlbumChangeIndex(m_AlbumTabNum - 1)
        ReDim Preserve tempFlagColStyle(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumThumbNailSize(m_AlbumTabNum - 1)

        ' The column width arrays come in title and comment pairs; both members of each pair are
        ' resized together so they stay aligned by tab.
        ReDim Preserve tempCol1TitleWidth(m_AlbumTabNum - 1)
        ReDim Preserve tempCol1CommentWidth(m_AlbumTabNum - 1)

        ReDim Preserve tempCol3TitleWidth(m_AlbumTabNum - 1)
        ReDim Preserve tempCol3CommentWidth(m_AlbumTabNum - 1)

        ReDim Preserve tempCol5TitleWidth(m_AlbumTabNum - 1)
        ReDim Preserve tempCol5CommentWidth(m_AlbumTabNum - 1)

        ReDim Preserve tempColPageLayoutNameWidth(m_AlbumTabNum - 1)

        ReDim Preserve tempFlagDisplayStyle(m_AlbumTabNum - 1)
        ' Arrays with the m_ prefix are sized the same way as the temp arrays, so a tab index
        ' stays aligned across both families.
        ReDim Preserve m_AlbumGroupName(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumTempDataFolderPath(m_AlbumTabNum - 1)
        ReDim Preserve tempPrinterDeviceName(m_AlbumTabNum - 1)
        ReDim Preserve tempUserPaperPrinterDeviceName(m_AlbumTabNum - 1)
        ReDim Preserve tempUserPaperName(m_AlbumTabNum - 1)
        ReDim Preserve tempDefaultUserPaperName(m_AlbumTabNum - 1)
        ReDim Preserve tempUserTate(m_AlbumTabNum - 1)
        ReDim Preserve tempUserYoko(m_AlbumTabNum - 1)
        ReDim Preserve mP(m_AlbumTabNum - 1)
        ReDim Preserve m_SelectedGroupName(m_AlbumTabNum - 1)

        ReDim Preserve m_GroupTabOutPut(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumFlagPicAutoRotation(m_AlbumTabNum - 1)
        ReDim Preserve tempAlbumStartNumKind(m_AlbumTabNum - 1)
        ' This is the last resize. After the method returns, each array resized here has upper
        ' bound m_AlbumTabNum - 1 in its tab dimension, so a tab index that is valid for one of
        ' them is valid for all of them.
        ReDim Preserve tempAlbumFlagReDoUnDoSetted(m_AlbumTabNum - 1)

    End Sub

End Module
