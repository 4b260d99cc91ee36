' Saves the album set as a Shift_JIS text index file plus one text data file for each non-blank
' group, copies each group's pictures and user files beside it, and returns FILESAVESUCCESS,
' FILESAVECANCEL or FILESAVEERROR. FileSave first writes the index (group counts and group list)
' and checks it with IsALMFileValid. For each group it then loads that group's data into the
' shared cPublicVar, mObjectCommon and cAlbumObjectDraw state with AlbumMultiShowSetData, writes
' every section in a fixed order, checks the file with IsALBFileValid and copies the pictures.
' With more than one group, each group gets its own subfolder; with one group, everything goes
' straight into the target folder. A ".almt" target switches to template mode, which skips the
' progress form, the blank-group check and all picture copying, and the busy flag set during the
' run is cleared on all three exits.
Imports System.IO
Partial Module mFileSave

	Public Function FileSave(ByVal tmpAlbumPath As String, ByVal tmpAlbumFolderPath As String) As Integer
		Dim strPathDatFilePath As String = String.Empty
		Dim tmpstrFilename As String = String.Empty
		Dim TmpFileName As String = String.Empty
		' Set to True here and not changed below, so a group with unsaved pictures leads to the
		' Yes/No prompt rather than the OK-only notice.
		Dim blnAskToStopOnUnsavedPics As Boolean = True
		'**** write to nothing errflag
		Dim errflag As Boolean = False
		' Becomes True only for a ".almt" target and then changes the extension, the blank-group
		' handling, the template text setup and whether pictures are copied.
		Dim AlbumTemplate As Boolean = False
		Dim strExtention As String
		Dim m_strALbumGroupName As String
		Dim m_strText As String
		Dim MSResult As DialogResult
		Dim tmpFileInfo As FileInfo
		Dim AlbumFolder As String
		Dim sw As StreamWriter
		Dim strBackupPathInfo As String
		Dim strSrcPathDatFilePath As String
		Dim strGroupFolderName As String
		Dim pointnum As Integer
		strBackupPathInfo = String.Empty
		sw = Nothing
		strGroupFolderName = String.Empty
		emMovedOverWritePicFileNum = 0
		' The same copy mode is passed to every MoveOrCopyUserFolder and MoveOrCopyUserFile call
		' in this method.
		Dim intCopyMode As Integer = cAPIFunctions.FO_COPY
		cPublicVar.m_FlagBreak = False
		cPublicVar.m_FlagDraw = True

		'****** save the file extension is alt, alname become alt
		If Path.GetExtension(tmpAlbumPath).ToUpper = ".almt".ToUpper Then
			'**** if savefilename has been found out
			AlbumTemplate = True
			' The extension test ignores case, so "A.ALMT" and "a.almt" both give ".albt" group
			' files; any other extension gives ".alb".
			strExtention = ".albt"
		Else
			strExtention = ".alb"
		End If
		'***** show the progress bar 

		If Not AlbumTemplate Then
			' The progress form is opened only if it is not already shown, so a repeated call does
			' not open it twice.
			If Not cPublicVar.IsFormShown("frmPicStatus") Then
				cPublicVar.empicStatusFrom = cPublicVar.picStatusFrom.MM_FileSave
				frmPicStatus.Show(frmAlbumDataConverter)
				frmPicStatus.Refresh()
				frmPicStatus.lblGroupNum.Visible = True
				frmPicStatus.lblGroupNum.Text = String.Empty
			End If
		End If


		'**** AlbumMultiShowRestore Infomation
		cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex)

		' Sets the progress bar to a fraction of 1/50, which is 0.02, before any file work starts.
		cPublicVar.UpdateStatus(frmPicStatus.PicStatus, 1 / 50)
		Try
			' The cursor is put back to the default on each of the three exits below.
			frmAlbumDataConverter.Cursor = Cursors.WaitCursor
			'**** lock the Flag 
			cPublicVar.m_FlagAlbumSaveOrOpenBusy = True
			'***** delete the folder
			DeleteAlbumFolderFile(tmpAlbumFolderPath)
			'***** declare the variables
			Dim intAlbumCount As Integer
			Dim blnGroupBlank() As Boolean
			intAlbumCount = 0
			' There is one flag per tab, indexed by tab position; for example, 3 tabs give indexes
			' 0 to 2.
			ReDim blnGroupBlank(cAlbumMultiShow.m_AlbumTabNum - 1)
			' AlbumFolder keeps the top-level target folder, while tmpAlbumFolderPath is
			' reassigned for each group inside the loop.
			AlbumFolder = tmpAlbumFolderPath
			'**** add one "\"
			If AlbumFolder.Substring(AlbumFolder.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
				' For example, "C:\Data\Album" becomes "C:\Data\Album\" so the file names added
				' later form valid paths.
				AlbumFolder = AlbumFolder & cPublicVar.m_strPathSeparatorChar
			End If
			'***** find out how many albums are not blank
			'***** if album are blank there will be not groups
			'***** the i album 
			Dim i As Integer
			Dim j As Integer

			' In normal mode only non-blank groups are counted and saved; for example, tabs [data,
			' blank, data] give intAlbumCount = 2 and blnGroupBlank = [False, True, False].
			If Not AlbumTemplate Then
				For i = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
					If Not cAlbumMultiShow.IsAlbumGroupBlank(i) Then
						intAlbumCount = intAlbumCount + 1
						'**** this album is NOT EMPTY
						blnGroupBlank(i) = False
					Else
						'**** this album IS EMPTY
						blnGroupBlank(i) = True
					End If
				Next
			Else
				'***** there is no need to check are there blank album group
				For i = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
					'**** this album is NOT EMPTY
					blnGroupBlank(i) = False
					' Template mode counts every tab, so a template keeps all of its groups,
					' including empty ones.
					intAlbumCount = intAlbumCount + 1
				Next
			End If
			'**** if albumgroup is blank  save as 0
			If intAlbumCount = 0 Then
				'**** if all album is blank saving will save one album group
				intAlbumCount = 1
				' When every group is blank, tab 0 is still saved, so the index and the loop below
				' always produce at least one group file.
				blnGroupBlank(0) = False
			End If
			' Opens with append set to False, so any existing index file is overwritten; every
			' line below uses Shift_JIS.
			sw = New StreamWriter(tmpAlbumPath, False, System.Text.Encoding.GetEncoding("shift_jis"))
			With sw
				.WriteLine("デジカメアルバム台帳")
				.WriteLine(m_SaveVersion)
				.WriteLine("グループ数")
				' The count of groups actually saved comes first, then the total tab count, so a
				' reader can tell them apart; for example, "2" then "3".
				.WriteLine(intAlbumCount.ToString)
				.WriteLine("総グループ数")
				.WriteLine(cAlbumMultiShow.m_AlbumTabNum.ToString)
				.WriteLine("グループリスト")
				For i = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
					' Each list entry is the two-digit number (album index + 1) joined to the
					' group name, followed by a separator line; for example, index 2 with name
					' "Site" gives "03Site".
					.WriteLine(CheckstrText((cAlbumMultiShow.GetAlbumIndex(i) + 1).ToString("00") & cAlbumMultiShow.m_AlbumGroupName(cAlbumMultiShow.GetAlbumIndex(i))))
					.WriteLine(strSeparatorNew)
				Next

				' The resize condition goes into the same open stream, so it must come after the
				' group list and before the version-gated lines.
				SaveResizeCondition(sw)
				'171.)             ・印刷・プリントダイアログ:  印刷時に画像に含まれる Exif 情報から自動で画像を時計回りに回転する
				'自動回転機能を用いて印刷する場合は全ての写真に自動回転を掛けます。

				'バージョンＮｏが3.9.3以降
				If m_SaveVersion.ToLower >= DCAP_Version393.ToLower Then
					.WriteLine(cPublicVar.m_FlagPicAutoRotation.ToString)
				End If
				If m_SaveVersion.ToLower >= DCAP_Version395.ToLower Then
					.WriteLine(cPublicVar.m_DPIX.ToString)
				End If
				' The file is closed here, before IsALMFileValid reads it back, so that check sees
				' the finished contents.
				sw.Close()
			End With
			If Not IsALMFileValid(tmpAlbumPath) Then
				errflag = True
				' An invalid index file makes the method return FILESAVECANCEL through
				' ERRORPROCESS, without writing any group file.
				GoTo ERRORPROCESS
			End If
			''ver620も新規アルバムで保存先を変えた場合にaphの問題がある
			If My.Computer.FileSystem.DirectoryExists(cPublicVar.m_AlbumDataFolderPath) Then
				' Copies the user folders from the current data folder into the target folder
				' before the groups are written; the user files at that level are copied only when
				' there are several groups.
				MoveOrCopyUserFolder(cPublicVar.m_AlbumDataFolderPath, tmpAlbumFolderPath, intCopyMode)
				If intAlbumCount > 1 Then
					MoveOrCopyUserFile(cPublicVar.m_AlbumDataFolderPath, tmpAlbumFolderPath, String.Empty, intCopyMode)
				End If
			End If
			'***** match the coming file path with existing file path

			Dim m_intAlbumIndex As Integer
			Dim intTabIndex As Integer
			m_intAlbumIndex = 0

			' Each group's data is loaded with AlbumMultiShowSetData(intTabIndex). The current tab is
			' loaded again after the loop.
			cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex)

			' m_intAlbumIndex counts only the groups that are saved, so with tabs [data, blank,
			' data] the label reads "1/2" and then "2/2".
			For intTabIndex = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
				'**** if album group is blank, skip this group
				If blnGroupBlank(intTabIndex) = True Then
					'*** next group
					Continue For
				End If
				m_intAlbumIndex = m_intAlbumIndex + 1

				If Not AlbumTemplate Then
					' A message box from an earlier group may have closed the progress form, so it
					' is reopened here before the label is updated.
					If Not cPublicVar.IsFormShown("frmPicStatus") Then
						'***** show the progress bar
						frmPicStatus.Show(frmAlbumDataConverter)
						'***** refresh it
						frmPicStatus.Refresh()
						frmPicStatus.lblGroupNum.Visible = True
					End If

					frmPicStatus.lblGroupNum.Text = m_intAlbumIndex.ToString & "/" & intAlbumCount.ToString & "グループ"
				End If
				' This name is both the group's folder name and its file name; for example,
				' "03Site" gives the folder "03Site\" and the file "03Site.alb".
				m_strALbumGroupName = (cAlbumMultiShow.GetAlbumIndex(intTabIndex) + 1).ToString("00") & cAlbumMultiShow.GetAlbumGroupName(intTabIndex)
				If intAlbumCount > 1 Then
					' With several groups, the source data folder and the target are both moved to
					' the group's own subfolder; cPublicVar.m_AlbumDataFolderPath is shared and is
					' read by the copy steps later in this iteration.
					cPublicVar.m_AlbumDataFolderPath = cPublicVar.m_AlbumDataParentFolderPath & m_strALbumGroupName & cPublicVar.m_strPathSeparatorChar
					tmpAlbumFolderPath = AlbumFolder & m_strALbumGroupName
					If Not System.IO.File.Exists(tmpAlbumFolderPath) Then

						My.Computer.FileSystem.CreateDirectory(tmpAlbumFolderPath)
					End If

					tmpAlbumFolderPath = tmpAlbumFolderPath & cPublicVar.m_strPathSeparatorChar

					tmpAlbumPath = tmpAlbumFolderPath & m_strALbumGroupName & strExtention
					' Only the first two characters, the group number, name the path file; for
					' example, "03Site" gives "03path.dat".
					strPathDatFilePath = tmpAlbumFolderPath & m_strALbumGroupName.Substring(0, 2) & "path.dat"
					strBackupPathInfo = tmpAlbumFolderPath & "backuppicinfo.dat"
					strGroupFolderName = m_strALbumGroupName
				Else
					' With a single group, the source is the parent data folder itself, and every
					' file goes straight into AlbumFolder with no subfolder.
					cPublicVar.m_AlbumDataFolderPath = cPublicVar.m_AlbumDataParentFolderPath
					tmpAlbumPath = AlbumFolder & m_strALbumGroupName & strExtention
					strPathDatFilePath = AlbumFolder & m_strALbumGroupName.Substring(0, 2) & "path.dat"
					strBackupPathInfo = AlbumFolder & "backuppicinfo.dat"
					strGroupFolderName = String.Empty
				End If
				sw = Nothing
				Try
					' Each group file is written in its own Try, so a write failure closes the
					' stream and goes to ERRORPROCESS (FILESAVECANCEL) instead of the outer Catch.
					sw = New StreamWriter(tmpAlbumPath, False, System.Text.Encoding.GetEncoding("shift_jis"))
					With sw
						' This loads group intTabIndex into the shared variables. Every value written below
						' comes from it.
						cAlbumMultiShow.AlbumMultiShowSetData(intTabIndex)
						'***** if the album is template
						If AlbumTemplate Then
							' A template saves no pictures, so the counters are zeroed and the
							' page count is fixed at 1 for a single-page layout and 2 otherwise.
							cPublicVar.LastPicNum = 0
							cPublicVar.m_MaxPicNum = 0

							If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
								cPublicVar.m_TotalpageNum = 1
							Else
								cPublicVar.m_TotalpageNum = 2
							End If
							' The template text is prepared from the slot count for all pages and
							' the slot count for one page, both from GetTotalKosu.
							SetSaveTextForAlbumTemplate(cPublicVar.GetTotalKosu(cPublicVar.m_TotalpageNum), cPublicVar.GetTotalKosu(1), True)

						End If

						' pointnum is the number of picture slots across all pages; each
						' per-picture array below is written from index 1 to pointnum.
						pointnum = cPublicVar.GetTotalKosu(cPublicVar.m_TotalpageNum)

						' A group file opens with the same two lines as the index file; after
						' that, each section is a HeaderMarker line followed by a title line and
						' its values.
						.WriteLine("デジカメアルバム台帳")
						.WriteLine(m_SaveVersion)
						'*** set album singal type
						.WriteLine(HeaderMarker.ToString)
						.WriteLine("画面設定")

						' The values in this section are one per line in a fixed order, and a
						' reader must take them back in the same order.
						.WriteLine(cPublicVar.m_FlagTYArray)

						'**** write the amount of tabnum
						.WriteLine(CStr(cPublicVar.m_MaxPicNum))
						'**** write the current tab num
						.WriteLine(CStr(cPublicVar.m_SelectedTabNum))
						'**** write the last group picnum of current groups
						.WriteLine(CStr(cPublicVar.LastPicNum))
						'**** write the current page
						.WriteLine(CStr(cPublicVar.m_TotalpageNum))
						'*** write the FlagPaperSize
						.WriteLine(CStr(cPublicVar.m_FlagPaperSize))
						'***** write the point number
						.WriteLine(CStr(pointnum))

						'**** set picarray
						.WriteLine(HeaderMarker.ToString)
						.WriteLine("写真名")


						For i = 1 To pointnum
							' Each picture name is followed by a separator line, so pointnum = 6
							' writes 12 lines in this section.
							.WriteLine(CheckstrText(cPublicVar.PicArray(i)))
							.WriteLine(strSeparatorNew)
						Next i

						'**** save title
						.WriteLine(HeaderMarker.ToString)
						.WriteLine("タイトル")

						'***** this patch is for analysis the file
						'*** becauase there is no way to save the character for Texchange which is a distract character
						'*** change to new character
						For i = 1 To pointnum
							' Titles and comments are written as they are, not through
							' CheckstrText, with a separator line after each.
							.WriteLine(cPublicVar.TitleArray(i))
							.WriteLine(strSeparatorNew)
						Next i
						'*** save the specify title infomation
						.WriteLine(HeaderMarker.ToString)
						.WriteLine("タイトル部分書式")

						For i = 1 To pointnum
							.WriteLine(cPublicVar.RTFTitleArray(i))
							.WriteLine(strSeparatorNew)
						Next i
						'**** save comment
						'*** save specify comment infomation
						.WriteLine(HeaderMarker.ToString)
						.WriteLine("コメント")


						'***** this patch is for analysis the file
						'*** becauase there is no way to save the character for Texchange which is a distract character
						'*** change to new character
						For i = 1 To pointnum
							.WriteLine(cPublicVar.CommentArray(i))
							.WriteLine(strSeparatorNew)
						Next i

						.WriteLine(HeaderMarker.ToString)
						.WriteLine("コメント部分書式")
						'**** save the text which special many writting styles
						For i = 1 To pointnum
							.WriteLine(cPublicVar.RTFCommentArray(i))
							.WriteLine(strSeparatorNew)
						Next i
						'********Header
						.WriteLine(HeaderMarker.ToString)
						.WriteLine("ヘッダ")
						' Header and footer texts, and their formatting, are stored once per page
						' from 1 to m_TotalpageNum, not once per picture.
						For i = 1 To cPublicVar.m_TotalpageNum
							.WriteLine(cPublicVar.HeaderArray(i))
							.WriteLine(strSeparatorNew)
						Next i
						.WriteLine(HeaderMarker.ToString)
						.WriteLine("ヘッダ部分書式")
						For i = 1 To cPublicVar.m_TotalpageNum
							.WriteLine(cPublicVar.RTFHeaderArray(i))
							.WriteLine(strSeparatorNew)
						Next i
						'*********Footer
						.WriteLine(HeaderMarker.ToString)
						.WriteLine("フッタ")
						For i = 1 To cPublicVar.m_TotalpageNum
							.WriteLine(cPublicVar.FooterArray(i))
							.WriteLine(strSeparatorNew)
						Next i
						'***** set fotter style
						.WriteLine(HeaderMarker.ToString)
						.WriteLine("フッタ部分書式")
						'***** save selected style

						For i = 1 To cPublicVar.m_TotalpageNum
							.WriteLine(cPublicVar.RTFFooterArray(i))
							.WriteLine(strSeparatorNew)
						Next i

						.WriteLine(HeaderMarker.ToString)
						.WriteLine("ページ設定")


						.WriteLine(CStr(cPublicVar.m_SelectedPicSheetNum))

						'**** save the selelected paper style
						.WriteLine(CStr(cPublicVar.m_FlagSelectedPaper))


						.WriteLine(HeaderMarker.ToString)
						.WriteLine("余白")
						'***** save the margin infomation
						For i = 0 To cPublicVar.GetUbound(cPublicVar.Lmargin, 0)
							.WriteLine(CStr(cPublicVar.Lmargin(i)))
						Next i

						For i = 0 To cPublicVar.GetUbound(cPublicVar.Rmargin, 0)
							.WriteLine(CStr(cPublicVar.Rmargin(i)))
						Next i
						For i = 0 To cPublicVar.GetUbound(cPublicVar.Umargin, 0)
							.WriteLine(CStr(cPublicVar.Umargin(i)))
						Next i
						For i = 0 To cPublicVar.GetUbound(cPublicVar.Dmargin, 0)
							.WriteLine(CStr(cPublicVar.Dmargin(i)))
						Next i

						.WriteLine(HeaderMarker.ToString)
						.WriteLine("ページ番号構造体設定")

						' The page-number structures are written one field at a time across all
						' entries, not entry by entry; with 3 entries, the three tmFlagShowNumber
						' values come first, then the three tmFlagTBSelect values, and so on.
						For i = 0 To cPublicVar.GetUbound(cPublicVar.tmNumberInfomation, 0)
							.WriteLine(cPublicVar.tmNumberInfomation(i).tmFlagShowNumber)
						Next i
						For i = 0 To cPublicVar.GetUbound(cPublicVar.tmNumberInfomation, 0)
							.WriteLine(cPublicVar.tmNumberInfomation(i).tmFlagTBSelect)
						Next i
						For i = 0 To cPublicVar.GetUbound(cPublicVar.tmNumberInfomation, 0)
							.WriteLine(CStr(cPublicVar.tmNumberInfomation(i).tmFlagPosition))
						Next i
						For i = 0 To cPublicVar.GetUbound(cPublicVar.tmNumberInfomation, 0)
							.WriteLine(CStr(cPublicVar.tmNumberInfomation(i).tmTBSpace))
						Next i
						'***** tmLRSpace
						For i = 0 To cPublicVar.GetUbound(cPublicVar.tmNumberInfomation, 0)
							.WriteLine(CStr(cPublicVar.tmNumberInfomation(i).tmLRSpace))
						Next i
						For i = 0 To cPublicVar.GetUbound(cPublicVar.tmNumberInfomation, 0)
							.WriteLine(CStr(cPublicVar.tmNumberInfomation(i).tmNumFontName))
						Next i
						For i = 0 To cPublicVar.GetUbound(cPublicVar.tmNumberInfomation, 0)
							.WriteLine(CStr(cPublicVar.tmNumberInfomation(i).tmNumFontSize))
						Next i

						.WriteLine(HeaderMarker.ToString)
						.WriteLine("ページ基準設定")
						'**** save base setting
						.WriteLine(CStr(cPublicVar.OptWH))

						.WriteLine(HeaderMarker.ToString)
						.WriteLine("罫線余白設定")
						'***** save Keisen OR yowaku setting
						.WriteLine(CStr(cPublicVar.m_FlagKeisenShow))
						.WriteLine(CStr(cPublicVar.m_FlagYohakuShow))

						.WriteLine(HeaderMarker.ToString)
						.WriteLine("初期入力設定")
						'***** save initial input
						.WriteLine(CStr(CInt(mObjectCommon.m_TitleShowOneSelect)))
						.WriteLine(CStr(mObjectCommon.m_CommentShowMultiSelect))
						.WriteLine(CStr(mObjectCommon.m_FileExtention))
						.WriteLine(CStr(mObjectCommon.m_PicNumFormat))
						' Free-text format strings go through CheckstrText and get a separator
						' line, while the numeric settings around them are one bare line each.
						.WriteLine(CheckstrText(mObjectCommon.m_strPicNumFormatLeft))
						.WriteLine(strSeparatorNew)
						.WriteLine(CheckstrText(mObjectCommon.m_strPicNumFormatRight))
						.WriteLine(strSeparatorNew)
						.WriteLine(CStr(mObjectCommon.m_PicStartNum))
						.WriteLine(CStr(mObjectCommon.m_PictureDateFormat))
						.WriteLine(CStr(mObjectCommon.m_FlagDatePrefix))
						.WriteLine(CheckstrText(mObjectCommon.m_strDatePrefix))
						.WriteLine(strSeparatorNew)
						.WriteLine(CInt(mObjectCommon.m_StartNumKind))

						.WriteLine(HeaderMarker.ToString)
						.WriteLine("ページ番号設定")
						'*****  save the page
						.WriteLine(CStr(cPublicVar.m_FlagShowNumber))
						.WriteLine(CStr(cPublicVar.m_FlagTBSelect))
						.WriteLine(CStr(cPublicVar.m_FlagPosition))
						.WriteLine(CStr(cPublicVar.m_TBSpace))
						.WriteLine(CStr(cPublicVar.m_LRSpace))
						.WriteLine(CStr(cPublicVar.m_NumFontName))
						.WriteLine(CStr(cPublicVar.m_NumFontSize))
						.WriteLine(HeaderMarker.ToString)
						.WriteLine("単語登録設定")

						.WriteLine(CStr(cPublicVar.m_RegWordTabTC))
						.WriteLine(CStr(cPublicVar.m_RegWordTabHF))
						' Newer versions write the whole registered-word table, looping the second
						' dimension on the outside and starting the first dimension at 1, then the
						' group names and show flags.
						If m_SaveVersion.ToLower >= DCAP_Version506.ToLower Then
							'********** with new datfile format
							For j = 0 To cPublicVar.GetUbound(cPublicVar.RegWordArray, 1)
								For i = 1 To cPublicVar.GetUbound(cPublicVar.RegWordArray, 0)
									sw.WriteLine(CheckstrText(cPublicVar.RegWordArray(i, j)))
									sw.WriteLine(strSeparatorNew)
								Next i
							Next j

							For i = 0 To cPublicVar.GetUbound(cPublicVar.m_RegWordGroupName, 0)
								sw.WriteLine(CheckstrText(cPublicVar.m_RegWordGroupName(i)))
								sw.WriteLine(strSeparatorNew)
							Next i


							For i = 0 To cPublicVar.GetUbound(cPublicVar.m_FlagGroupListShow, 0)
								sw.WriteLine(cPublicVar.m_FlagGroupListShow(i).ToString)
							Next i
						Else
							' Older versions write a fixed 3 columns of m_OldRegWordNum words
							' each, with no group names or show flags.
							For j = 0 To 2
								For i = 1 To cPublicVar.m_OldRegWordNum
									sw.WriteLine(CheckstrText(cPublicVar.RegWordArray(i, j)))
									sw.WriteLine(strSeparatorNew)
								Next i
							Next j
						End If


						.WriteLine(HeaderMarker.ToString)
						.WriteLine("グループ名印刷設定")
						.WriteLine(CStr(cPublicVar.m_FlagPageFolder))
						.WriteLine(CStr(cPublicVar.m_FlagPageRoll))
						.WriteLine(CStr(cPublicVar.m_FlagShowCover))
						.WriteLine(CStr(cPublicVar.m_FlagShowGroupTitle))
						' The group-title format values are written as numbers in structure order;
						' the horizontal alignment is converted with CInt first.
						sw.WriteLine(CStr(cPublicVar.m_GroupTitleFormatSetting.GroupTitleOuterLineIndex))
						sw.WriteLine(CStr(cPublicVar.m_GroupTitleFormatSetting.GroupTitleOuterLineBoldIndex))
						sw.WriteLine(CStr(cPublicVar.m_GroupTitleFormatSetting.GroupTitleFontNameIndex))
						sw.WriteLine(CStr(cPublicVar.m_GroupTitleFormatSetting.GroupTitleFontSizeIndex))
						sw.WriteLine(CStr(cPublicVar.m_GroupTitleFormatSetting.GroupTitleFontBoldIndex))
						sw.WriteLine(CStr(cPublicVar.m_GroupTitleFormatSetting.GroupTitleUnderLineIndex))
						sw.WriteLine(CStr(CInt(cPublicVar.m_GroupTitleFormatSetting.GroupTitleAlignHIndex)))
						sw.WriteLine(CStr(cPublicVar.m_GroupTitleFormatSetting.GroupTitleAlignVIndex))
						sw.WriteLine(CStr(cPublicVar.m_GroupTitleFormatSetting.FlagGroupTitlePrintOrientation))
						.WriteLine(HeaderMarker.ToString)
						.WriteLine("表紙設定")
						.WriteLine(CStr(cPublicVar.CoverTitleIndex))

						For i = 0 To cPublicVar.m_CoverItemUB
							.WriteLine(CStr(cPublicVar.FlagCoverShowCheck(i)))
						Next i
						' The candidate count (upper bound + 1) comes before the list so the
						' reader knows how many entries follow; an upper bound of 4 writes "5" and
						' then 5 entries, each with a separator.
						.WriteLine(cPublicVar.GetUbound(cPublicVar.CoverTitleCandidates, 0) + 1)
						'**** save title candidate
						For i = 0 To cPublicVar.GetUbound(cPublicVar.CoverTitleCandidates, 0)
							.WriteLine(CheckstrText(cPublicVar.CoverTitleCandidates(i)))
							.WriteLine(strSeparatorNew)
						Next i
						'**** save item candidate
						.WriteLine(cPublicVar.GetUbound(cPublicVar.CoverItemCandidates, 0) + 1)

						For i = 0 To cPublicVar.GetUbound(cPublicVar.CoverItemCandidates, 0)
							.WriteLine(CheckstrText(cPublicVar.CoverItemCandidates(i)))
							.WriteLine(strSeparatorNew)
						Next i
						'********** save item index
						For i = 0 To cPublicVar.m_CoverItemUB
							.WriteLine(CStr(cPublicVar.CoverItemIndex(i)))
						Next i
						'**** save the cover content
						For i = 0 To cPublicVar.m_CoverItemUB
							.WriteLine(CheckstrText(cPublicVar.CoverContents(i)))
							.WriteLine(strSeparatorNew)
						Next

						'****IndexCoverOuterLine
						.WriteLine(CStr(cPublicVar.CoverOuterLineIndex))
						'****IndexCoverOuterLineBold
						.WriteLine(CStr(cPublicVar.CoverOuterLineBoldIndex))
						'****IndexCoverTitleFont
						.WriteLine(CStr(cPublicVar.CoverTitleFontNameIndex))
						'****IndexCoverTitleFontSize
						.WriteLine(CStr(cPublicVar.CoverTitleFontSizeIndex))
						'****IndexCoverTitleFontBold
						.WriteLine(CStr(cPublicVar.CoverTitleFontBoldIndex))
						'****IndexCoverTitleUnderLine
						.WriteLine(CStr(cPublicVar.CoverTitleUnderLineIndex))
						'****IndexCoverItemFont
						.WriteLine(CStr(cPublicVar.CoverItemFontNameIndex))
						'****IndexCoverItemFontSize
						.WriteLine(CStr(cPublicVar.CoverItemFontSizeIndex))
						'****IndexCoverItemFontBold
						.WriteLine(CStr(cPublicVar.CoverItemFontBoldIndex))
						'****IndexCoverItemAlign
						.WriteLine(CStr(cPublicVar.CoverItemAlignIndex))
						'****IndexCoverItemWidth
						.WriteLine(CStr(cPublicVar.CoverItemWidthIndex))
						'****IndexCoverItemUnderLine
						.WriteLine(CStr(cPublicVar.CoverItemUnderLineIndex))
						'****IndexCoverContentsFont
						.WriteLine(CStr(cPublicVar.CoverContentsFontNameIndex))
						'****IndexCoverContentsFontSize()
						.WriteLine(CStr(cPublicVar.CoverContentsFontSizeIndex))
						'****IndexCoverContentsFontBold
						.WriteLine(CStr(cPublicVar.CoverContentsFontBoldIndex))
						'****IndexCoverContentsAlign
						.WriteLine(CStr(cPublicVar.CoverContentsAlignIndex))
						'****IndexCoverContentsWidth
						.WriteLine(CStr(cPublicVar.CoverContentsWidthIndex))
						'****IndexCoverContentsUnderLine
						.WriteLine(CStr(cPublicVar.CoverContentsUnderLineIndex))
						' This is the last line of the cover section; the next section starts with
						' its own HeaderMarker.
						.WriteLine(CStr(cPublicVar.FlagCoverPrintOrientation))

						.WriteLine(HeaderMarker.ToString)
						.WriteLine("レイアウト設定")
						'***** save layout type
						.WriteLine(CStr(CInt(cPublicVar.LayoutType)))
						'***** save each page infomation
						.WriteLine(HeaderMarker.ToString)
						.WriteLine("レイアウト情報設定")
						' The loop runs from 0 to m_TotalpageNum inclusive with three lines per
						' entry, so 2 pages write 9 lines.
						For i = 0 To cPublicVar.m_TotalpageNum
							sw.WriteLine(CStr(cPublicVar.tmPageInfo(i).tmLayoutStyle))
							sw.WriteLine(CStr(cPublicVar.tmPageInfo(i).tmSelectedPicSheetNum))
							sw.WriteLine(CStr(cPublicVar.tmPageInfo(i).tmFlagSelectedPaper))

						Next i
						.WriteLine(CStr(cPublicVar.m_FlagStepByStepInput))

						.WriteLine(HeaderMarker.ToString)
						.WriteLine("レイアウト構造体設定")
						' The layout structures and the album object information are written by
						' helper methods into the same stream, and each receives the save version.
						WriteLayoutSettingData(sw, m_SaveVersion)
						WriteObjectInfo(ObjectAlbum, sw, m_SaveVersion)

						.WriteLine(HeaderMarker.ToString)
						.WriteLine("豆図設定")
						.WriteLine(CStr(cPublicVar.m_MaxMamezuNum))
						' The small-figure data is three parallel per-slot lists: names with
						' separators, then show flags, then sizes as integers.
						For i = 1 To pointnum
							.WriteLine(CheckstrText(cPublicVar.MamezuPicArray(i)))
							.WriteLine(strSeparatorNew)
						Next i
						For i = 1 To pointnum
							.WriteLine(CStr(cPublicVar.MamezuShowArray(i)))
						Next i
						For i = 1 To pointnum
							.WriteLine(CStr(CInt(cPublicVar.MamezuSizeArray(i))))
						Next i
						.WriteLine(HeaderMarker.ToString)
						.WriteLine("撮影日設定")
						.WriteLine(CStr(cAlbumObjectDraw.m_OptPicInfoIndex))
						.WriteLine(CStr(cAlbumObjectDraw.m_OptInsertTargetIndex))
						.WriteLine(CStr(cAlbumObjectDraw.m_SATUEIBIFormatIndex))

						.WriteLine(CStr(cAlbumObjectDraw.m_CheckPrefixIndex))
						.WriteLine(cAlbumObjectDraw.m_strPrefix)
						.WriteLine(CStr(CInt(cAlbumObjectDraw.m_SATUEIBIArrangeIndex)))
						.WriteLine(cAlbumObjectDraw.m_strFormat)
						.WriteLine(CStr(cAlbumObjectDraw.m_AlphaBlend))
						' The blend percentage is written only for versions at or above the 4.6.4
						' constant, right after the blend flag.
						If m_SaveVersion.ToLower >= DCAP_Version464.ToLower Then
							.WriteLine(CStr(cAlbumObjectDraw.m_AlphaBlendPercent))
						End If

						' This section exists only for the user-defined paper size, so a reader
						' must use the paper size written earlier to know whether to expect it.
						If cPublicVar.m_FlagPaperSize = cPublicVar.ePaperKind.User_Defined Then
							.WriteLine(HeaderMarker.ToString)
							.WriteLine("ユーザー定義用紙設定")
							'***** write the user define information of paper
							.WriteLine(cPublicVar.m_UserPaperName)

							.WriteLine(CStr(cPublicVar.mUserTate))
							.WriteLine(CStr(cPublicVar.mUserYoko))

							'***** printerdevice
							.WriteLine(cPublicVar.PrinterDeviceName)
							.WriteLine(cPublicVar.UserPaperPrinterDeviceName)

						End If
						.WriteLine(HeaderMarker.ToString)
						.WriteLine("ページおよびページ番号設定")
						'***** write the CommentAlign
						.WriteLine(CStr(cPublicVar.m_FlagCommentAlign))
						.WriteLine(cPublicVar.m_PageNumFormat)
						.WriteLine(CStr(cPublicVar.m_PageStartNum))
						' The small-figure object information goes into this section right after
						' the three page-number values.
						WriteObjectInfo(ObjectMamezu, sw, m_SaveVersion)
						.WriteLine(HeaderMarker.ToString)
						.WriteLine("写真縮小拡大設定")
						' The upper bound is written first, then three lines for each index from
						' 1; an upper bound of 4 writes "4" and then 12 lines.
						.WriteLine(CStr(cPublicVar.GetUbound(cPublicVar.m_PicSizeRates, 0)))
						For i = 1 To cPublicVar.GetUbound(cPublicVar.m_PicSizeRates, 0)
							.WriteLine(CStr(CInt(cPublicVar.m_PicSizeRates(i))))
							.WriteLine(CStr(CInt(cPublicVar.m_PicAlignH(i))))
							.WriteLine(CStr(CInt(cPublicVar.m_PicAlignV(i))))
						Next i

						.WriteLine(HeaderMarker.ToString)
						.WriteLine("初期入力情報順序設定")
						'*****check the select oder
						For i = 0 To cPublicVar.GetUbound(mObjectCommon.m_ShowSelectOrder, 0)
							.WriteLine(CStr(CInt(mObjectCommon.m_ShowSelectOrder(i))))
						Next i
						.WriteLine(HeaderMarker.ToString)
						.WriteLine("タイトルコメント位置設定")
						.WriteLine(CStr(cPublicVar.m_FlagTCAlternated))
						.WriteLine(HeaderMarker.ToString)
						.WriteLine("写真番号除外設定")
						For i = 1 To pointnum
							' When the slot count is within m_AlbumPicInfo's bounds, the stored
							' flags are written; otherwise each slot gets "False", so the section
							' always has pointnum lines.
							If pointnum <= cPublicVar.GetUbound(cPublicVar.m_AlbumPicInfo, 0) Then
								.WriteLine(cPublicVar.m_AlbumPicInfo(i).FlagExcludePicNum.ToString)
							Else
								.WriteLine(False)
							End If
						Next i
						.WriteLine(HeaderMarker.ToString)
						.WriteLine("写真枠伸縮設定")
						For i = 1 To pointnum
							If pointnum <= cPublicVar.GetUbound(cPublicVar.m_AlbumPicInfo, 0) Then
								.WriteLine(cPublicVar.m_AlbumPicInfo(i).FlagPicStretch.ToString)
							Else
								.WriteLine(False)
							End If
						Next i
						.WriteLine(HeaderMarker.ToString)
						.WriteLine("付箋設定")
						' The tag information for the picture slots is written by a helper that
						' receives pointnum.
						SaveTagIndexInfo(sw, pointnum)
						sw.WriteLine(HeaderMarker.ToString)
						sw.WriteLine("写真自動回転設定")
						sw.WriteLine(cPublicVar.m_FlagPicAutoRotation.ToString)
						sw.WriteLine(HeaderMarker.ToString)
						sw.WriteLine("ロゴ設定")
						sw.WriteLine(cPublicVar.m_HeaderFooterLogoInfo.HeaderLogoInfo.strFileName)
						sw.WriteLine(cPublicVar.m_HeaderFooterLogoInfo.FooterLogoInfo.strFileName)

						' sw is set to Nothing after closing, so neither Catch block closes it a
						' second time.
						.Close()
						sw = Nothing
					End With
				Catch ex As Exception
					'***** clear object
					If sw IsNot Nothing Then
						sw.Close()
						sw = Nothing
					End If

					'*** Error Happen
					errflag = True
					GoTo ERRORPROCESS
				End Try

				'***** check the file 
				If Not IsALBFileValid(tmpAlbumPath) Then
					errflag = True
					GoTo ERRORPROCESS
				End If
				' Loads this group's data into the shared state again before the copy steps, which
				' read PicArray and the other shared values.
				cAlbumMultiShow.AlbumMultiShowSetData(intTabIndex)
				If My.Computer.FileSystem.FileExists(strPathDatFilePath) Then
					tmpFileInfo = New FileInfo(strPathDatFilePath)
					' An existing but empty path file for this group counts as a failed save.
					If tmpFileInfo.Length = 0 Then
						errflag = True
						GoTo ERRORPROCESS
					End If
				End If
				If Not AlbumTemplate Then
					'*** initialize the GerrorPicTotalNum
					'***** to be record total number
					m_ErrorPicTotalNum.AlbumPicTotalNum = 0
					m_ErrorPicTotalNum.MamezuPicTotalNum = 0
					m_ErrorPicTotalNum.ClipPicTotalNum = 0

					'******* if copy wrong
					'***** noneed to delete the file
					If Not CopyAlbumPicForSave(tmpAlbumFolderPath, pointnum, m_intAlbumIndex, intAlbumCount, False, False) Then
						GoTo ERRORPROCESS
					End If

					Call CopyClipPicForSave(tmpAlbumFolderPath, pointnum)
					Call CopyMamezuPicForSave(tmpAlbumFolderPath, pointnum)
					''check the totalnum
					If tmpAlbumFolderPath.Substring(tmpAlbumFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
						' In the single-group case tmpAlbumFolderPath is the caller's folder and
						' may lack a trailing separator; in the multi-group case one was already
						' added.
						tmpAlbumFolderPath = tmpAlbumFolderPath & cPublicVar.m_strPathSeparatorChar
					End If
					Dim UnsavedPicKosu As Integer
					UnsavedPicKosu = 0
					Dim srcFolderFiles() As String
					Dim destFolderFiles() As String

					' Both folder listings are taken once, and each picture is checked against
					' these lists rather than with a separate file-system call.
					srcFolderFiles = IO.Directory.GetFiles(cPublicVar.m_AlbumDataFolderPath, "*", SearchOption.TopDirectoryOnly)
					destFolderFiles = IO.Directory.GetFiles(tmpAlbumFolderPath, "*", SearchOption.TopDirectoryOnly)
					For i = 1 To pointnum
						If cPublicVar.PicArray(i) <> String.Empty Then
							' A picture counts as unsaved if its source is missing, its copy is
							' missing, or its copy is zero bytes; for example, one missing source
							' and one empty copy among 3 pictures give UnsavedPicKosu = 2.
							If PicFileExists(srcFolderFiles, cPublicVar.m_AlbumDataFolderPath & cPublicVar.PicArray(i)) Then
								If Not PicFileExists(destFolderFiles, tmpAlbumFolderPath & cPublicVar.PicArray(i)) Then
									UnsavedPicKosu = UnsavedPicKosu + 1
								Else
									''if file is blank
									tmpFileInfo = New FileInfo(tmpAlbumFolderPath & cPublicVar.PicArray(i))
									If tmpFileInfo.Length = 0 Then
										UnsavedPicKosu = UnsavedPicKosu + 1
									End If
								End If
							Else
								UnsavedPicKosu = UnsavedPicKosu + 1
							End If
						End If
					Next i
					srcFolderFiles = Nothing
					destFolderFiles = Nothing
					If UnsavedPicKosu > 0 Then
						If cPublicVar.IsFormShown("frmPicStatus") Then
							' The progress form is closed before any message box; the next group
							' reopens it.
							frmPicStatus.Close()
						End If

						If blnAskToStopOnUnsavedPics Then
							m_strText = """" & cAlbumMultiShow.GetAlbumGroupName(intTabIndex) & """" & "で" & UnsavedPicKosu.ToString & "枚の写真が保存できませんでした。"
							MSResult = MessageBox.Show(m_strText, "アルバムデータコンバータ", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)

							' Any answer other than Yes continues the save at CANCELPROCESS, while
							' Yes goes to ERRORPROCESS and returns FILESAVECANCEL.
							If MSResult <> DialogResult.Yes Then
								GoTo CANCELPROCESS
							End If

							GoTo ERRORPROCESS
						Else
							m_strText = """" & cAlbumMultiShow.GetAlbumGroupName(intTabIndex) & """" & "で" & UnsavedPicKosu.ToString & "枚の写真が保存できませんでした。" & vbNewLine & _
										"別の保存場所にアルバムを保存することをお勧めします。" & "改善しない場合は購入元にご連絡下さい。"
							MessageBox.Show(m_strText, "アルバムデータコンバータ", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

						End If
					End If
' Normal flow reaches this label too, so the small-figure and clipboard warnings are shown whether
' or not there were unsaved pictures.
CANCELPROCESS:
					'***** the message box to inform how many stickers not save
					If m_ErrorPicTotalNum.MamezuPicTotalNum > 0 Then
						If cPublicVar.IsFormShown("frmPicStatus") Then
							frmPicStatus.Close()
						End If
						m_strText = """" & cAlbumMultiShow.GetAlbumGroupName(intTabIndex) & """" & "で" & m_ErrorPicTotalNum.MamezuPicTotalNum.ToString & "枚の豆図写真が保存できませんでした。"
						MessageBox.Show(m_strText, "アルバムデータコンバータ", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

					End If
					If m_ErrorPicTotalNum.ClipPicTotalNum > 0 Then
						If cPublicVar.IsFormShown("frmPicStatus") Then
							frmPicStatus.Close()
						End If
						m_strText = """" & cAlbumMultiShow.GetAlbumGroupName(intTabIndex) & """" & "で" & m_ErrorPicTotalNum.ClipPicTotalNum.ToString & "枚のクリップボード写真が保存できませんでした。"
						MessageBox.Show(m_strText, "アルバムデータコンバータ", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

					End If
				End If
				''''this should had been done firstly but mistaked changed 2008.5
				If My.Computer.FileSystem.DirectoryExists(cPublicVar.m_AlbumDataFolderPath) Then
					'****copy user defined folder
					If intAlbumCount > 1 Then
						' With several groups, the group's own subfolder under the parent data
						' folder is copied into the group's target folder; with one group,
						' strGroupFolderName is empty and only user files at the parent level are
						' copied.
						MoveOrCopyUserFolder(cPublicVar.m_AlbumDataParentFolderPath & strGroupFolderName, tmpAlbumFolderPath, intCopyMode)
					End If

					'****copy user file ,player description file first
					MoveOrCopyUserFile(cPublicVar.m_AlbumDataParentFolderPath & strGroupFolderName, tmpAlbumFolderPath, Path.GetFileName(strPathDatFilePath), intCopyMode)
				End If
				'***** backup lastest picture infomation to the folder

				If Not AlbumTemplate Then
					' The group's path file in the current data folder replaces the target copy;
					' CopyFile's third argument allows overwriting.
					strSrcPathDatFilePath = cPublicVar.m_AlbumDataFolderPath & Path.GetFileName(strPathDatFilePath)
					If My.Computer.FileSystem.FileExists(strSrcPathDatFilePath) Then
						My.Computer.FileSystem.CopyFile(strSrcPathDatFilePath, strPathDatFilePath, True)
					End If
				End If
			Next intTabIndex

			'****************  copy logo pic
			If Not AlbumTemplate Then
				'***** copy the logo pic to the save folder
				CopyLogoPicForSave(AlbumFolder)

			End If

			'****** not to use album data folder path to restore infomation
			cAlbumMultiShow.AlbumMultiShowSetData(cAlbumMultiShow.m_AlbumTabIndex)
			'***** if showing the frmpicstatus close it
			If cPublicVar.IsFormShown("frmPicStatus") Then
				frmPicStatus.Close()
			End If

			frmAlbumDataConverter.Cursor = Cursors.Default
			' Success clears the same flags and list as the two failure paths, so a later save or
			' open is not blocked.
			cPublicVar.m_FlagDraw = False
			'**** free the Flag
			cPublicVar.m_FlagAlbumSaveOrOpenBusy = False
			'**** clear arraylist
			If emMoveFilePathArrayList IsNot Nothing Then
				emMoveFilePathArrayList.Clear()
			End If

			' The label below is reached only by GoTo; the success path returns here first.
			Return cPublicVar.FILESAVESUCCESS
ERRORPROCESS:
			frmAlbumDataConverter.Cursor = Cursors.Default
			' Like the success path, this restores the current tab's data, closes the progress
			' form and clears the flags before returning.
			cAlbumMultiShow.AlbumMultiShowSetData(cAlbumMultiShow.m_AlbumTabIndex)
			If cPublicVar.IsFormShown("frmPicStatus") Then
				frmPicStatus.Close()
			End If
			cPublicVar.m_FlagDraw = False
			'**** free the Flag
			cPublicVar.m_FlagAlbumSaveOrOpenBusy = False
			'**** clear arraylist
			If emMoveFilePathArrayList IsNot Nothing Then
				emMoveFilePathArrayList.Clear()
			End If
			' FILESAVECANCEL is returned both when a check fails and when the user answers Yes to
			' the unsaved-pictures prompt.
			Return cPublicVar.FILESAVECANCEL
		Catch ex As Exception
			' Like ERRORPROCESS, this path reloads the current tab's data; it also shows a message.
			' tmpAlbumPath may by now hold the failing group file's path rather than the index
			' path.
			frmAlbumDataConverter.Cursor = Cursors.Default
			If emMoveFilePathArrayList IsNot Nothing Then
				emMoveFilePathArrayList.Clear()
			End If
			'*** clear object
			If sw IsNot Nothing Then
				sw.Close()
				sw = Nothing
			End If
			' failed
			cAlbumMultiShow.AlbumMultiShowSetData(cAlbumMultiShow.m_AlbumTabIndex)
			If cPublicVar.IsFormShown("frmPicStatus") Then
				frmPicStatus.Close()
			End If
			frmAlbumDataConverter.Cursor = Cursors.Default
			MessageBox.Show("保存パス名：" & Space(1) & tmpAlbumPath & vbCrLf & ex.Message, "ファイル変換エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			cPublicVar.m_FlagDraw = False
			'**** free the Flag
			cPublicVar.m_FlagAlbumSaveOrOpenBusy = False
			' Only errors thrown outside a group file's own Try reach this point and return
			' FILESAVEERROR after the message.
			Return cPublicVar.FILESAVEERROR
		End Try

	End Function

End Module
