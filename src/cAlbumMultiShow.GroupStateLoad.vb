' Loads the saved settings of one album tab into the module's working fields.
' AlbumMultiShowSetData turns the tab position into a storage index with GetAlbumIndex. It then
' copies scalars, one-dimensional arrays and the tab's column of multi-dimensional tables from the
' tempAlbum stores into the matching working fields. Next it calls SetObject for that index, and
' finally takes the printer and paper names and sizes. m_FlagDraw is True for the whole load and
' is set back to False on both the normal and the failing exit.
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Partial Module cAlbumMultiShow


    ''' <summary>
    ''' A tab position of -1, or m_ThumbNailPrintBusy being set, returns at once without touching
    ''' any state. Otherwise the position is mapped through GetAlbumIndex, and every later read uses
    ''' that storage index rather than the position passed in. Exceptions are swallowed, so fields
    ''' set before a failure hold the new tab's values while the rest keep the values of the
    ''' previously loaded tab.
    ''' </summary>
    Public Sub AlbumMultiShowSetData(ByVal tmpTabIndex As Integer)
        Dim n As Integer
        Dim i As Integer
        Dim j As Integer

        If tmpTabIndex = -1 Then
            Exit Sub
        End If

        If m_ThumbNailPrintBusy Then
            Exit Sub
        End If

        Try
            ' m_FlagDraw stays True while the working fields are being replaced, and both exit
            ' paths set it back to False.
            m_FlagDraw = True
            ' The parameter is reused to hold the storage index; if GetAlbumIndex cannot read mP
            ' it returns 0, and the load then reads storage index 0.
            tmpTabIndex = GetAlbumIndex(tmpTabIndex)

            m_FlagTYArray = tempAlbumFlagTYArray(tmpTabIndex)

            m_SelectedTabNum = tempAlbumSelectedTabNum(tmpTabIndex)
            ' This stored value is provisional: it is replaced by the GetLastPicNum call below,
            ' which runs only after PicArray has been loaded for this tab.
            LastPicNum = tempAlbumLastPicNum(tmpTabIndex)
            m_TotalpageNum = tempAlbumTotalpageNum(tmpTabIndex)
            m_FlagPaperSize = tempAlbumFlagPaperSize(tmpTabIndex)

            ' Each array is copied only when GetUbound reports an upper bound of 0 or more;
            ' otherwise the working array is not reassigned and keeps what the previously loaded
            ' tab left in it. ReDim sizes the working array from the stored one before Array.Copy,
            ' so the copy fits. Array.Copy copies element values, so reference-type elements end
            ' up shared between the store and the working array rather than cloned.
            If GetUbound(tempAlbumPicArray(tmpTabIndex), 0) >= 0 Then
                ReDim PicArray(GetUbound(tempAlbumPicArray(tmpTabIndex), 0))
                Array.Copy(tempAlbumPicArray(tmpTabIndex), PicArray, tempAlbumPicArray(tmpTabIndex).Length)
            End If

            LastPicNum = GetLastPicNum()

            If GetUbound(tempAlbumTitleArray(tmpTabIndex), 0) >= 0 Then
                ReDim TitleArray(GetUbound(tempAlbumTitleArray(tmpTabIndex), 0))
                Array.Copy(tempAlbumTitleArray(tmpTabIndex), TitleArray, tempAlbumTitleArray(tmpTabIndex).Length)
            End If

            If GetUbound(tempAlbumCommentArray(tmpTabIndex), 0) >= 0 Then
                ReDim CommentArray(GetUbound(tempAlbumCommentArray(tmpTabIndex), 0))
                Array.Copy(tempAlbumCommentArray(tmpTabIndex), CommentArray, tempAlbumCommentArray(tmpTabIndex).Length)
            End If

            If GetUbound(tempAlbumHeaderArray(tmpTabIndex), 0) >= 0 Then
                ReDim HeaderArray(GetUbound(tempAlbumHeaderArray(tmpTabIndex), 0))
                Array.Copy(tempAlbumHeaderArray(tmpTabIndex), HeaderArray, tempAlbumHeaderArray(tmpTabIndex).Length)
            End If

            If GetUbound(tempAlbumFooterArray(tmpTabIndex), 0) >= 0 Then
                ReDim FooterArray(GetUbound(tempAlbumFooterArray(tmpTabIndex), 0))
                Array.Copy(tempAlbumFooterArray(tmpTabIndex), FooterArray, tempAlbumFooterArray(tmpTabIndex).Length)
            End If

            If GetUbound(tempAlbumRTFCommentArray(tmpTabIndex), 0) >= 0 Then
                ReDim RTFCommentArray(GetUbound(tempAlbumRTFCommentArray(tmpTabIndex), 0))
                Array.Copy(tempAlbumRTFCommentArray(tmpTabIndex), RTFCommentArray, tempAlbumRTFCommentArray(tmpTabIndex).Length)
            End If

            If GetUbound(tempAlbumRTFTitleArray(tmpTabIndex), 0) >= 0 Then
                ReDim RTFTitleArray(GetUbound(tempAlbumRTFTitleArray(tmpTabIndex), 0))
                Array.Copy(tempAlbumRTFTitleArray(tmpTabIndex), RTFTitleArray, tempAlbumRTFTitleArray(tmpTabIndex).Length)
            End If

            If GetUbound(tempAlbumRTFHeaderArray(tmpTabIndex), 0) >= 0 Then
                ReDim RTFHeaderArray(GetUbound(tempAlbumRTFHeaderArray(tmpTabIndex), 0))
                Array.Copy(tempAlbumRTFHeaderArray(tmpTabIndex), RTFHeaderArray, tempAlbumRTFHeaderArray(tmpTabIndex).Length)
            End If

            If GetUbound(tempAlbumRTFFooterArray(tmpTabIndex), 0) >= 0 Then
                ReDim RTFFooterArray(GetUbound(tempAlbumRTFFooterArray(tmpTabIndex), 0))
                Array.Copy(tempAlbumRTFFooterArray(tmpTabIndex), RTFFooterArray, tempAlbumRTFFooterArray(tmpTabIndex).Length)
            End If

            If GetUbound(tempAlbumPageInfo(tmpTabIndex), 0) >= 0 Then
                ReDim tmPageInfo(GetUbound(tempAlbumPageInfo(tmpTabIndex), 0))
                Array.Copy(tempAlbumPageInfo(tmpTabIndex), tmPageInfo, tempAlbumPageInfo(tmpTabIndex).Length)
            End If

            If GetUbound(tempAlbumMamezuPicArray(tmpTabIndex), 0) >= 0 Then
                ReDim MamezuPicArray(GetUbound(tempAlbumMamezuPicArray(tmpTabIndex), 0))
                Array.Copy(tempAlbumMamezuPicArray(tmpTabIndex), MamezuPicArray, tempAlbumMamezuPicArray(tmpTabIndex).Length)
            End If

            If GetUbound(tempAlbumMamezuShowArray(tmpTabIndex), 0) >= 0 Then
                ReDim MamezuShowArray(GetUbound(tempAlbumMamezuShowArray(tmpTabIndex), 0))
                Array.Copy(tempAlbumMamezuShowArray(tmpTabIndex), MamezuShowArray, tempAlbumMamezuShowArray(tmpTabIndex).Length)
            End If

            If GetUbound(tempAlbumMamezuSizeArray(tmpTabIndex), 0) >= 0 Then
                ReDim MamezuSizeArray(GetUbound(tempAlbumMamezuSizeArray(tmpTabIndex), 0))
                Array.Copy(tempAlbumMamezuSizeArray(tmpTabIndex), MamezuSizeArray, tempAlbumMamezuSizeArray(tmpTabIndex).Length)
            End If

            m_SelectedPicSheetNum = tempAlbumSelectedPicSheetNum(tmpTabIndex)
            m_FlagSelectedPaper = tempAlbumFlagSelectedPaper(tmpTabIndex)

            ' The four margin loops and the number-information loop are bounded by the working
            ' arrays and read one column, tmpTabIndex, of two-dimensional stores. The stores
            ' therefore need at least as many rows as the working arrays have elements.
            For i = 0 To GetUbound(Lmargin, 0)
                Lmargin(i) = tempAlbumLmargins(i, tmpTabIndex)
            Next i
            For i = 0 To GetUbound(Rmargin, 0)
                Rmargin(i) = tempAlbumRmargins(i, tmpTabIndex)
            Next i
            For i = 0 To GetUbound(Umargin, 0)
                Umargin(i) = tempAlbumUmargins(i, tmpTabIndex)
            Next i
            For i = 0 To GetUbound(Dmargin, 0)
                Dmargin(i) = tempAlbumDmargins(i, tmpTabIndex)
            Next i
            For i = 0 To GetUbound(tmNumberInfomation, 0)
                tmNumberInfomation(i) = tempAlbumNumberInfomations(i, tmpTabIndex)
            Next i
            m_PageNumFormat = tempAlbumPageNumFormat(tmpTabIndex)

            m_PageStartNum = tempAlbumPageStartNum(tmpTabIndex)
            OptWH = tempAlbumOptWH(tmpTabIndex)
            m_FlagKeisenShow = tempAlbumFlagKeisenShow(tmpTabIndex)
            ' m_FlagCommentKeisenDraw is not read from any store; it always takes the value of
            ' m_FlagKeisenShow just loaded.
            m_FlagCommentKeisenDraw = m_FlagKeisenShow
            m_FlagYohakuShow = tempAlbumFlagYohakuShow(tmpTabIndex)

            m_TitleShowOneSelect = tempAlbumTitleShowOneSelect(tmpTabIndex)
            m_CommentShowMultiSelect = tempAlbumCommentShowMultiSelect(tmpTabIndex)
            ' Unlike the margin loops, this loop is bounded by the store's first dimension, so
            ' m_ShowSelectOrder must have at least that many elements.
            For i = 0 To GetUbound(tempAlbumShowSelectOrders, 0)
                m_ShowSelectOrder(i) = tempAlbumShowSelectOrders(i, tmpTabIndex)
            Next i
            m_FileExtention = tempAlbumFileExtention(tmpTabIndex)

            m_PicNumFormat = tempAlbumPicNumFormat(tmpTabIndex)
            m_strPicNumFormatLeft = tempAlbumstrPicNumFormatLeft(tmpTabIndex)
            m_strPicNumFormatRight = tempAlbumstrPicNumFormatRight(tmpTabIndex)
            m_PicStartNum = tempAlbumPicStartNum(tmpTabIndex)
            m_PictureDateFormat = tempAlbumPictureDateFormat(tmpTabIndex)
            m_FlagDatePrefix = tempAlbumFlagDatePrefix(tmpTabIndex)
            m_strDatePrefix = tempAlbumstrDatePrefix(tmpTabIndex)

            m_FlagTBSelect = tempAlbumFlagTBSelect(tmpTabIndex)
            m_FlagPosition = tempAlbumFlagPosition(tmpTabIndex)
            m_TBSpace = tempAlbumTBSpace(tmpTabIndex)
            m_LRSpace = tempAlbumLRSpace(tmpTabIndex)

            m_NumFontName = tempAlbumNumFontName(tmpTabIndex)
            m_NumFontSize = tempAlbumNumFontSize(tmpTabIndex)
            LayoutType = tempAlbumLayoutType(tmpTabIndex)

            m_FlagStepByStepInput = tempAlbumFlagStepByStepInput(tmpTabIndex)
            m_OptPicInfoIndex = tempAlbumOptPicInfoIndex(tmpTabIndex)
            m_OptInsertTargetIndex = tempAlbumOptInsertTargetIndex(tmpTabIndex)
            m_SATUEIBIFormatIndex = tempAlbumSATUEIBIFormatIndex(tmpTabIndex)
            m_CheckPrefixIndex = tempAlbumCheckPrefixIndex(tmpTabIndex)
            m_strPrefix = tempAlbumstrPrefix(tmpTabIndex)
            m_SATUEIBIArrangeIndex = tempAlbumSATUEIBIArrangeIndex(tmpTabIndex)
            m_strFormat = tempAlbumstrFormat(tmpTabIndex)
            m_AlphaBlend = tempAlbumAlphaBlend(tmpTabIndex)
            m_SATUEIBIFontNameIndex = tempAlbumSATUEIBIFontNameIndex(tmpTabIndex)
            m_SATUEIBIFlagFontBold = tempAlbumSATUEIBIFlagFontBold(tmpTabIndex)
            m_SATUEIBIFontSizeIndex = tempAlbumSATUEIBIFontSizeIndex(tmpTabIndex)
            m_SATUEIBIBackColorIndex = tempAlbumSATUEIBIBackColorIndex(tmpTabIndex)
            m_SATUEIBIFontColorIndex = tempAlbumSATUEIBIFontColorIndex(tmpTabIndex)
            m_FlagCommentAlign = tempAlbumFlagCommentAlign(tmpTabIndex)
            m_FlagTCAlternated = tempAlbumFlagTCAlternated(tmpTabIndex)
            m_MaxPicNum = tempAlbumMaxPicNum(tmpTabIndex)
            m_MaxMamezuNum = tempAlbumMaxMamezuNum(tmpTabIndex)

            If GetUbound(tempAlbumThumbBitmap(tmpTabIndex), 0) >= 0 Then
                ReDim m_AlbumThumbBitmap(GetUbound(tempAlbumThumbBitmap(tmpTabIndex), 0))
                Array.Copy(tempAlbumThumbBitmap(tmpTabIndex), m_AlbumThumbBitmap, tempAlbumThumbBitmap(tmpTabIndex).Length)
            End If

            If GetUbound(tempAlbumPicSizeRates(tmpTabIndex), 0) >= 0 Then
                ReDim m_PicSizeRates(GetUbound(tempAlbumPicSizeRates(tmpTabIndex), 0))
                Array.Copy(tempAlbumPicSizeRates(tmpTabIndex), m_PicSizeRates, tempAlbumPicSizeRates(tmpTabIndex).Length)
            End If

            If GetUbound(tempAlbumPicAlignH(tmpTabIndex), 0) >= 0 Then
                ReDim m_PicAlignH(GetUbound(tempAlbumPicAlignH(tmpTabIndex), 0))
                Array.Copy(tempAlbumPicAlignH(tmpTabIndex), m_PicAlignH, tempAlbumPicAlignH(tmpTabIndex).Length)
            End If

            If GetUbound(tempAlbumPicAlignV(tmpTabIndex), 0) >= 0 Then
                ReDim m_PicAlignV(GetUbound(tempAlbumPicAlignV(tmpTabIndex), 0))
                Array.Copy(tempAlbumPicAlignV(tmpTabIndex), m_PicAlignV, tempAlbumPicAlignV(tmpTabIndex).Length)
            End If

            If GetUbound(tempAlbumPicInfo(tmpTabIndex), 0) >= 0 Then
                ReDim m_AlbumPicInfo(GetUbound(tempAlbumPicInfo(tmpTabIndex), 0))
                Array.Copy(tempAlbumPicInfo(tmpTabIndex), m_AlbumPicInfo, tempAlbumPicInfo(tmpTabIndex).Length)
            End If

            '---Index用----------------------------------------------
            m_IndexSize = tempAlbumIndexSize(tmpTabIndex)
            m_IndexContents = tempAlbumIndexContents(tmpTabIndex)
            m_IndexFontName = tempAlbumIndexFontName(tmpTabIndex)
            m_IndexFontBold = tempAlbumIndexFontBold(tmpTabIndex)
            m_IndexFontSize = tempAlbumIndexFontSize(tmpTabIndex)
            m_IndexFontColorIndex = tempAlbumIndexFontColorIndex(tmpTabIndex)

            ' Copies a fixed 4 by 6 by 10 block of layout names and styles for this tab; because
            ' the bounds are fixed here, both the working and the stored tables must have at least
            ' these extents.
            For i = 0 To 3
                For j = 0 To 5
                    For n = 0 To 9
                        tmLayoutName(i, j, n) = tempAlbumLayoutNames(i, j, n, tmpTabIndex)
                        tmStyle(i, j, n) = tempAlbumStyles(i, j, n, tmpTabIndex)
                    Next n
                Next j
            Next i

            m_PageNumL = tempAlbumPageNumL(tmpTabIndex)
            m_FlagColStyle = tempFlagColStyle(tmpTabIndex)
            m_AlbumThumbNailSize = tempAlbumThumbNailSize(tmpTabIndex)
            m_Col1TitleWidth = tempCol1TitleWidth(tmpTabIndex)
            m_Col1CommentWidth = tempCol1CommentWidth(tmpTabIndex)
            m_Col3TitleWidth = tempCol3TitleWidth(tmpTabIndex)
            m_Col3CommentWidth = tempCol3CommentWidth(tmpTabIndex)
            m_Col5TitleWidth = tempCol5TitleWidth(tmpTabIndex)
            m_Col5CommentWidth = tempCol5CommentWidth(tmpTabIndex)
            m_ColPageLayoutNameWidth = tempColPageLayoutNameWidth(tmpTabIndex)
            m_FlagDisplayStyle = tempFlagDisplayStyle(tmpTabIndex)
            m_FlagPicAutoRotation = tempAlbumFlagPicAutoRotation(tmpTabIndex)

            m_StartNumKind = tempAlbumStartNumKind(tmpTabIndex)

            ' SetObject receives the storage index after the page, layout and index settings above
            ' have been loaded, and before the printer and paper fields below are loaded.
            SetObject(tmpTabIndex)

            PrinterDeviceName = tempPrinterDeviceName(tmpTabIndex)
            UserPaperPrinterDeviceName = tempUserPaperPrinterDeviceName(tmpTabIndex)
            m_UserPaperName = tempUserPaperName(tmpTabIndex)
            m_DefaultUserPaperName = tempDefaultUserPaperName(tmpTabIndex)
            mUserTate = tempUserTate(tmpTabIndex)
            mUserYoko = tempUserYoko(tmpTabIndex)

            ' The resize setting does not come from the tab store. When panorama setting is off
            ' and the user choice is MM_Auto, the automatic resize setting is copied into
            ' PicResizeSetting; in every other case PicResizeSetting is left as it was.
            If Not m_AlbumResizeSetting.FlagPanoramaSetting Then
                If m_AlbumResizeAuto_UserSetting = EnumAlbumResizeMethod.MM_Auto Then
                    m_AlbumResizeSetting.PicResizeSetting = m_AlbumResizeAutoSetting
                End If
            End If
            m_FlagReDoUnDoSetted = tempAlbumFlagReDoUnDoSetted(tmpTabIndex)

            m_FlagDraw = False
        Catch ex As Exception
            ' Only m_FlagDraw is reset on failure; nothing already copied is rolled back and no
            ' message is shown.
            m_FlagDraw = False
        End Try
    End Sub

End Module
