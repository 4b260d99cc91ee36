' Keeps one saved copy of the album editor's live settings per tab, in parallel arrays that all
' share a single tab slot index. AlbumMultiShowRestoreData reads the module's live values (page
' lists, texts, margins, numbering, fonts, layouts, printer and paper) and writes them into the
' slot that GetAlbumIndex maps the tab number to. It then passes the same slot to RestoreObject,
' which snapshots the drawing objects. Variable-length lists go into jagged arrays. Fixed-size
' groups go into 2-D or 4-D arrays with the slot as the last index. The outer dimension of every
' temp array must already cover that slot before the call, because nothing here allocates it.
Partial Module cAlbumMultiShow
    Public tempAlbumFlagTYArray() As Boolean
    Public tempAlbumSelectedTabNum() As Integer
    Public tempAlbumLastPicNum() As Integer
    Public tempAlbumTotalpageNum() As Integer
    Public tempAlbumFlagPaperSize() As Integer
    ''' <summary>
    ''' Jagged arrays: the outer index is the tab slot, and each inner array is a separate copy of
    ''' one live list, so different slots can hold lists of different lengths.
    ''' </summary>
    Public tempAlbumPicArray()() As String
    Public tempAlbumTitleArray()() As String
    Public tempAlbumCommentArray()() As String
    Public tempAlbumHeaderArray()() As String
    Public tempAlbumFooterArray()() As String
    Public tempAlbumRTFCommentArray()() As String
    Public tempAlbumRTFTitleArray()() As String
    Public tempAlbumRTFHeaderArray()() As String
    Public tempAlbumRTFFooterArray()() As String
    ''' <summary>
    ''' Filled with Array.Copy into a fresh buffer sized to the live tmPageInfo, in the same way as
    ''' the string lists above it.
    ''' </summary>
    Public tempAlbumPageInfo()() As cPublicVar.PageInfo
    Public tempAlbumPicInfo()() As cPublicVar.AlbumPicInfo
    Public tempAlbumIndexSize() As cPublicVar.EnumIndexSize
    Public tempAlbumIndexContents() As cPublicVar.EnumIndexContents
    Public tempAlbumIndexFontName() As Integer
    Public tempAlbumIndexFontBold() As Boolean
    Public tempAlbumIndexFontSize() As Integer
    Public tempAlbumIndexFontColorIndex() As Integer
    Public tempAlbumMamezuPicArray()() As String
    Public tempAlbumMamezuShowArray()() As Boolean
    Public tempAlbumMamezuSizeArray()() As cPublicVar.EnumMamezuSize
    Public tempAlbumSelectedPicSheetNum() As Integer
    Public tempAlbumFlagSelectedPaper() As Integer
    ''' <summary>
    ''' Two-dimensional: the first index is the position in the live margin array and the second is
    ''' the tab slot, so the first dimension must be at least as long as the live Lmargin, Rmargin,
    ''' Umargin and Dmargin arrays.
    ''' </summary>
    Public tempAlbumLmargins(,) As Integer
    Public tempAlbumRmargins(,) As Integer
    Public tempAlbumUmargins(,) As Integer
    Public tempAlbumDmargins(,) As Integer
    Public tempAlbumNumberInfomations(,) As cPublicVar.NumberInformation
    Public tempAlbumPageNumFormat() As String
    Public tempAlbumPageStartNum() As Integer
    Public tempAlbumOptWH() As Boolean
    Public tempAlbumFlagKeisenShow() As Boolean
    Public tempAlbumFlagYohakuShow() As Boolean
    Public tempAlbumTitleShowOneSelect() As mObjectCommon.EnumShowSelect
    Public tempAlbumCommentShowMultiSelect() As Integer
    ''' <summary>
    ''' Its first dimension also sets how many entries the save loop reads from m_ShowSelectOrder.
    ''' </summary>
    Public tempAlbumShowSelectOrders(,) As mObjectCommon.EnumShowSelectOrder
    Public tempAlbumFileExtention() As Integer
    Public tempAlbumPicNumFormat() As Integer
    Public tempAlbumstrPicNumFormatLeft() As String
    Public tempAlbumstrPicNumFormatRight() As String
    Public tempAlbumPicStartNum() As Integer
    Public tempAlbumPictureDateFormat() As Integer
    Public tempAlbumFlagDatePrefix() As Boolean
    Public tempAlbumstrDatePrefix() As String
    Public tempAlbumFlagTBSelect() As Boolean
    Public tempAlbumFlagPosition() As Integer
    Public tempAlbumTBSpace() As Integer
    Public tempAlbumLRSpace() As Integer
    Public tempAlbumNumFontName() As Integer
    Public tempAlbumNumFontSize() As Integer
    Public tempAlbumLayoutType() As cPublicVar.LayoutPage
    Public tempAlbumFlagStepByStepInput() As Boolean
    Public tempAlbumOptPicInfoIndex() As Integer
    Public tempAlbumOptInsertTargetIndex() As Integer
    Public tempAlbumSATUEIBIFormatIndex() As Integer
    Public tempAlbumCheckPrefixIndex() As Integer
    Public tempAlbumstrPrefix() As String
    Public tempAlbumSATUEIBIArrangeIndex() As Integer
    Public tempAlbumstrFormat() As String
    Public tempAlbumAlphaBlend() As Single
    Public tempAlbumSATUEIBIFontNameIndex() As Integer
    Public tempAlbumSATUEIBIFlagFontBold() As Boolean
    Public tempAlbumSATUEIBIFontSizeIndex() As Integer
    Public tempAlbumSATUEIBIBackColorIndex() As Integer
    Public tempAlbumSATUEIBIFontColorIndex() As Integer
    Public tempAlbumFlagCommentAlign() As Boolean
    Public tempAlbumFlagTCAlternated() As Boolean
    Public tempAlbumMaxPicNum() As Integer
    Public tempAlbumMaxMamezuNum() As Integer
    Public tempAlbumThumbBitmap()() As cPublicVar.AlbumThumbBitmap
    Public tempAlbumPicSizeRates()() As cPublicVar.EnumPicSizeRate
    Public tempAlbumPicAlignH()() As mObjectCommon.nAlignH
    Public tempAlbumPicAlignV()() As mObjectCommon.nAlignV
    ''' <summary>
    ''' Four-dimensional with the slot last; the save loop fills indices 0–3, 0–5 and 0–9 of the
    ''' first three dimensions for every slot.
    ''' </summary>
    Public tempAlbumLayoutNames(,,,) As String
    Public tempAlbumStyles(,,,) As cPublicVar.StyleInfo
    Public tempAlbumPageNumL() As Integer
    Public tempFlagColStyle() As cPublicVar.EnumColStyle
    Public tempAlbumThumbNailSize() As cPublicVar.EnumAlbumThumbNailSize
    Public tempCol1TitleWidth() As Integer
    Public tempCol1CommentWidth() As Integer
    Public tempCol3TitleWidth() As Integer
    Public tempCol3CommentWidth() As Integer
    Public tempCol5TitleWidth() As Integer
    Public tempCol5CommentWidth() As Integer
    Public tempColPageLayoutNameWidth() As Integer
    Public tempFlagDisplayStyle() As cPublicVar.EnumDisplayStyle
    Public tempPrinterDeviceName() As String
    Public tempUserPaperPrinterDeviceName() As String
    Public tempUserPaperName() As String
    Public tempDefaultUserPaperName() As String
    Public tempUserTate() As Single
    Public tempUserYoko() As Single
    Public tempAlbumFlagPicAutoRotation() As Boolean
    Public tempAlbumStartNumKind() As mObjectCommon.EnumStartNumKind
    Public tempAlbumFlagReDoUnDoSetted() As Boolean

    ''' <summary>
    ''' Despite its name, this copies in one direction only: it reads each live value and writes it
    ''' into the temp arrays at the tab's slot, then calls RestoreObject for the drawing objects.
    ''' Nothing is saved for -1 or while m_ThumbNailPrintBusy is True, so in those cases the slot
    ''' keeps its older contents. No error handler is set here, so an out-of-range slot raises to
    ''' the caller.
    ''' </summary>
    Public Sub AlbumMultiShowRestoreData(ByVal tmpTabIndex As Integer)
        ' -1 is tested before the GetAlbumIndex conversion, so it is a value of the caller's tab
        ' number, not of the slot index.
        If tmpTabIndex = -1 Then Exit Sub

        Dim a As Integer
        Dim b As Integer
        Dim c As Integer
        Dim strTmp() As String
        Dim pageInfoTmp() As cPublicVar.PageInfo
        Dim blnTmp() As Boolean
        Dim mamezuSizeTmp() As cPublicVar.EnumMamezuSize

        If m_ThumbNailPrintBusy = True Then Exit Sub

        ' From here on tmpTabIndex is the slot returned by GetAlbumIndex. That converted value is
        ' also what RestoreObject receives at the end, so the settings snapshot and the object
        ' snapshot land in the same slot.
        tmpTabIndex = GetAlbumIndex(tmpTabIndex)

        '各種データ
        tempAlbumFlagTYArray(tmpTabIndex) = m_FlagTYArray                                           '縦長・横長タブで選択されているモノクロ・カラーのページの向きの情報
        tempAlbumSelectedTabNum(tmpTabIndex) = m_SelectedTabNum                                     '表示されているTab番号
        tempAlbumLastPicNum(tmpTabIndex) = LastPicNum                                               '最後に使用した写真スペースの番号
        tempAlbumTotalpageNum(tmpTabIndex) = m_TotalpageNum                                         'タブ内の総ページ数
        tempAlbumFlagPaperSize(tmpTabIndex) = m_FlagPaperSize                                       '用紙の大きさ番号
        ' Each list is copied only when GetUbound reports at least one element. When the live list
        ' is empty, the slot is not touched and keeps whatever list was saved there before. The
        ' new buffer has the same upper bound as the source, so copying the source's Length fills
        ' it exactly: 5 elements give upper bound 4, a 5-element target and a 5-element copy.
        If GetUbound(PicArray, 0) >= 0 Then                                                   'Thumb 貼付ファイル名
            ' ReDim without Preserve makes a new array each time. Reusing strTmp for the next list
            ' therefore does not share storage with the slot assigned here. Later edits to
            ' PicArray do not change the saved list.
            ReDim strTmp(GetUbound(PicArray, 0))
            tempAlbumPicArray(tmpTabIndex) = strTmp
            Array.Copy(PicArray, tempAlbumPicArray(tmpTabIndex), PicArray.Length)
        End If
        If GetUbound(TitleArray, 0) >= 0 Then                                                 'Thumb タイトル文字列
            ReDim strTmp(GetUbound(TitleArray, 0))
            tempAlbumTitleArray(tmpTabIndex) = strTmp
            Array.Copy(TitleArray, tempAlbumTitleArray(tmpTabIndex), TitleArray.Length)
        End If
        If GetUbound(CommentArray, 0) >= 0 Then                                               'コメント文字列
            ReDim strTmp(GetUbound(CommentArray, 0))
            tempAlbumCommentArray(tmpTabIndex) = strTmp
            Array.Copy(CommentArray, tempAlbumCommentArray(tmpTabIndex), CommentArray.Length)
        End If
        If GetUbound(HeaderArray, 0) >= 0 Then                                               'ヘッダ文字列
            ReDim strTmp(GetUbound(HeaderArray, 0))
            tempAlbumHeaderArray(tmpTabIndex) = strTmp
            Array.Copy(HeaderArray, tempAlbumHeaderArray(tmpTabIndex), HeaderArray.Length)
        End If
        If GetUbound(FooterArray, 0) >= 0 Then                                               'フッタ文字列
            ReDim strTmp(GetUbound(FooterArray, 0))
            tempAlbumFooterArray(tmpTabIndex) = strTmp
            Array.Copy(FooterArray, tempAlbumFooterArray(tmpTabIndex), FooterArray.Length)
        End If
        If GetUbound(RTFCommentArray, 0) >= 0 Then                                            'Thumb RTFコメント文字列
            ReDim strTmp(GetUbound(RTFCommentArray, 0))
            tempAlbumRTFCommentArray(tmpTabIndex) = strTmp
            Array.Copy(RTFCommentArray, tempAlbumRTFCommentArray(tmpTabIndex), RTFCommentArray.Length)
        End If
        If GetUbound(RTFTitleArray, 0) >= 0 Then                                              'Thumb RTFタイトル文字列
            ReDim strTmp(GetUbound(RTFTitleArray, 0))
            tempAlbumRTFTitleArray(tmpTabIndex) = strTmp
            Array.Copy(RTFTitleArray, tempAlbumRTFTitleArray(tmpTabIndex), RTFTitleArray.Length)
        End If
        If GetUbound(RTFHeaderArray, 0) >= 0 Then                                               'RTFヘッダ文字列
            ReDim strTmp(GetUbound(RTFHeaderArray, 0))
            tempAlbumRTFHeaderArray(tmpTabIndex) = strTmp
            Array.Copy(RTFHeaderArray, tempAlbumRTFHeaderArray(tmpTabIndex), RTFHeaderArray.Length)
        End If
        If GetUbound(RTFFooterArray, 0) >= 0 Then                                               'RTFフッタ文字列
            ReDim strTmp(GetUbound(RTFFooterArray, 0))
            tempAlbumRTFFooterArray(tmpTabIndex) = strTmp
            Array.Copy(RTFFooterArray, tempAlbumRTFFooterArray(tmpTabIndex), RTFFooterArray.Length)
        End If
        ' Page info needs its own buffer of PageInfo elements, because Array.Copy cannot put these
        ' values into the String buffer used for the text lists.
        If GetUbound(tmPageInfo, 0) >= 0 Then                                                 'ページ情報
            ReDim pageInfoTmp(GetUbound(tmPageInfo, 0))
            tempAlbumPageInfo(tmpTabIndex) = pageInfoTmp
            Array.Copy(tmPageInfo, tempAlbumPageInfo(tmpTabIndex), tmPageInfo.Length)
        End If
        If GetUbound(MamezuPicArray, 0) >= 0 Then                                            'Thumb まめちしきファイル名
            ReDim strTmp(GetUbound(MamezuPicArray, 0))
            tempAlbumMamezuPicArray(tmpTabIndex) = strTmp
            Array.Copy(MamezuPicArray, tempAlbumMamezuPicArray(tmpTabIndex), MamezuPicArray.Length)
        End If
        If GetUbound(MamezuShowArray, 0) >= 0 Then                                            'Thumb まめちしきを表示するか、否か
            ' Boolean and enum lists likewise need buffers of their own element type. blnTmp and
            ' mamezuSizeTmp do for these lists what strTmp does for the string lists.
            ReDim blnTmp(GetUbound(MamezuShowArray, 0))
            tempAlbumMamezuShowArray(tmpTabIndex) = blnTmp
            Array.Copy(MamezuShowArray, tempAlbumMamezuShowArray(tmpTabIndex), MamezuShowArray.Length)
        End If
        If GetUbound(MamezuSizeArray, 0) >= 0 Then                                            'Thumb まめちしきの大きさ
            ReDim mamezuSizeTmp(GetUbound(MamezuSizeArray, 0))
            tempAlbumMamezuSizeArray(tmpTabIndex) = mamezuSizeTmp
            Array.Copy(MamezuSizeArray, tempAlbumMamezuSizeArray(tmpTabIndex), MamezuSizeArray.Length)
        End If

        tempAlbumSelectedPicSheetNum(tmpTabIndex) = m_SelectedPicSheetNum                     '選択されているThumbナンバー
        tempAlbumFlagSelectedPaper(tmpTabIndex) = m_FlagSelectedPaper                         '用紙選択フラグナンバー

        'マージン関連
        For a = 0 To GetUbound(Lmargin, 0)
            ' The loop runs over the live array's bounds. A live Lmargin with upper bound 3 writes
            ' tempAlbumLmargins(0 To 3, slot), and any further rows in that slot's column keep
            ' their earlier values.
            tempAlbumLmargins(a, tmpTabIndex) = Lmargin(a)
        Next
        For a = 0 To GetUbound(Rmargin, 0)
            tempAlbumRmargins(a, tmpTabIndex) = Rmargin(a)
        Next
        For a = 0 To GetUbound(Umargin, 0)
            tempAlbumUmargins(a, tmpTabIndex) = Umargin(a)
        Next
        For a = 0 To GetUbound(Dmargin, 0)
            tempAlbumDmargins(a, tmpTabIndex) = Dmargin(a)
        Next

        'ページ番号関連
        For a = 0 To GetUbound(tmNumberInfomation, 0)
            ' Numbering entries go into column tmpTabIndex, entry by entry, and follow the same
            ' length rule as the margins.
            tempAlbumNumberInfomations(a, tmpTabIndex) = tmNumberInfomation(a)
        Next
        tempAlbumPageNumFormat(tmpTabIndex) = m_PageNumFormat                                   'ページ番号の書式
        tempAlbumPageStartNum(tmpTabIndex) = m_PageStartNum                                     'ページ番号の開始番号
        tempAlbumOptWH(tmpTabIndex) = OptWH                                                     '写真の縦・横・アスペクト拡大削除
        tempAlbumFlagKeisenShow(tmpTabIndex) = m_FlagKeisenShow                                 '罫線を表示するか否か
        tempAlbumFlagYohakuShow(tmpTabIndex) = m_FlagYohakuShow                                 '余白を表示するか否か

        tempAlbumTitleShowOneSelect(tmpTabIndex) = m_TitleShowOneSelect                  'タイトルの表示(あり・なし等)
        tempAlbumCommentShowMultiSelect(tmpTabIndex) = m_CommentShowMultiSelect          'コメントの表示(あり・なし等)
        For a = 0 To GetUbound(tempAlbumShowSelectOrders, 0)
            ' This loop is bounded by the saved array's first dimension, not by m_ShowSelectOrder,
            ' so the live array must have at least that many entries.
            tempAlbumShowSelectOrders(a, tmpTabIndex) = m_ShowSelectOrder(a)
        Next

        tempAlbumFileExtention(tmpTabIndex) = m_FileExtention                                       'Thumbの拡張子
        tempAlbumPicNumFormat(tmpTabIndex) = m_PicNumFormat                                         'Thumbナンバーの表示形式Idx
        tempAlbumstrPicNumFormatLeft(tmpTabIndex) = m_strPicNumFormatLeft                           '左側文字列
        tempAlbumstrPicNumFormatRight(tmpTabIndex) = m_strPicNumFormatRight                         '右側文字列
        tempAlbumPicStartNum(tmpTabIndex) = m_PicStartNum                                           '開始番号
        tempAlbumPictureDateFormat(tmpTabIndex) = m_PictureDateFormat                               '日付形式Idx
        tempAlbumFlagDatePrefix(tmpTabIndex) = m_FlagDatePrefix                                     '日付形式
        tempAlbumstrDatePrefix(tmpTabIndex) = m_strDatePrefix                                       '日付文字列
        tempAlbumFlagTBSelect(tmpTabIndex) = m_FlagTBSelect                                         '天地寄せチェック
        tempAlbumFlagPosition(tmpTabIndex) = m_FlagPosition                                         '上寄せ、中央寄せ、下寄せ
        ' If m_TBSpace holds a fraction, CInt rounds to the nearest whole number and sends halves
        ' to the even neighbour. A spacing of 2.5 is saved as 2 and 3.5 as 4, so the fraction is
        ' lost in the saved copy.
        tempAlbumTBSpace(tmpTabIndex) = CInt(m_TBSpace)                                             'Thumb間の間隔
        tempAlbumLRSpace(tmpTabIndex) = m_LRSpace                                                   'Thumb間の間隔
        tempAlbumNumFontName(tmpTabIndex) = m_NumFontName                                           '貼付番号フォント名
        tempAlbumNumFontSize(tmpTabIndex) = m_NumFontSize                                           '貼付番号　フォントサイズ
        tempAlbumLayoutType(tmpTabIndex) = LayoutType                                               'レイアウトの種類

        tempAlbumFlagStepByStepInput(tmpTabIndex) = m_FlagStepByStepInput                           '追加入力ステップバイステップで入力するかどうか
        tempAlbumOptPicInfoIndex(tmpTabIndex) = m_OptPicInfoIndex                                    '上段中段下段・左段中段右段、行段の選択肢
        tempAlbumOptInsertTargetIndex(tmpTabIndex) = m_OptInsertTargetIndex                          '下段に追加・挿入 の選択肢
        tempAlbumSATUEIBIFormatIndex(tmpTabIndex) = m_SATUEIBIFormatIndex                            '撮影日時・ファイル名などの選択肢
        tempAlbumCheckPrefixIndex(tmpTabIndex) = m_CheckPrefixIndex                                  '日付・時間を表示する・しない　の選択肢
        tempAlbumstrPrefix(tmpTabIndex) = m_strPrefix                                                'プレフィックス文字列
        tempAlbumSATUEIBIArrangeIndex(tmpTabIndex) = m_SATUEIBIArrangeIndex                          '時間、日付の順番変更の選択肢
        tempAlbumstrFormat(tmpTabIndex) = m_strFormat                                                '表示形式
        tempAlbumAlphaBlend(tmpTabIndex) = m_AlphaBlend                                              'アルファブレンドの割合
        tempAlbumSATUEIBIFontNameIndex(tmpTabIndex) = m_SATUEIBIFontNameIndex                        '帯 フォント名 の選択肢
        tempAlbumSATUEIBIFlagFontBold(tmpTabIndex) = m_SATUEIBIFlagFontBold                          '帯 フォント太文字フラグ
        tempAlbumSATUEIBIFontSizeIndex(tmpTabIndex) = m_SATUEIBIFontSizeIndex                        '帯 フォントサイズ の選択肢
        tempAlbumSATUEIBIBackColorIndex(tmpTabIndex) = m_SATUEIBIBackColorIndex                      '帯 背景色
        tempAlbumSATUEIBIFontColorIndex(tmpTabIndex) = m_SATUEIBIFontColorIndex                      '帯 フォントカラー

        ' Alignment and alternation flags are saved alongside the page limits below, so that
        ' switching tabs brings back the layout rules that match the saved lists.
        tempAlbumFlagCommentAlign(tmpTabIndex) = m_FlagCommentAlign                                 '横長タブでコメントを上段に配置するフラグ
        tempAlbumFlagTCAlternated(tmpTabIndex) = m_FlagTCAlternated                                 'タイトル・コメント 互い違い配置するフラグ

        tempAlbumMaxPicNum(tmpTabIndex) = m_MaxPicNum                                                'マスページの写真挿入可能数
        tempAlbumMaxMamezuNum(tmpTabIndex) = m_MaxMamezuNum

        '画像ファイルのプレビルド
        If GetUbound(m_AlbumThumbBitmap, 0) >= 0 Then
            ' Unlike the lists above, these ReDim the slot's inner array in place instead of going
            ' through a temporary. The result is the same: a fresh array sized to the live one and
            ' filled by Array.Copy. As above, an empty live array leaves the slot's older copy in
            ' place.
            ReDim tempAlbumThumbBitmap(tmpTabIndex)(GetUbound(m_AlbumThumbBitmap, 0))
            Array.Copy(m_AlbumThumbBitmap, tempAlbumThumbBitmap(tmpTabIndex), m_AlbumThumbBitmap.Length)
        End If
        If GetUbound(m_PicSizeRates, 0) >= 0 Then
            ReDim tempAlbumPicSizeRates(tmpTabIndex)(GetUbound(m_PicSizeRates, 0))
            Array.Copy(m_PicSizeRates, tempAlbumPicSizeRates(tmpTabIndex), m_PicSizeRates.Length)
        End If
        If GetUbound(m_PicAlignH, 0) >= 0 Then
            ReDim tempAlbumPicAlignH(tmpTabIndex)(GetUbound(m_PicAlignH, 0))
            Array.Copy(m_PicAlignH, tempAlbumPicAlignH(tmpTabIndex), m_PicAlignH.Length)
        End If
        If GetUbound(m_PicAlignV, 0) >= 0 Then
            ReDim tempAlbumPicAlignV(tmpTabIndex)(GetUbound(m_PicAlignV, 0))
            Array.Copy(m_PicAlignV, tempAlbumPicAlignV(tmpTabIndex), m_PicAlignV.Length)
        End If
        If GetUbound(m_AlbumPicInfo, 0) >= 0 Then
            ReDim tempAlbumPicInfo(tmpTabIndex)(GetUbound(m_AlbumPicInfo, 0))
            Array.Copy(m_AlbumPicInfo, tempAlbumPicInfo(tmpTabIndex), m_AlbumPicInfo.Length)
        End If

        ' Index settings are single values per tab, so they overwrite the slot unconditionally,
        ' with no emptiness test.
        tempAlbumIndexSize(tmpTabIndex) = m_IndexSize                           '目次の大きさ
        tempAlbumIndexContents(tmpTabIndex) = m_IndexContents                   '目次の中身
        tempAlbumIndexFontName(tmpTabIndex) = m_IndexFontName                   '目次部分のフォント名
        tempAlbumIndexFontBold(tmpTabIndex) = m_IndexFontBold                   '目次部分の文字太さ
        tempAlbumIndexFontSize(tmpTabIndex) = m_IndexFontSize                   '目次部分の文字サイズ
        tempAlbumIndexFontColorIndex(tmpTabIndex) = m_IndexFontColorIndex       '目次部分の文字色Idx

        'ページレイアウトに関する情報
        For a = 0 To 3
            For b = 0 To 5
                For c = 0 To 9
                    ' The bounds are fixed at 4 × 6 × 10, which is 240 name and style pairs per
                    ' slot, whatever the actual size of tmLayoutName and tmStyle. Both live arrays
                    ' must therefore cover indices up to (3, 5, 9).
                    tempAlbumLayoutNames(a, b, c, tmpTabIndex) = tmLayoutName(a, b, c)
                    tempAlbumStyles(a, b, c, tmpTabIndex) = tmStyle(a, b, c)
                Next
            Next
        Next
        tempAlbumPageNumL(tmpTabIndex) = m_PageNumL

        tempFlagColStyle(tmpTabIndex) = m_FlagColStyle                  '縮小アルバムの列の情報
        tempAlbumThumbNailSize(tmpTabIndex) = m_AlbumThumbNailSize

        ' Column widths of the thumbnail album list are kept per tab, so each tab reopens with its
        ' own widths.
        tempCol1TitleWidth(tmpTabIndex) = m_Col1TitleWidth
        tempCol1CommentWidth(tmpTabIndex) = m_Col1CommentWidth
        tempCol3TitleWidth(tmpTabIndex) = m_Col3TitleWidth
        tempCol3CommentWidth(tmpTabIndex) = m_Col3CommentWidth
        tempCol5TitleWidth(tmpTabIndex) = m_Col5TitleWidth
        tempCol5CommentWidth(tmpTabIndex) = m_Col5CommentWidth
        tempColPageLayoutNameWidth(tmpTabIndex) = m_ColPageLayoutNameWidth              '縮小アルバムページレイアウト名の列幅
        tempFlagDisplayStyle(tmpTabIndex) = m_FlagDisplayStyle                          '縮小アルバムの表示スタイル

        ' Printer and custom paper settings are saved per tab as well, so each tab keeps its own
        ' device, paper names and user paper height and width.
        tempPrinterDeviceName(tmpTabIndex) = PrinterDeviceName                 'プリンター名
        tempUserPaperPrinterDeviceName(tmpTabIndex) = UserPaperPrinterDeviceName
        tempUserPaperName(tmpTabIndex) = m_UserPaperName
        tempDefaultUserPaperName(tmpTabIndex) = m_DefaultUserPaperName
        tempUserTate(tmpTabIndex) = mUserTate
        tempUserYoko(tmpTabIndex) = mUserYoko

        tempAlbumFlagPicAutoRotation(tmpTabIndex) = m_FlagPicAutoRotation
        tempAlbumStartNumKind(tmpTabIndex) = m_StartNumKind
        tempAlbumFlagReDoUnDoSetted(tmpTabIndex) = m_FlagReDoUnDoSetted
        ' This runs last, with the already converted slot, so the drawing-object snapshot goes
        ' with the settings just saved. The early exits above skip it as well.
        Call RestoreObject(tmpTabIndex)
    End Sub
End Module
