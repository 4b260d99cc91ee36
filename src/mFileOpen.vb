' Loads album data files into the program's shared state. AlbumFileOpen checks the extension, the
' creator line and the version, then hands off to OpenVersionTwelfthFile. For a ledger
' (.alm/.almt), GetGroupAlbumDataInfo reads the ledger's header into strXData to learn the tab
' count, the group names and their order. Each group's own file is then read line by line into
' m_strXDataArrayList and parsed by ReadBlock. ReadBlock reads the file's blocks in a fixed
' sequence; GetStartIndex finds each block by a HeaderMarker line followed by the block name. The
' line buffers, the busy flags and emAutoShapeErrorMessage are module-wide, so only one album load
' can run at a time, and the buffers are cleared between groups.
Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging.Encoder
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Math
Imports VB = Microsoft.VisualBasic

Partial Module mFileOpen
	
	'Albumdata読込モジュール
	
	'アルバムデータを読み込む(引数は ファイルパス ファイル格納フォルダ)
	
	Public Const HeaderMarker As Integer = &HFFFF
	
	Public strErrorData As String
	
	''' <summary>
	''' Set to the Title of each group as OpenVersionTwelfthFile enters it, so after a failure it
	''' names the group being read.
	''' </summary>
	Public m_ErrorGroupName As String
	
	''' <summary>
	''' Set by ReadObjectInfoByBlock; it is empty after success and holds a message after any
	''' exception. ReadBlock checks it after each call.
	''' </summary>
	Private emAutoShapeErrorMessage As String
	
	''' <summary>
	''' Lines of the ledger file, filled from index 1, so strXData(4) is the file's fourth line.
	''' Index 0 is never filled; the array is set to Nothing once the header is parsed.
	''' </summary>
	Public strXData() As String
	
	Private m_Tension As Single = 0.5
	
	Public m_start_t As Single = 0
	Public m_stop_t As Single = 1
	
	''' <summary>
	''' Lines of the group file being parsed, from index 0. GetAlbumData and GetStartIndex read it,
	''' and it is recreated for each group.
	''' </summary>
	Public m_strXDataArrayList As ArrayList

	''' <summary>
	''' Raised by AlbumFileOpen at entry; each of its error and no-operation returns lowers it
	''' again.
	''' </summary>
	Public m_FlagReadAlbumDataBusy As Boolean = False
	'*****Add Ver2.09.16*****
	Public m_FlagAlbumDataGroupReading As Boolean = False
	'**********
	
	Public m_RetPicRecoveryOption As EnumPicRecoveryOption
	Public m_PicRecoveryFolderPath As String
	Public m_FlagIncludeSubFolder As Boolean
	Public m_PicRecoverySubFolderPath As String
	Public m_OrgPathInfoFilePath As String
	
	Public Function GetGroupAlbumDataInfo(ByVal tmpAlbumPath As String, ByRef TotalValidGroupNum As Integer, ByRef FlagGroupBlank() As Boolean, ByRef GroupFolderName() As String, ByRef tmpmP() As Integer, ByRef tmpAlbumTabNum As Integer, ByVal FlagReadResizeCondition As Boolean) As Boolean
		Dim tmpVerName As String
		Dim i As Integer
		Dim j As Integer
		Dim realcount As Integer
		Dim reallimit As Integer
		Dim tmpXDataNum As Integer
		Dim fsin As StreamReader
		
		tmpVerName = GetVerName(tmpAlbumPath)
		fsin = Nothing
		If tmpVerName = String.Empty Then
			Return False
		End If
		'10.23以降ではDefault10でアルバム編集タブは10以外だとエラー
		'********Modify by Ver2.15.33*******
		If IsVersionNameOver(tmpVerName, "ProVer2.08.23", m_LatestReadableVersion) Then
			'**********
			'以下 ver2.10.22以降タブの数を10以外にしようとしているが、ver2.10.21以前はアルバムデータ中にタブ数を記録せず常にタブ数が10であるという指定で読み込みとっている
			reallimit = 30
			' Indices 0..30 to start; the loop below adds one slot per line beyond 30, so a
			' 40-line file ends at strXData(40).
			ReDim strXData(reallimit)
			Try
				fsin = New StreamReader(tmpAlbumPath, System.Text.Encoding.GetEncoding("shift_jis"))
				
				realcount = 1
				While fsin.Peek() > -1
					If realcount > 30 Then
						reallimit = reallimit + 1
						ReDim Preserve strXData(reallimit)
					End If
					
					strXData(realcount) = fsin.ReadLine()
					realcount = realcount + 1
				End While
				
				fsin.Close()
				fsin = Nothing
			Catch ex As Exception
				If fsin IsNot Nothing Then fsin.Close()
				Return False
			End Try
			
			tmpXDataNum = 4
			TotalValidGroupNum = Val(strXData(tmpXDataNum))
			tmpXDataNum = tmpXDataNum + 2
			
			' =================================
			' アルバムタブ数を設定する
			If IsVersionNameOver(tmpVerName, "ProVer2.10.22", String.Empty) = True Then
				'2.10.22以降アルバムタブは10以外も存在する
				tmpAlbumTabNum = Val(strXData(tmpXDataNum))
				' Anything other than 10 or 15 falls back to 10, so the arrays below are sized 10
				' or 15.
				Call CheckAlbumTabNum(tmpAlbumTabNum)
				tmpXDataNum = tmpXDataNum + 2
			Else
				tmpAlbumTabNum = 10
			End If
			' =================================
			ReDim GroupFolderName(tmpAlbumTabNum - 1)
			ReDim tmpmP(tmpAlbumTabNum - 1)
			
			'空グループを含めてデータあるグループ数がとりあえず読み込まれる
			For i = 0 To tmpAlbumTabNum - 1
				' GetstrTextNew moves tmpXDataNum past each name, so the names are read in file
				' order, one per tab.
				GroupFolderName(i) = ChangeRichTextFormat(GetstrTextNew(tmpXDataNum))
				' Names start with a two-digit group number; "01…" maps to 0. A name shorter than
				' two characters makes Substring throw; there is no Try here, so the exception
				' reaches the caller.
				tmpmP(i) = Val(GroupFolderName(i).Substring(0, 2)) - 1
			Next i
			
			' =================================
			'********Modify by Ver2.15.26********************************
			If FlagReadResizeCondition = True Then
				'***アルバム一括印刷の場合、ここでアルバムオートリサイズ設定の読み込み***
				If IsVersionNameOver(tmpVerName, "ProVer2.10.24", String.Empty) = True Then
					' The third argument differs between the two branches, but both calls move
					' tmpXDataNum past the resize block, so the fields after it line up.
					Call ReadResizeCondition(tmpVerName, tmpXDataNum, False)
				End If
				'********************************************************
			Else
				If IsVersionNameOver(tmpVerName, "ProVer2.10.24", String.Empty) = True Then
					Call ReadResizeCondition(tmpVerName, tmpXDataNum, True)
				End If
			End If
			If FlagReadResizeCondition = True Then
				If IsVersionNameOver(tmpVerName, "ProVer2.11.37", String.Empty) = True Then
					Try
						' Only the batch-print path applies the auto-rotation flag; the other
						' branch just skips its line.
						cPublicVar.m_FlagPicAutoRotation = CBool(strXData(tmpXDataNum))
						tmpXDataNum = tmpXDataNum + 1
					Catch
					End Try
				End If
			Else
				If IsVersionNameOver(tmpVerName, "ProVer2.11.37", String.Empty) = True Then
					tmpXDataNum = tmpXDataNum + 1
				End If
			End If
			'******Add by Ver2.15.37*******
			If IsVersionNameOver(tmpVerName, "ProVer2.11.39", String.Empty) = True Then
				Dim tmpAutoShapeRotateUnitSize As Single
				
				Try
					' The value is read only to step past its line; it is not used afterwards.
					tmpAutoShapeRotateUnitSize = Val(strXData(tmpXDataNum))
					tmpXDataNum = tmpXDataNum + 1
				Catch
				End Try
			End If
			'***********
			' =================================
			
			strXData = Nothing
		Else
			' =================================
			' アルバムタブの数を初期規定値でセット
			tmpAlbumTabNum = 10
			' Older files record no tab table, so the default group names and an identity order
			' 0..9 are used.
			ReDim GroupFolderName(tmpAlbumTabNum - 1)
			ReDim tmpmP(tmpAlbumTabNum - 1)
			
			TotalValidGroupNum = 1
			For j = 0 To tmpAlbumTabNum - 1
				GroupFolderName(j) = cAlbumMultiShow.GetDefaultGroupFolderName(j)
			Next j
			For j = 0 To tmpAlbumTabNum - 1
				tmpmP(j) = j
			Next j
			' =================================
		End If
		
		Return True
	End Function
	
	' アルバムタブ数のチェック
	Public Sub CheckAlbumTabNum(ByRef tmpAlbumTabNum As Integer)
		' ================================
		' 将来的にアルバムタブ数を変更する場合
		' ここの処理を修正する
		If (tmpAlbumTabNum <> 10) And (tmpAlbumTabNum <> 15) Then
			' Example: a stored 12 becomes 10, and a stored 15 is kept.
			tmpAlbumTabNum = 10
		End If
		' ================================
	End Sub
	
	''' <summary>
	''' The returned constants come from outside this module; the caller tells error, no-operation
	''' and success apart by them.
	''' </summary>
	Public Function AlbumFileOpen(ByVal tmpAlbumPath As String, ByVal tmpAlbumFolderPath As String, ByRef VerName As String) As Integer
		'--------------------------------------------------
		' アルバムデータを開く
		'
		' 引数
		'   tmpAlbumPath : ファイルパス
		'   tmpAlbumFolderPath : ファイル格納フォルダ
		'
		' 戻り値
		'	0 : エラー
		'	1 : 正常
		'------------------------------------------------
		
		Dim CreatorName As String = String.Empty 'mCreatorName 共通データに作成者情報はない 03.01.21
		Dim Kaku As String
		
		' GetKAKUTYOSI upper-cases the extension, which is why every comparison below upper-cases
		' its literal: ".alm".ToUpper is ".ALM".
		Kaku = GetKAKUTYOSI(tmpAlbumPath)
		' 読み込み中フラグをセット
		cPublicVar.m_Flag続行 = False
		m_FlagReadAlbumDataBusy = True
		' Both ledgers (.alm/.almt) and single group files (.alb/.albt) are accepted;
		' OpenVersionTwelfthFile decides which by the extension.
		If Kaku.Equals(".alm".ToUpper) Or Kaku.Equals(".alb".ToUpper) Or Kaku.Equals(".almt".ToUpper) Or Kaku.Equals(".albt".ToUpper) Then
			Try
				' ファイルのオープン(
				Using sr As New StreamReader(tmpAlbumPath, System.Text.Encoding.GetEncoding("shift_jis"))
					' フォルダ名より読み込み
					CreatorName = sr.ReadLine()
					' バージョン情報
					VerName = sr.ReadLine()
				End Using
			Catch ex As Exception
				' 読み込み中フラグを戻す
				m_FlagReadAlbumDataBusy = False
				Return FILEOPENERROR
			End Try
			
			Try
				' The first line must be this fixed creator string; any other text file with a
				' matching extension is declined as no-operation, not as an error.
				If CreatorName <> "デジカメアルバム台帳" Then
					'フォルダ名部分でない場合
					' 読み込み中フラグをオフ
					m_FlagReadAlbumDataBusy = False
					Return FILEOPENNOOPERATION
				End If
				
				' Versions outside the readable range return no-operation with the buffers
				' cleared, so nothing of the file is loaded.
				If IsVersionNameOver(VerName, m_OldestReadableVersion, m_LatestReadableVersion) Then
					If OpenVersionTwelfthFile(VerName, tmpAlbumPath, tmpAlbumFolderPath) = FILEOPENERROR Then
						cPublicVar.m_FlagAlbumSaveOrOpenBusy = False
						strXData = Nothing
						ClearArrayList()
						' 読み込み中フラグをクリア
						m_FlagReadAlbumDataBusy = False
						Return FILEOPENERROR
					Else
						cPublicVar.m_FlagAlbumSaveOrOpenBusy = False
					End If
				Else
					cPublicVar.m_FlagDraw = False
					strXData = Nothing
					ClearArrayList()
					' 読み込み中フラグをオフ
					m_FlagReadAlbumDataBusy = False
					Return FILEOPENNOOPERATION
				End If
				' The line buffers are released after a successful load; the objects they were
				' parsed into keep the data.
				strXData = Nothing
				ClearArrayList()
				cPublicVar.m_FlagDraw = False
				Return FILEOPENSUCCESS
				
			Catch ex As Exception
				cPublicVar.m_FlagDraw = False
				cPublicVar.m_FlagAlbumSaveOrOpenBusy = False
				' 読み込み中フラグをオフ
				m_FlagReadAlbumDataBusy = False
				Return FILEOPENERROR
			End Try
		Else
			MessageBox.Show("ファイルタイプが違います。" & vbCrLf & "正しいファイル名を指定して下さい。", "ファイル読込", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			' 読み込み中フラグをオフ
			m_FlagReadAlbumDataBusy = False
			Return FILEOPENNOOPERATION
		End If
	End Function
	
	''' <summary>
	''' Loads a ledger and each of its group files, or a single group file, into cPublicVar and
	''' cAlbumMultiShow. Every group file is read whole into m_strXDataArrayList, parsed by
	''' ReadBlock, and stored per tab through AlbumMultiShowRestoreData. Missing group files are
	''' skipped, but a ledger with none of them present fails. Returns the module's open-result
	''' constants.
	''' </summary>
	Public Function OpenVersionTwelfthFile(ByVal VerName As String, ByVal tmpAlbumPath As String, ByVal tmpAlbumFolderPath As String) As Integer
		Dim tmpLedgerFolderPath As String = tmpAlbumFolderPath
		Dim Kaku As String
		
		Dim strSettingPath As String = String.Empty
		Dim strDataFileName As String
		
		' アルバムデータファイルかどうかフラグ格納変数
		Dim FlagAlbum As Boolean
		
		Dim Index As Integer
		
		Dim FlagTemplate As Boolean
		
		Dim Flagページ番号設定 As Boolean
		Dim Flag初期入力設定 As Boolean
		
		Dim RecordKosu As Integer
		Dim Title() As String
		Dim FlagGroupBlank() As Boolean
		Dim GroupFolderPath() As String
		Dim tmpmP() As Integer
		Dim j As Integer
		
		'*****Add Ver2.09.16*****
		Dim ReadKosu As Integer
		Dim AlbumLayoutMaxIndex As Integer
		'**************
		
		Dim Flag As Boolean
		
		Dim ErrorFlag As Boolean
		Dim ErrorNum As Integer
		Dim tmpAlbumTabNum As Integer
		Dim BlockNo As Integer
		Dim fsin As StreamReader
		
		Dim ext As String
		
		Dim strTempAlbumFolderPath As String
		
		Kaku = GetKAKUTYOSI(tmpAlbumPath)
		
		Flagページ番号設定 = True
		Flag初期入力設定 = True
		FlagTemplate = False
		
		fsin = Nothing
		
		' 拡張子の設定
		If System.IO.Path.GetExtension(tmpAlbumPath).ToUpper = ".almt".ToUpper Then
			FlagTemplate = True
			ext = ".albt"
		Else
			ext = ".alb"
		End If
		
		If Kaku = ".alm".ToUpper Or Kaku = ".almt".ToUpper Then
			FlagAlbum = True
			' アルバム台帳ファイルの場合にバージョンによって拡張子を変更する
			' 拡張子の設定
			If System.IO.Path.GetExtension(tmpAlbumPath).ToUpper = ".almt".ToUpper Then
				FlagTemplate = True
				ext = ".albt"
			Else
				ext = ".alb"
			End If
		Else
			FlagAlbum = False
		End If
		
		' A trailing separator is added so the folder and file names can be joined by simple
		' concatenation; an empty folder path would make Substring throw.
		If tmpLedgerFolderPath.Substring(tmpLedgerFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
			tmpLedgerFolderPath = tmpLedgerFolderPath + cPublicVar.m_strPathSeparatorChar
		End If
		
		Dim MaxPaperIndex As Integer
		' IsVersionNameOver orders the older "Ver" names below the "ProVer" names.
		If IsVersionNameOver(VerName, "ProVer2.03.18", String.Empty) Then
			' ver3.3からは必ずset_Default()が実行される
			MaxPaperIndex = 9
		Else
			' Older files store fewer paper entries; the value bounds the margin and page-number
			' blocks read by ReadBlock.
			MaxPaperIndex = 3
		End If
		
		Dim ReadGroupCount As Integer
		Dim ReadFlag() As Boolean = Nothing
		Dim ReadFolderName() As String = Nothing
		Dim FlagTopPage() As Integer = Nothing
		Dim LoopNum As Integer
		Dim FlagTitleCommentSet As Boolean = False
		Dim FlagFirst As Boolean = False
		Dim PreAlbumTabNum As Integer
		
		LoopNum = 0
		Flag = False
		ErrorFlag = False
		' The earlier tab count is kept here; the per-tab state is cleared below using the count
		' still in m_AlbumTabNum, before it is replaced.
		PreAlbumTabNum = cAlbumMultiShow.m_AlbumTabNum
		
		Dim gcnt As Integer = 0
		'郡名記録
		If (FlagAlbum = True) Then
			'********Modify by Ver2.15.33*******
			If GetGroupAlbumDataInfo(tmpAlbumPath, RecordKosu, FlagGroupBlank, Title, tmpmP, tmpAlbumTabNum, False) = False Then
				'**********
				' データの読込に失敗しました
				cPublicVar.m_FlagDraw = False
				frmAlbumDataConverter.Cursor = Cursors.Default
				intErrorNo = ErrorFaultNO.DataReadFault
				Return FILEOPENERROR
			End If
			' Order matters: the old tabs are reset and cleared with the old count, then the count
			' is replaced and the arrays rebuilt for the new one, and only then are mP and the
			' names copied in.
			Call cAlbumMultiShow.ResetmP()
			
			For j = 0 To cAlbumMultiShow.m_AlbumTabNum - 1 Step 1
				Call cAlbumMultiShow.InitializeIndicatedAlbumGroup(j)
			Next
			cAlbumMultiShow.m_AlbumTabNum = tmpAlbumTabNum
			Call cAlbumMultiShow.SetAlbumMultiArrays(0, cAlbumMultiShow.m_AlbumTabNum - 1)
			
			For j = 0 To cAlbumMultiShow.m_AlbumTabNum - 1 Step 1
				cAlbumMultiShow.mP(j) = tmpmP(j)
			Next
			For j = 0 To cAlbumMultiShow.m_AlbumTabNum - 1 Step 1
				' Title keeps the two-digit number prefix; Substring(2) strips it, so "03Foo" is
				' stored as "Foo" at the tab's mapped index.
				cAlbumMultiShow.m_AlbumGroupName(cAlbumMultiShow.GetAlbumIndex(j)) = Title(j).Substring(2)
			Next
			
			AlbumLayoutMaxIndex = cAlbumMultiShow.m_AlbumTabNum
		Else
			' A single group file is read as one pass of the loop, with no tab bookkeeping.
			AlbumLayoutMaxIndex = 1
		End If
		cAlbumMultiShow.m_AlbumTabIndex = -1
		ReadKosu = 0
		
		Dim FlagDataExist As Boolean = False
		m_FlagAlbumDataGroupReading = True
		' The bounds are fixed at loop entry; ReadKosu is 0 here, even though ReadBlock later
		' changes it by reference.
		For LoopNum = ReadKosu To AlbumLayoutMaxIndex - 1 Step 1
			If (FlagAlbum = True) Then
				' With more than one group, each group lives in its own subfolder named after it:
				' ledger\03Foo\03Foo.alb; otherwise the group file sits beside the ledger.
				If RecordKosu > 1 Then
					' The tmpAlbumFolderPath parameter is overwritten for each group, while
					' tmpLedgerFolderPath keeps the ledger folder with its trailing separator.
					tmpAlbumFolderPath = tmpLedgerFolderPath + Title(LoopNum)
					tmpAlbumFolderPath = tmpAlbumFolderPath + cPublicVar.m_strPathSeparatorChar
					' アルバムファイルパス
					tmpAlbumPath = tmpAlbumFolderPath + Title(LoopNum) + ext
					strSettingPath = GetDATFilePath(tmpAlbumFolderPath)
				Else
					tmpAlbumPath = tmpLedgerFolderPath + Title(LoopNum) + ext
					strSettingPath = GetDATFilePath(tmpLedgerFolderPath)
				End If
				
				' The path is recorded only when the folder-path array already has a slot for this
				' tab.
				If cPublicVar.GetUbound(cAlbumMultiShow.tempAlbumTempDataFolderPath, 0) >= LoopNum Then
					cAlbumMultiShow.tempAlbumTempDataFolderPath(LoopNum) = tmpAlbumFolderPath
				End If
				
				' エラー時のために設定
				m_ErrorGroupName = Title(LoopNum)
				' A missing group file skips the tab without error; FlagDataExist records whether
				' at least one was found.
				If My.Computer.FileSystem.FileExists(tmpAlbumPath) = False Then Continue For
				FlagDataExist = True
			Else
				Try
					Dim tmpDirectoryInfo As DirectoryInfo
					tmpDirectoryInfo = New DirectoryInfo(tmpAlbumFolderPath)
					' Title is rebuilt here, so the folder's own name serves as the single group
					' name; the Catch leaves Title as it was if the folder path is unusable.
					ReDim Title(0) '単独統括から呼ぶ場合、titleの使用により初期化する
					Title(0) = tmpDirectoryInfo.Name
					strSettingPath = GetDATFilePath(tmpAlbumFolderPath)
				Catch
				End Try
			End If
			Try
				'********Add by Ver2.15.30*************
				strXData = Nothing
				Call ClearArrayList()
				'*********************************************
				' データを記録
				m_strXDataArrayList = New ArrayList
				fsin = New StreamReader(tmpAlbumPath, System.Text.Encoding.GetEncoding("shift_jis"))
				While fsin.Peek() > -1
					m_strXDataArrayList.Add(fsin.ReadLine())
				End While
				
				fsin.Close()
				fsin = Nothing
			Catch ex As Exception
				If fsin IsNot Nothing Then fsin.Close()
				cPublicVar.m_FlagDraw = False
				ClearArrayList()
				frmAlbumDataConverter.Cursor = Cursors.Default
				m_FlagAlbumDataGroupReading = False
				' データの読込に失敗しました
				intErrorNo = ErrorFaultNO.DataReadFault
				Return FILEOPENERROR
			End Try
			
			Try
				' ブロックの読み込み
				If ReadBlock(ReadKosu, False, Flag初期入力設定, Flagページ番号設定, VerName, False, MaxPaperIndex, True, False) = False Then
					m_FlagAlbumDataGroupReading = False
					Return FILEOPENERROR
				End If
				' ReadBlock clears these flags when their blocks fail, and the defaults are
				' applied instead of the missing settings.
				If Flagページ番号設定 = False Then Call Defaultページ番号設定()
				If Flag初期入力設定 = False Then Call Default初期入力設定()
				
				' ReadGroupCount counts only groups whose file was found and read, so
				' FlagTitleCommentSet is set on the group at which that count reaches RecordKosu.
				ReadGroupCount = ReadGroupCount + 1
				' ReadGroupCountがRecordKosuと一致したらフラグをオンに
				If RecordKosu > 1 Then
					If ReadGroupCount = RecordKosu Then
						FlagTitleCommentSet = True
					Else
						FlagTitleCommentSet = False
					End If
				Else
					FlagTitleCommentSet = False
				End If
				
				' 初期情報の設定
				' Single Layoutの場合固定で設定する
				If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
					' Single-page and single/double layouts start page numbering at 1; all other
					' layouts start at 0.
					cPublicVar.m_PageNumL = 1
				ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
					cPublicVar.m_PageNumL = 1
				Else
					cPublicVar.m_PageNumL = 0
				End If
				cPublicVar.m_FlagCommentKeisenDraw = cPublicVar.m_FlagKeisenShow
				
			Catch ex As Exception
				MessageBox.Show(ex.Message, "アルバムデータコンバータ", MessageBoxButtons.OK, MessageBoxIcon.Warning)
				cPublicVar.m_FlagDraw = False
				frmAlbumDataConverter.Cursor = Cursors.Default
				m_FlagAlbumDataGroupReading = False
				Return FILEOPENERROR
			End Try
			
			If (FlagAlbum = True) Then
				' Moves what ReadBlock just loaded into cPublicVar into tab LoopNum's storage
				' before the next group overwrites it.
				Call cAlbumMultiShow.AlbumMultiShowRestoreData(LoopNum)
			End If
		Next
		
		Call ClearArrayList()
		' 読み込み中フラグをクリア
		cPublicVar.m_FlagDraw = False
		' 保存中フラグをクリア
		cPublicVar.m_FlagAlbumSaveOrOpenBusy = False
		
		frmAlbumDataConverter.Cursor = Cursors.Default
		'*****Add Ver2.09.16*****
		m_FlagAlbumDataGroupReading = False
		
		If (FlagAlbum = True) Then
			' A ledger whose group files were all missing counts as an error, even though no
			' exception occurred.
			If FlagDataExist = False Then
				Return FILEOPENERROR
			End If
			' The first tab is shown after loading, whatever tab was active before.
			cAlbumMultiShow.m_AlbumTabIndex = 0
			Call cAlbumMultiShow.AlbumMultiShowSetData(cAlbumMultiShow.m_AlbumTabIndex)
		End If
		
		'不要なフォームを閉じる
		If cPublicVar.IsFormShown("frmPicStatus") = True Then frmPicStatus.Close()
		
		Return FILEOPENSUCCESS
	End Function
	
	''' <summary>
	''' Reads every block of the group file in m_strXDataArrayList into cPublicVar and the shape
	''' collections. StartIndex is one cursor shared by all block readers; because GetStartIndex
	''' only searches forward from it, the calls must follow the order of the blocks in the file. A
	''' failed block is fatal when FlagMessage is False; when it is True the user may choose to go
	''' on. The screen-settings and layout-information blocks are always fatal.
	''' </summary>
	Public Function ReadBlock(ByRef TotalKosu As Integer, ByVal FlagAlbumAdd As Boolean, ByRef Flag初期入力設定 As Boolean, ByRef Flagページ番号設定 As Boolean, ByVal VerName As String, ByVal FlagAlbumPreview As Boolean, ByVal MaxPaperIndex As Integer, ByVal FlagMessage As Boolean, ByVal FlagAlbumCheck As Boolean) As Boolean
		'------------------------------------------
		' ブロック(大ブロック)読み込み処理
		'
		' 戻り値
		'   True  : 読み込み可能
		'   False : 読み込み失敗
		'------------------------------------------
		' データ格納用のブロック
		'------------------------------------------
		' 基本データ情報格納用
		' In : なし
		' Out : 基本データ読み込み状況により処理をOKまたはキャンセル
		'       m_strXDataをもとに各変数に値を格納
		'----------------------------------------------------------------------------
		Dim StartIndex As Integer
		
		StartIndex = 0
		
		' ================================================
		' 画面設定情報の読み込み
		If 画面設定読み込み(StartIndex, TotalKosu, FlagAlbumAdd) = False Then
			If FlagMessage = True Then
				MessageBox.Show("画面設定ブロック読み込みでエラーが発生しました。読み込みを中止します。", "アルバムデータ読み込み", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End If
			' 読み込み失敗
			Return False
		End If
		
		' Per-photo arrays hold indices 0..TotalKosu, and per-page arrays 0..m_TotalpageNum. They
		' are reallocated for every group, so nothing from the previous group survives.
		ReDim cPublicVar.PicArray(TotalKosu)
		ReDim cPublicVar.TitleArray(TotalKosu)
		ReDim cPublicVar.CommentArray(TotalKosu)
		ReDim cPublicVar.HeaderArray(cPublicVar.m_TotalpageNum)
		ReDim cPublicVar.FooterArray(cPublicVar.m_TotalpageNum)
		
		ReDim cPublicVar.RTFCommentArray(TotalKosu)
		ReDim cPublicVar.RTFTitleArray(TotalKosu)
		ReDim cPublicVar.RTFHeaderArray(cPublicVar.m_TotalpageNum)
		ReDim cPublicVar.RTFFooterArray(cPublicVar.m_TotalpageNum)
		
		'4.0追加
		ReDim cPublicVar.m_PicSizeRates(TotalKosu)
		ReDim cPublicVar.m_PicAlignH(TotalKosu)
		ReDim cPublicVar.m_PicAlignV(TotalKosu)
		
		' 写真名の読み込み
		If 写真名読み込み(StartIndex, TotalKosu) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("写真名") = False Then Return False
			Else
				Return False
			End If
		End If
		
		' タイトルの読み込み
		If タイトル読み込み(StartIndex, TotalKosu) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("タイトル") = False Then Return False
			Else
				Return False
			End If
		End If
		
		' タイトル部分書式の読み込み
		If タイトル部分書式読み込み(StartIndex, TotalKosu) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("タイトル部分書式") = False Then Return False
			Else
				Return False
			End If
		End If
		
		' コメントの読み込み
		If コメント読み込み(StartIndex, TotalKosu) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("コメント") = False Then Return False
			Else
				Return False
			End If
		End If
		
		' コメント部分書式の読み込み
		If コメント部分書式読み込み(StartIndex, TotalKosu) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("コメント部分書式") = False Then Return False
			Else
				Return False
			End If
		End If
		
		' ヘッダーの読み込み
		If ヘッダ読み込み(StartIndex) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("ヘッダ") = False Then Return False
			Else
				Return False
			End If
		End If
		
		' ヘッダー部分書式の読み込み
		If ヘッダ部分書式読み込み(StartIndex) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("ヘッダ部分書式") = False Then Return False
			Else
				Return False
			End If
		End If
		
		' フッターの読み込み
		If フッタ読み込み(StartIndex) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("フッタ") = False Then Return False
			Else
				Return False
			End If
		End If
		
		' フッター部分書式の読み込み
		If フッタ部分書式読み込み(StartIndex) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("フッタ部分書式") = False Then Return False
			Else
				Return False
			End If
		End If
		
		' ページ設定情報の読み込み
		If ページ設定読み込み(StartIndex) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("ページ設定") = False Then Return False
			Else
				Return False
			End If
		End If
		
		' 余白情報の読み込み
		If 余白読み込み(StartIndex, MaxPaperIndex) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("余白") = False Then Return False
			Else
				Return False
			End If
		End If
		
		' ページ番号関連の構造体設定情報の読み込み
		If ページ番号構造体設定読み込み(StartIndex, MaxPaperIndex) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("ページ番号構造体設定") = False Then Return False
			Else
				Return False
			End If
		End If
		
		' ページ基準設定情報の読み込み
		If ページ基準設定読み込み(StartIndex) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("ページ基準設定") = False Then Return False
			Else
				Return False
			End If
		End If
		
		' 罫線余白情報の読み込み
		If 罫線余白設定読み込み(StartIndex) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("罫線余白設定") = False Then Return False
			Else
				Return False
			End If
		End If
		
		' 初期入力設定情報の読み込み
		' Ver.2.22から
		If 初期入力設定読み込み(StartIndex, VerName) = False Then
			' The flag is cleared before asking, so the caller falls back to the defaults even
			' when the user chooses to continue.
			Flag初期入力設定 = False 'アルバムマネージャでは初期入力設定読込失敗はエラーとしない 2005.12.08
			If FlagMessage = True Then
				If ShowDialogMessage("初期入力設定") = False Then Return False
			Else
				Return False
			End If
		End If
		
		' ページ番号設定情報の読み込み
		If ページ番号設定読み込み(StartIndex) = False Then
			' As with the initial-input block, the flag lets the caller install default
			' page-number settings.
			Flagページ番号設定 = False 'アルバムマネージャではページ番号設定読込失敗はエラーとしない 2005.12.05
			If FlagMessage = True Then
				If ShowDialogMessage("ページ番号設定") = False Then Return False
			Else
				Return False
			End If
		End If
		
		' 単語登録設定情報の読み込み
		If 単語登録設定読み込み(StartIndex, VerName) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("単語登録設定") = False Then Return False
			Else
				Return False
			End If
		End If
		
		' グループ名印刷設定の読み込み
		If グループ名印刷設定読み込み(StartIndex) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("グループ名印刷設定") = False Then Return False
			Else
				Return False
			End If
		End If
		
		' 表紙設定情報の読み込み
		If 表紙設定読み込み(VerName, StartIndex) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("表紙設定") = False Then Return False
			Else
				Return False
			End If
		End If
		
		' レイアウト設定情報の読み込み
		If レイアウト設定読み込み(StartIndex) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("レイアウト設定") = False Then Return False
			Else
				Return False
			End If
		End If
		
		' レイアウト情報設定の読み込み
		If レイアウト情報設定読み込み(StartIndex) = False Then
			' データの読込に失敗しました
			If FlagMessage = True Then
				MessageBox.Show("レイアウト情報設定ブロック読み込みでエラーが発生しました。読み込みを中止します。", "アルバムデータ読み込み", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End If
			Return False
		End If
		
		' レイアウト構造体設定の読み込み
		If レイアウト構造体設定読み込み(VerName, StartIndex) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("レイアウト構造体設定") = False Then Return False
			Else
				Return False
			End If
		End If
		
		'Visioオートシェイプの読み込み By 20010518
		ReadObjectInfoByBlock(StartIndex, AlbumIndex, VerName, FlagAlbumAdd, FlagAlbumPreview, FlagAlbumCheck)
		
		' Unlike the other blocks, a shape error shown to the user does not stop the load; without
		' messages it fails.
		If emAutoShapeErrorMessage <> String.Empty Then
			If FlagMessage = True Then
				MessageBox.Show(emAutoShapeErrorMessage, "オートシェイプ読み込み", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			Else
				Return False
			End If
		End If
		
		' 豆図設定情報の読み込み
		If 豆図設定読み込み(StartIndex, FlagAlbumAdd, TotalKosu) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("豆図設定") = False Then Return False
			Else
				Return False
			End If
		End If
		
		' 撮影日設定の読み込み
		If 撮影日設定読み込み(StartIndex, VerName) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("撮影日設定") = False Then Return False
			Else
				Return False
			End If
		End If
		
		' ユーザー定義用紙設定の読み込み
		If cPublicVar.m_FlagPaperSize = ePaperKind.User_Defined Then
			If ユーザー定義用紙設定読み込み(StartIndex) = False Then
				If FlagMessage = True Then
					If ShowDialogMessage("ユーザー定義用紙設定") = False Then Return False
				Else
					Return False
				End If
			End If
		End If
		
		' ページおよびページ番号設定の読み込み
		If ページおよびページ番号設定読み込み(StartIndex) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("ページおよびページ番号設定") = False Then Return False
			Else
				Return False
			End If
		End If
		
		'Visioオートシェイプの読み込み By 20010518
		ReadObjectInfoByBlock(StartIndex, MamezuIndex, VerName, FlagAlbumAdd, FlagAlbumPreview, FlagAlbumCheck)
		
		If emAutoShapeErrorMessage <> String.Empty Then
			If FlagMessage = True Then
				MessageBox.Show(emAutoShapeErrorMessage, "オートシェイプ読み込み", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			Else
				Return False
			End If
		End If
		
		'2001.5.17追加
		'2001.5.21変更
		'写真縮小拡大設定読み込み
		If 写真縮小拡大設定読み込み(StartIndex) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("写真縮小拡大設定") = False Then Return False
			Else
				Return False
			End If
		End If
		
		'初期入力情報順序設定
		If 初期入力情報順序設定読み込み(StartIndex, TotalKosu) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("初期入力情報順序設定") = False Then Return False
			Else
				Return False
			End If
		End If
		
		'タイトルコメント位置設定
		If タイトルコメント位置設定読み込み(StartIndex) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("タイトルコメント位置設定") = False Then Return False
			Else
				Return False
			End If
		End If
		
		'写真番号除外設定確認
		If 写真番号除外設定読み込み(StartIndex, TotalKosu) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("写真番号除外設定") = False Then Return False
			Else
				Return False
			End If
		End If
		
		'写真枠伸縮設定
		If 写真枠伸縮設定読み込み(StartIndex, TotalKosu) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("写真枠拡大設定") = False Then Return False
			Else
				Return False
			End If
		End If
		
		'付箋
		If 付箋設定読み込み(VerName, StartIndex, TotalKosu) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("付箋設定") = False Then Return False
			Else
				Return False
			End If
		End If
		
		'写真自動回転設定
		If 写真自動回転設定読み込み(VerName, StartIndex, TotalKosu) = False Then
			If FlagMessage = True Then
				If ShowDialogMessage("写真自動回転設定") = False Then Return False
			Else
				Return False
			End If
		End If
		
		' Logo settings are skipped when adding an album to existing data, so the current logo is
		' kept.
		If FlagAlbumAdd = False Then
			If ロゴ設定読み込み(VerName, StartIndex, TotalKosu) = False Then
				If FlagMessage = True Then
					If ShowDialogMessage("ロゴ設定") = False Then Return False
				Else
					Return False
				End If
			End If
		End If
		' ================================================
		' 読み込み成功
		Return True
	End Function
	
	''' <summary>
	''' Builds the shape block label from the set and the kind, e.g. Index = AlbumIndex and "矩形"
	''' give "主画像オートシェイプ(矩形)". It returns GetStartIndex's result, which is -1 when no block has that
	''' label. StartIndex advances with each match, so repeated calls find successive objects of the
	''' same kind.
	''' </summary>
	Private Function GetAutoShapeStartIndex(ByRef StartIndex As Integer, ByVal Index As Integer, ByVal strKind As String) As Integer
		'***********************************
		'オートシェイプ情報開始ブロックの位置を返す
		'ブロックがない場合は-1を返す(ex.ver5.3以前のデータ)
		'
		'In : StartIndex                --> 検索開始位置
		' Index                    --> オートシェイプ情報格納枚数(0:主画像)
		' strKind                  --> アルバムデータの該当個数情報
		'
		'戻り値      -1                 --> オートシェイプ情報ブロックがない
		'           IndexNo            --> オートシェイプ情報開始ブロック位置
		'
		'2001/7/11
		'***********************************
		
		Dim AutoShapeInfoStr As String 'オートシェイプ情報格納ｴﾘｱの文字列を格納
		
		If Index = AlbumIndex Then
			AutoShapeInfoStr = "主画像オートシェイプ" & "(" & strKind & ")"
		Else
			AutoShapeInfoStr = "豆図オートシェイプ" & "(" & strKind & ")"
		End If
		
		Return GetStartIndex(StartIndex, AutoShapeInfoStr)
	End Function
	
	Public Function GetKAKUTYOSI(ByVal strFilePath As String) As String
		Dim retpos As Integer
		Dim retKAKUTYOSI As String
		
		Dim i As Integer
		
		' An empty path gives an empty result; otherwise "C:\a\b.alm" gives ".ALM", and a name
		' with no extension gives "".
		If strFilePath = String.Empty Then
			Return String.Empty
		End If
		
		Return Path.GetExtension(strFilePath).ToUpper()
		
	End Function
	
	''' <summary>
	''' The version name of an album file, its second line (e.g. "ProVer3.01.23"), or "" when the
	''' file can't be read.
	''' </summary>
	Public Function GetVerName(ByVal strFilePath As String) As String
		Try
			Using sr As New StreamReader(strFilePath, System.Text.Encoding.GetEncoding("shift_jis"))
				sr.ReadLine()
				' On a one-line file the second ReadLine returns Nothing and Trim throws, so the
				' Catch returns "" as for an unreadable file.
				Return sr.ReadLine().Trim()
			End Using
		Catch
			Return String.Empty
		End Try
	End Function
	
	''' <summary>
	''' Finds the block marker (HeaderMarker, then the block name) from StartIndex on, moves
	''' StartIndex to it and returns the index of the block's first data line; -1 when it is missing.
	''' </summary>
	Public Function GetStartIndex(ByRef StartIndex As Integer, ByVal strBlockName As String) As Integer
		Dim LoopNum As Integer
		
		' The loop stops one short of the last line because each match also reads the following
		' line; an empty or one-line list returns -1.
		For LoopNum = StartIndex To m_strXDataArrayList.Count - 2
			'漢字2個チェックのため小文字にして比較
			If GetAlbumData(LoopNum) = HeaderMarker.ToString AndAlso GetAlbumData(LoopNum + 1).ToLower = strBlockName.ToLower Then
				StartIndex = LoopNum + 2
				Return LoopNum + 2
			End If
		Next
		Return -1
	End Function
	
	''' <summary>Line i (from 0) of the group file being read.</summary>
	Public Function GetAlbumData(ByVal i As Integer) As String
		Return CStr(m_strXDataArrayList(i))
	End Function
	
	''' <summary>
	''' One text item from line k up to the separator "###############", its lines joined with
	''' vbCrLf, taken from the group file's lines (FlagArrayList) or the ledger's (strXData). The
	''' line at k is always taken; k ends past the separator.
	''' </summary>
	Public Function GetstrTextFromTwoWay(ByRef k As Integer, ByVal FlagArrayList As Boolean) As String
		Dim str As String = String.Empty
		Dim i As Integer = 0
		Dim strLine As String
		
		Do
			' One reader serves both buffers: the group file from index 0, or the ledger from
			' index 1.
			If FlagArrayList Then strLine = GetAlbumData(k + i) Else strLine = strXData(k + i)
			If i >= 1 Then
				If strLine = strSeparatorNew Then Exit Do
				str = str & vbCrLf & strLine
			Else
				str = strLine
			End If
			i = i + 1
		Loop
		' Example: lines k = "a", k+1 = "b", k+2 = separator give "a" & vbCrLf & "b", and i ends
		' at 2, so k moves to k+3, the line after the separator.
		k = k + i + 1
		Return str
	End Function
	
	''' <summary>Empties the list of the group file's lines.</summary>
	Public Sub ClearArrayList()
		If m_strXDataArrayList IsNot Nothing Then m_strXDataArrayList.Clear()
	End Sub
	
	''' <summary>The group's path file (NNpath.dat) in the folder, or "" when there is none.</summary>
	Public Function GetDATFilePath(ByVal tmpFolderPath As String) As String
		If Not Directory.Exists(tmpFolderPath) Then Return String.Empty
		' Only the first match that GetFiles returns is used when the folder holds more than one.
		Dim Files() As String = Directory.GetFiles(tmpFolderPath, "??path.dat")
		If Files.Length = 0 Then Return String.Empty
		Return Files(0)
	End Function
	
	''' <summary>
	''' Tells that a block could not be read and asks whether to go on reading. True goes on.
	''' </summary>
	Public Function ShowDialogMessage(ByVal strBlockName As String) As Boolean
		' Any answer but Yes, including closing the dialog, stops the load.
		Return MessageBox.Show(strBlockName & "ブロック読み込みでエラーが発生しました。" & vbCrLf & "読み込みを続行しますか？", "アルバムデータ読み込み", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes
	End Function
	
	''' <summary>
	''' Reads the shape section of set Index (0 = 主画像, 1 = 豆図): the counts of each kind on each
	''' slot, then every object, in the writer's order, into cAlbumObjectDraw.m_col&lt;Kind&gt;(Index)
	''' under the key (slot - 1) * 1000 + n. Set 0 first sizes every slot array to the group's
	''' photo slots. A failure is told through emAutoShapeErrorMessage.
	''' </summary>
	Private Sub ReadObjectInfoByBlock(ByRef StartIndex As Integer, ByVal Index As Integer, ByVal VerName As String, ByVal FlagAlbumAdd As Boolean, ByVal FlagAlbumPreview As Boolean, ByVal FlagAlbumCheck As Boolean)
		' Kinds, Counts and Cols are parallel: entry i of each belongs to the same shape kind, and
		' the order decides the order objects are searched for in the file.
		Dim Kinds() As String = {"矩形", "大括弧", "中括弧", "左大括弧", "直線", "矢印", "楕円", "縦テキストボックス", "横テキストボックス", "画像", "線吹き出し", "多角形", "グループ", "寸法", "ポール", "傾斜文字", "補助線"}
		Dim Counts()(,) As Integer
		Dim Cols() As Hashtable
		Dim k, i, n, Lindex As Integer
		
		emAutoShapeErrorMessage = String.Empty
		Try
			' Only the main-image pass resets the per-slot object totals, sized from the photo
			' array that ReadBlock has just allocated.
			If Index = AlbumIndex Then Call cAlbumMultiShow.ResetAlbumTotalObject(cPublicVar.GetUbound(cPublicVar.PicArray, 0))
			Call SetEachAutoShapeKosu(StartIndex, Index)
			' SetEachAutoShapeKosu fills these count arrays, indexed (set, slot), so
			' Counts(i)(Index, k) is how many objects of kind i sit on slot k.
			Counts = {RectArray, BracketsArray, CurlyBraceArray, LeftBracketArray, LineArray, ArrowArray, EllipseArray, TateTextBoxArray, YokoTextBoxArray, ClipPicArray, LineBalloonArray, PolygonArray, GroupArray, MeasureArray, PoleArray, LeadArray, AddLineArray}
			' The Hashtables are reference objects, so adding through Cols fills the m_col
			' collections themselves.
			Cols = {m_colRect(Index), m_colBrackets(Index), m_colCurlyBrace(Index), m_colLeftBracket(Index), m_colLine(Index), m_colArrow(Index), m_colEllipse(Index), m_colTateTextBox(Index), m_colYokoTextBox(Index), m_colClipPic(Index), m_colLineBalloon(Index), m_colPolygon(Index), m_colGroup(Index), m_colMeasure(Index), m_colPole(Index), m_colLead(Index), m_colAddLine(Index)}
			' Slots run from 1. The bound is taken from the text-box count array and used for
			' every kind.
			For k = 1 To cPublicVar.GetUbound(YokoTextBoxArray, 1)
				For i = 0 To Kinds.Length - 1
					For n = 1 To Counts(i)(Index, k)
						Lindex = GetAutoShapeStartIndex(StartIndex, Index, Kinds(i))
						' Example: the third rectangle on slot 2 gets key (2-1)*1000+3 = "1003". A
						' duplicate key makes Add throw, which ends the whole read through the
						' Catch.
						Cols(i).Add(CStr((k - 1) * 1000 + n), ReadAutoShape(Kinds(i), Lindex, VerName))
					Next n
				Next i
			Next k
		Catch
			' Any failure stops the remaining reads. Objects added before the failure stay in
			' their collections.
			emAutoShapeErrorMessage = IIf(Index = AlbumIndex, "主画像", "豆図") & "オートシェイプの読み込みでエラーが発生しました。"
		End Try
	End Sub
	
	''' <summary>One object of the kind named as in its block label, read from line k on.</summary>
	Private Function ReadAutoShape(ByVal strKind As String, ByVal k As Integer, ByVal VerName As String) As Object
		' Several kinds share one class: the bracket kinds are read as cRect, and arrows as cLine.
		Select Case strKind
			Case "矩形", "大括弧", "中括弧", "左大括弧"
				ReadAutoShape = New cRect
				ReadcRectObjectData(k, ReadAutoShape, VerName, True)
			Case "直線", "矢印"
				ReadAutoShape = New cLine
				ReadcLineObjectData(k, ReadAutoShape, VerName, True)
			Case "楕円"
				ReadAutoShape = New cEllipse
				ReadcEllipseObjectData(k, ReadAutoShape, VerName, True)
			Case "縦テキストボックス", "横テキストボックス"
				ReadAutoShape = New cTextBox
				ReadcTextBoxObjectData(k, ReadAutoShape, VerName, True)
			Case "画像"
				ReadAutoShape = New cClipPic
				ReadcClipPicObjectData(k, ReadAutoShape, VerName, True)
			Case "線吹き出し"
				ReadAutoShape = New cLineBalloon
				ReadcLineBalloonObjectData(k, ReadAutoShape, VerName, True)
			Case "多角形"
				ReadAutoShape = New cPolygon
				ReadcPolygonObjectData(k, ReadAutoShape, VerName, True)
			Case "グループ"
				ReadAutoShape = New cGroup
				ReadcGroupObjectData(k, ReadAutoShape, VerName, True)
			Case "寸法"
				ReadAutoShape = New cMeasure
				ReadcMeasureObjectData(k, ReadAutoShape, VerName, True)
			Case "ポール"
				ReadAutoShape = New cPole
				ReadcPoleObjectData(k, ReadAutoShape, VerName, True)
			Case "傾斜文字"
				ReadAutoShape = New cLead
				ReadcLeadObjectData(k, ReadAutoShape, VerName, True)
			' Of the names in Kinds, only "補助線" reaches this branch. It is stored as a cLine read
			' by the add-line reader.
			Case Else
				ReadAutoShape = New cLine
				ReadcAddLineObjectData(k, ReadAutoShape, VerName, True)
		End Select
	End Function
	
End Module
