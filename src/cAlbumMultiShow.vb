' Keeps the shared working state for several album groups shown as tabs, resets that state for one
' group, and reads per-page layout settings from the stored groups. InitializeIndicatedAlbumGroup
' runs ResetPublicVar and then AlbumMultiShowRestoreData. ResetPublicVar sizes the page, text and
' slot arrays from the layout type, and copies number and style settings from tables keyed by the
' current tab, sheet and paper values. The GetAlbum getters turn a tab index into a storage index
' with GetAlbumIndex, clamp the page number, then read tempAlbumStyles at that page's tab, sheet
' and paper values plus the group index. All of this state lives in public module fields, so
' m_AlbumTabNum and the per-group arrays must be filled before any getter is called.
Option Strict Off
Option Explicit On
Partial Module cAlbumMultiShow
	Private Const m_ItemHeight As Integer = 20
	
	'Tab管理用作業用変数
	Public m_AlbumTabIndex As Integer
    ''' <summary>
    ''' Number of open group tabs. GetAlbumGroupName and GetOutPutTotalPicNum accept tab indexes 0
    ''' through m_AlbumTabNum - 1 only.
    ''' </summary>
    Public m_AlbumTabNum As Integer
	
	'現在のページ数保存用変数（FORM間のデータ転送に使用する）
	Public m_OldTabIndex As Integer
	
	'各々のアルバムグループ用の変数＝＞各々のグループを管理する
	'//////////////////V2.1.0.4/////////////////////////////////////////////////////////////////////

    ' V2.4.1.1☆
    ' V2.4.1.1★
    ' V2.11.0.1①↓
    '▼V2.3.1.2①
    '▲V2.3.1.2①

    '----V1.6.0.1①----
    '////////////////////V2.2.0.0⑪////////////////////////////////////////////
    '////////////////////////////////////////////////////////////////////////////////////
    '----V1.6.0.1②----
    '----V1.6.0.1⑧----
    '----V1.6.0.1⑨----
    '----V1.6.0.1③----
    '----V1.6.0.1⑩----
    '----V1.6.0.1⑥----
    ' 最終的にアルバム構成の最終決定タイプを表す↓
    ' 最終的にアルバム構成の最終決定タイプを表す↑
    '---------------------------------------------Ver1.6.0.4-------------------------------------------------------------
    'SATUEI BIテーマ用

	' 06/01/06
	'MAXMAMEZU数保持用の配列を追加
	'///////////////////////////V2.2.1.0///////////////////////////////////////////
	'                                                                 //05/02/10 ADD start
	'                                                                 //05/02/10 ADD end
	' V2.3.1.4－5↓
	'////////////////////////V2.4.1.4－14///////////////////////////////////
    ' V2.11.0.1②↓
    ' V2.11.0.1②↑

    ' V2.0.0.1③
    ' 個々のコントロール配列を何個作れるか知る変数
    ' V2.2.1.0
    Public tempAlbumcolYokoTextBox(-1)() As System.Collections.Hashtable
    ''' <summary>
    ''' These per-group object tables are declared with a bound of -1. That makes each one an empty
    ''' array of length zero rather than Nothing, so Length and UBound work on them before any group
    ''' is added.
    ''' </summary>
    Public tempAlbumcolTateTextBox(-1)() As System.Collections.Hashtable
    Public tempAlbumcolArrow(-1)() As System.Collections.Hashtable
    Public tempAlbumcolEllipse(-1)() As System.Collections.Hashtable
    Public tempAlbumcolRect(-1)() As System.Collections.Hashtable
    Public tempAlbumcolLine(-1)() As System.Collections.Hashtable
    Public tempAlbumcolBrackets(-1)() As System.Collections.Hashtable
    Public tempAlbumcolCurlyBrace(-1)() As System.Collections.Hashtable
    Public tempAlbumcolLeftBracket(-1)() As System.Collections.Hashtable
    Public tempAlbumcolClipPic(-1)() As System.Collections.Hashtable
    Public tempAlbumcolLineBalloon(-1)() As System.Collections.Hashtable
    Public tempAlbumcolPolygon(-1)() As System.Collections.Hashtable
    Public tempAlbumcolPole(-1)() As System.Collections.Hashtable
    Public tempAlbumcolGroup(-1)() As System.Collections.Hashtable
    Public tempAlbumcolMeasure(-1)() As System.Collections.Hashtable
    Public tempAlbumcolLead(-1)() As System.Collections.Hashtable
    Public tempAlbumcolAddLine(-1)() As System.Collections.Hashtable
    '////////////////////////////////////////////////////////////////////////////
    Public tempAlbumChangeIndex() As Integer      '変更されたタブ項目のインデックス(V2.0.0.0⑬)
    ' 以下４つはExcel方式のOUTPUT用変数(2000.02.16)
    '----V1.5.2.4⑥----
    ' 06/08/03 項目まで忠実にWord出力チェックを行う為、名称横幅を調整できるよう変数追加 START
    ' 06/08/03 項目まで忠実にWord出力チェックを行う為、名称横幅を調整できるよう変数追加 END
	'このグループに関する参照写真定義
	Public m_FlagfrmGroupTargetShown As Boolean = False 'フォーム群へのターゲット変更で参照されたことを示すフラグ
    ' V2.4.1.5④↓
    Public mP() As Integer
	' V2.4.1.5④↑
    ' 以下はユーザ専用規格用変数　V2.0.0.1①
    ' 最終的にアルバムフォルダ名　（個人用規格版でのみ使用）
	Public m_AlbumGroupName() As String
	
	' 書き換えタブ番号　（個人用規格版でのみ使用）
	Public m_MouseOnTabIndex As Integer = -1 ' 新規にTab上で選択されたタブ番号
	' V2.4.1.1★
   	Public tempAlbumTempDataFolderPath() As String ' 作業フォルダパス　作成時は''でありFormParentActivateで値をセットする（残しておく場合はこの変数）
	Public m_OutPutTotalPicNum As Integer 'OUPUTタブで選択されたアルバムグループから総写真枚数を取得する（個人用規格版でのみ使用）
	
    ' === 2003.11.11 ===

    ' 06/04/03　Redo Unsdの時、中間でDwによる再描画をしないようにする為のフラグを追加 START
    ' 06/04/03　Redo Unsdの時、中間でDwによる再描画をしないようにする為のフラグを追加 END

	Public Sub InitializeIndicatedAlbumGroup(ByVal Index As Integer)
		' The reset runs first, so every working array and setting for this Index starts from its
		' reset state before the group's data is restored over it.
		Call ResetPublicVar(Index)
		Call AlbumMultiShowRestoreData(Index)
	End Sub
	' 初期化項目
	' MAX PICNUM
	' 各々の表紙文字列
	' 参照時、はじめて見る際にセットする
	' 罫線を描くかどうか
	' タイトル１ならどれを表示するか
	' コメントの複数行での選択情報
	' ファイル拡張子（.JPG etc）を表示するかどうか
	' 撮影日付文字列形式（例：2000/10/19）
	' 日付の接頭文字
	' 日付の接頭文字を表示するかどうか
	' True=上部,False=下部に表示
	' 0=左,1=中央,2=右に表示
    ' 最終的にアルバム構成の最終決定タイプを表す
	' 写真番号のフォント名
	' 写真番号のフォントサイズ
	' Start:一括入力にて各々の写真情報をユーザが入力する際に使用 V2.0.0.1⑪--------------------------
	Private Sub ResetPublicVar(ByVal Index As Integer)
		' V2.2.0.5④
        On Error Resume Next
		' In VB.NET this line declares i, j and k all as Integer. j and k are reused later as
		' scratch indexes into the setting tables.
		Dim i, j, k As Integer
		' On Error Resume Next is active for the whole procedure. A failing statement, such as an
		' out-of-range table index, is skipped and the variable it would have set keeps its
		' previous value.
		m_MaxPicNum = 0 'アルバム編集画面で使用するグループの最大表示可能写真枚数
		m_MaxMamezuNum = 0 'アルバム編集画面で使用するグループの最大表示可能写真枚数
		LastPicNum = 0
		m_PageStartNum = 1
		m_FlagTCAlternated = True
        ' The layout type decides the page count. SinglePage gives one page with m_PageNumL 1.
        ' Single_DoublePage gives two pages with m_PageNumL 1. Any other value gives two pages
        ' with m_PageNumL 0. Every page starts from the current tab, sheet and paper selection.
        If LayoutType = LayoutPage.SinglePage Then
            ' ReDim without Preserve creates indexes 0 and 1 and drops the old page info. Index 0
            ' is filled after the branch.
            ReDim tmPageInfo(1)
            j = 1
            tmPageInfo(j).tmLayoutStyle = m_SelectedTabNum
            tmPageInfo(j).tmSelectedPicSheetNum = m_SelectedPicSheetNum
            tmPageInfo(j).tmFlagSelectedPaper = m_FlagSelectedPaper
            m_PageNumL = 1
            m_TotalpageNum = 1
        ElseIf LayoutType = LayoutPage.Single_DoublePage Then           ' 1P、2P
            ReDim tmPageInfo(2)
            k = 1
            tmPageInfo(k).tmLayoutStyle = m_SelectedTabNum
            tmPageInfo(k).tmSelectedPicSheetNum = m_SelectedPicSheetNum
            tmPageInfo(k).tmFlagSelectedPaper = m_FlagSelectedPaper
            ' Page 2 takes the same layout settings as page 1.
            tmPageInfo(2) = tmPageInfo(1)
            m_PageNumL = 1
            m_TotalpageNum = 2
        Else                                                    ' Else 2P、1P
            ReDim tmPageInfo(2)
            tmPageInfo(1).tmLayoutStyle = m_SelectedTabNum
            tmPageInfo(1).tmSelectedPicSheetNum = m_SelectedPicSheetNum
            tmPageInfo(1).tmFlagSelectedPaper = m_FlagSelectedPaper
            tmPageInfo(2) = tmPageInfo(1)
            ' This branch differs from Single_DoublePage only in setting m_PageNumL to 0 instead
            ' of 1.
            m_PageNumL = 0
            m_TotalpageNum = 2
        End If

        ' Must follow the branch, because the per-slot arrays are sized from m_TotalpageNum, which
        ' the branch has just set.
        Call ResetAlbumTotalObject(GetTotalKosu(m_TotalpageNum), False, False, False, False)

        m_AlbumThumbBitmap = Nothing

		' Placed after the branch so that, for all three layout types, slot 0 mirrors page 1.
		tmPageInfo(0) = tmPageInfo(1)	  ' 便宜上左ページに格納する（定形ではない);
		
		' Three photo slots per page. For example, two pages give k = 6, so the photo, title and
		' comment arrays get indexes 0 to 6.
		k = m_TotalpageNum * 3
		ReDim PicArray(k)
		ReDim TitleArray(k)
		'///////////////////////////////////////////V2.1.0.4//////////////////////////////////////////////////////////
		ReDim RTFTitleArray(k)
		ReDim CommentArray(k)
		'///////////////////////////////////////////V2.1.0.4//////////////////////////////////////////////////////////
		ReDim RTFCommentArray(k)
		' Header and footer arrays hold one entry per page. With two pages they span indexes 0 to
		' 2.
		ReDim HeaderArray(m_TotalpageNum)
		'///////////////////////////////////////////V2.1.0.4//////////////////////////////////////////////////////////
		ReDim RTFHeaderArray(m_TotalpageNum)
		'///////////////////////////////////////////V2.1.0.4//////////////////////////////////////////////////////////
		ReDim FooterArray(m_TotalpageNum)
		'///////////////////////////////////////////V2.1.0.4//////////////////////////////////////////////////////////
		ReDim RTFFooterArray(m_TotalpageNum)
		'///////////////////////////////////////////V2.1.0.4//////////////////////////////////////////////////////////
		For i = 1 To k '初期化(ページ数*3)
			' Only indexes 1 to k are set to an empty string. Index 0, after ReDim, holds Nothing.
			PicArray(i) = ""
			TitleArray(i) = ""
			CommentArray(i) = ""
			'///////////////////////////////////////////V2.1.0.4//////////////////////////////////////////////////////////
			RTFCommentArray(i) = ""
			'///////////////////////////////////////////V2.1.0.4//////////////////////////////////////////////////////////
			RTFTitleArray(i) = ""
			'///////////////////////////////////////////V2.1.0.4//////////////////////////////////////////////////////////
		Next 
		For i = 1 To m_TotalpageNum
			HeaderArray(i) = ""
			FooterArray(i) = ""
			'///////////////////////////////////////////V2.1.0.4//////////////////////////////////////////////////////////
			RTFHeaderArray(i) = ""
			RTFFooterArray(i) = ""
		Next 
		'///////////////////////////////////////////V2.1.0.4//////////////////////////////////////////////////////////
		j = m_FlagSelectedPaper
		' The number display settings are read from the entry for the current paper value. If that
		' index is out of range, Resume Next leaves each m_ variable unchanged.
		m_FlagShowNumber = tmNumberInfomation(j).tmFlagShowNumber 'データが壊れている場合の処理を追加　V2.2.0.1⑦
		m_FlagTBSelect = tmNumberInfomation(j).tmFlagTBSelect
		m_FlagPosition = tmNumberInfomation(j).tmFlagPosition
		m_TBSpace = tmNumberInfomation(j).tmTBSpace
		m_NumFontName = tmNumberInfomation(j).tmNumFontName
		m_NumFontSize = tmNumberInfomation(j).tmNumFontSize
		'//////////////////////////////////////////////////////////////////////////////////////V2.1.0.4//
		'//////////////////////////////////////////////////////////////////////////////////////V2.1.0.4//
		i = m_SelectedTabNum
		j = m_SelectedPicSheetNum
		k = m_FlagSelectedPaper
		' Style settings are looked up by the same tab, sheet and paper values that were stored in
		' tmPageInfo above.
		m_FlagKeisenShow = tmStyle(i, j, k).tmKeisenShow 'データが壊れている場合の処理を追加　V2.2.0.0⑪
		'//////////////////////////////////////////////////////////////////////////////////////V2.1.0.4//
		'//////////////////////////////////////////////////////////////////////////////////////V2.1.0.4//
		m_FlagYohakuShow = tmStyle(i, j, k).tmYohakuShow 'データが壊れている場合の処理を追加　V2.2.0.1⑥
		' The stored integer is cast to EnumShowSelect. TitleIncludePicNum compares this kind of
		' value.
		m_TitleShowOneSelect = CType(tmStyle(i, j, k).tmTitleShowSelect, mObjectCommon.EnumShowSelect) 'データが壊れている場合の処理を追加　V2.2.0.0⑪
		m_CommentShowMultiSelect = tmStyle(i, j, k).tmCommentShowSelect 'データが壊れている場合の処理を追加　V2.2.0.0⑪
		m_FileExtention = tmStyle(i, j, k).tmFileExtention
		m_PictureDateFormat = tmStyle(i, j, k).tmPictureDateFormat
		m_FlagDatePrefix = tmStyle(i, j, k).tmFlagDatePrefix
		m_strDatePrefix = tmStyle(i, j, k).tmstrDatePrefix
		m_strPicNumFormatLeft = tmStyle(i, j, k).tmstrPicNumFormatLeft
		m_strPicNumFormatRight = tmStyle(i, j, k).tmstrPicNumFormatRight
		m_PicStartNum = tmStyle(i, j, k).tmPicStartNum
		m_PicNumFormat = tmStyle(i, j, k).tmPicNumFormat
		
		'-------------------------------Start:1.5.2.5.2----------------------------------------
		'一括入力
		'-------------------------------End:1.5.2.5.2------------------------------------------
        ' === 2003.11.11 ===
		'コメント改行表示するかどうかのフラグ
		m_FlagCommentKeisenDraw = m_FlagKeisenShow
		' Comment rule drawing copies the rule display flag that was just read from the style
		' table. The start number kind is always reset to MM_StartNum.
		m_StartNumKind = mObjectCommon.EnumStartNumKind.MM_StartNum
		
		'////////////////////////////////V2.4.1.1++////////////////////////////////////////
		Call SetAlbumGroupName(Index, GetAlbumGroupName(Index))
		' Both logo file names are cleared, so no logo carries over from the previous group.
		m_HeaderFooterLogoInfo.HeaderLogoInfo.strFileName = ""
		m_HeaderFooterLogoInfo.FooterLogoInfo.strFileName = ""
		
        ' V2.4.2.3⑤
        Call ResetStyleColCount()
		
		' 06/04/03　Redo Unsdの時、中間でDwによる再描画をしないようにする為のフラグを追加 START
		'               中でResetStyleColCountを呼んでいるのでここでTrueにしておく、それ以降の
		'               Styleの変更に対しDwを発生させる
		m_FlagReDoUnDoSetted = True
		' 06/04/03　Redo Unsdの時、中間でDwによる再描画をしないようにする為のフラグを追加 END
		
	End Sub
	
	
	' V2.0.0.1⑨
	Function TitleIncludePicNum(ByVal tmpTitleShowSelect As mObjectCommon.EnumShowSelect) As Boolean
		'写真番号を含むtitleのShowSelectかどうかを返す
		
		TitleIncludePicNum = False
		' Only an exact match with mm_OnlyPicNum counts here. CommentIncludePicNum also tests the
		' mm_PicNum bit.
		If tmpTitleShowSelect = mObjectCommon.EnumShowSelect.mm_OnlyPicNum Then
			TitleIncludePicNum = True
		End If
	End Function
	
	' V2.0.0.1⑨
	Function CommentIncludePicNum(ByVal tmpCommentShowSelect As Integer) As Boolean
		'写真番号を含むcommentのShowSelectかどうかを返す
		
		CommentIncludePicNum = False
		' True for the exact mm_OnlyPicNum value, or when the bitwise And with mm_PicNum is
		' nonzero. Option Strict Off lets that integer act as a Boolean, so a combined value that
		' carries the mm_PicNum bit also returns True.
		If (tmpCommentShowSelect = mObjectCommon.EnumShowSelect.mm_OnlyPicNum) Or (tmpCommentShowSelect And mObjectCommon.EnumShowSelect.mm_PicNum) Then
			CommentIncludePicNum = True
		End If
	End Function
	
	' V2.0.0.1⑮
	Private Function GetOutPutTotalPicNum() As Integer
		'OUTPUTタブでTRUEとされているGroupの総Photo枚数を求める
		Dim i, k, AlbumIndex, OutPutTotalPic As Integer
		OutPutTotalPic = 0
		' Only tabs whose m_GroupTabOutPut entry is True are counted. Each tab is mapped to its
		' storage index before its photo list is read.
		For i = 0 To m_AlbumTabNum - 1
			If m_GroupTabOutPut(i) = True Then
				AlbumIndex = GetAlbumIndex(i)
				' The scan starts at index 0 and counts every non-empty entry. For example,
				' entries "", "a.jpg", "b.jpg" add 2.
				For k = 0 To GetUbound(tempAlbumPicArray(AlbumIndex), 0)
					If tempAlbumPicArray(AlbumIndex)(k) <> "" Then
						OutPutTotalPic = OutPutTotalPic + 1
					End If
				Next 
			End If
		Next 
		GetOutPutTotalPicNum = OutPutTotalPic
	End Function
	
	Public Function GetAlbumGroupName(ByVal Index As Integer) As String
		'指定されたアルバム番号のグループフォルダ名を返す
		'なおグループフォルダはm_TempData配下にあるとする
		On Error GoTo PROC_ERR
		' The range check uses tab positions. The name array is then read at the index
		' GetAlbumIndex returns for that tab.
		If (Index >= 0) And (Index <= (cAlbumMultiShow.m_AlbumTabNum - 1)) Then
			GetAlbumGroupName = m_AlbumGroupName(GetAlbumIndex(Index))
		Else
			GetAlbumGroupName = ""
		End If
PROC_EXIT: 
		Exit Function
' Any runtime error in the lookup, such as an unsized name array, yields an empty string instead
' of raising.
PROC_ERR: 
		GetAlbumGroupName = ""
		GoTo PROC_EXIT
	End Function
	
	''' <summary>
	''' Callers pass a storage index that has already been mapped. A PageNum above the upper bound
	''' of that group's page info becomes 0, and any other value passes through unchanged. With an
	''' upper bound of 2, PageNum 3 gives 0, PageNum 1 gives 1, and a negative PageNum is returned
	''' as is.
	''' </summary>
	Private Function GetOnCaseOfInvalidPageNum(ByVal Index As Integer, ByVal PageNum As Integer) As Integer
		'開いている段数より小さい数のページを指している場合は、先頭段の情報を返す
		If GetUbound(tempAlbumPageInfo(Index), 0) < PageNum Then
			GetOnCaseOfInvalidPageNum = 0
		Else
			GetOnCaseOfInvalidPageNum = PageNum
		End If
	End Function
	
	''' <summary>
	''' Shared pattern of the getters below: map the tab to its storage index, clamp the page, then
	''' read the style at the page's layout, sheet and paper values in that group's slice of
	''' tempAlbumStyles. An error jumps to PROC_EXIT, so the function returns its type's default,
	''' here False.
	''' </summary>
	Public Function GetAlbumFlagHeader(ByVal Index As Integer, ByVal PageNum As Integer) As Boolean
		On Error GoTo PROC_ERR
		Index = GetAlbumIndex(Index)
		'---------------開いている段数より小さい数のページを指している場合は、先頭段の情報を返す----------------
		PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
		'---------------------------------------------------------------------------------------------
		With tempAlbumPageInfo(Index)(PageNum)
			GetAlbumFlagHeader = tempAlbumStyles(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper, Index).tmFlagHeader
		End With
PROC_EXIT: 
		Exit Function
PROC_ERR: 
		GoTo PROC_EXIT
	End Function
	
	''' <summary>
	''' Header logo visibility for the page's style. It returns False when any lookup fails.
	''' </summary>
	Public Function GetAlbumHeaderLogoFlagShow(ByVal Index As Integer, ByVal PageNum As Integer) As Boolean
		On Error GoTo PROC_ERR
		Index = GetAlbumIndex(Index)
		'---------------開いている段数より小さい数のページを指している場合は、先頭段の情報を返す----------------
		PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
		'---------------------------------------------------------------------------------------------
		With tempAlbumPageInfo(Index)(PageNum)
			GetAlbumHeaderLogoFlagShow = tempAlbumStyles(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper, Index).tmHeaderLogoinfo.FlagShow
		End With
PROC_EXIT: 
		Exit Function
PROC_ERR: 
		GoTo PROC_EXIT
	End Function
	
	''' <summary>
	''' Footer counterpart of the header logo flag, with the same clamping and the same False on
	''' error.
	''' </summary>
	Public Function GetAlbumFooterLogoFlagShow(ByVal Index As Integer, ByVal PageNum As Integer) As Boolean
		On Error GoTo PROC_ERR
		Index = GetAlbumIndex(Index)
		'---------------開いている段数より小さい数のページを指している場合は、先頭段の情報を返す----------------
		PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
		'---------------------------------------------------------------------------------------------
		
		With tempAlbumPageInfo(Index)(PageNum)
			GetAlbumFooterLogoFlagShow = tempAlbumStyles(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper, Index).tmFooterLogoinfo.FlagShow
		End With
PROC_EXIT: 
		Exit Function
PROC_ERR: 
		GoTo PROC_EXIT
	End Function
	
	''' <summary>
	''' Header logo height from the page's style record. It returns 0 if the group or style lookup
	''' raises an error.
	''' </summary>
	Public Function GetAlbumHeaderLogoHeight(ByVal Index As Integer, ByVal PageNum As Integer) As Integer
		On Error GoTo PROC_ERR
		Index = GetAlbumIndex(Index)
		'---------------開いている段数より小さい数のページを指している場合は、先頭段の情報を返す----------------
		PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
		'---------------------------------------------------------------------------------------------
		
		With tempAlbumPageInfo(Index)(PageNum)
			GetAlbumHeaderLogoHeight = tempAlbumStyles(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper, Index).tmHeaderLogoinfo.LogoHeight
		End With
PROC_EXIT: 
		Exit Function
PROC_ERR: 
		GoTo PROC_EXIT
	End Function
	
	''' <summary>
	''' Horizontal alignment of the header logo. On error it returns the default nAlignH value,
	''' which is the enum's zero value.
	''' </summary>
	Public Function GetAlbumHeaderLogoAlignH(ByVal Index As Integer, ByVal PageNum As Integer) As mObjectCommon.nAlignH
		On Error GoTo PROC_ERR
		Index = GetAlbumIndex(Index)
		'---------------開いている段数より小さい数のページを指している場合は、先頭段の情報を返す----------------
		PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
		'---------------------------------------------------------------------------------------------
		
		With tempAlbumPageInfo(Index)(PageNum)
			GetAlbumHeaderLogoAlignH = tempAlbumStyles(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper, Index).tmHeaderLogoinfo.AlignH
		End With
PROC_EXIT: 
		Exit Function
PROC_ERR: 
		GoTo PROC_EXIT
	End Function
	
	''' <summary>
	''' Vertical alignment of the header logo. It falls back to the zero value of nAlignV on any
	''' error.
	''' </summary>
	Public Function GetAlbumHeaderLogoAlignV(ByVal Index As Integer, ByVal PageNum As Integer) As mObjectCommon.nAlignV
		On Error GoTo PROC_ERR
		Index = GetAlbumIndex(Index)
		'---------------開いている段数より小さい数のページを指している場合は、先頭段の情報を返す----------------
		PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
		'---------------------------------------------------------------------------------------------
		
		With tempAlbumPageInfo(Index)(PageNum)
			GetAlbumHeaderLogoAlignV = tempAlbumStyles(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper, Index).tmHeaderLogoinfo.AlignV
		End With
PROC_EXIT: 
		Exit Function
PROC_ERR: 
		GoTo PROC_EXIT
	End Function
	
	
	' V2.4.1.4－14
	Public Function GetAlbumFooterLogoHeight(ByVal Index As Integer, ByVal PageNum As Integer) As Integer
		On Error GoTo PROC_ERR
		Index = GetAlbumIndex(Index)
		'---------------開いている段数より小さい数のページを指している場合は、先頭段の情報を返す----------------
		PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
		'---------------------------------------------------------------------------------------------
		
		With tempAlbumPageInfo(Index)(PageNum)
			GetAlbumFooterLogoHeight = tempAlbumStyles(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper, Index).tmFooterLogoinfo.LogoHeight
		End With
PROC_EXIT: 
		Exit Function
PROC_ERR: 
		GoTo PROC_EXIT
	End Function
	
	''' <summary>
	''' Footer logo horizontal alignment, taken from the same style record as the other footer
	''' values for that page.
	''' </summary>
	Public Function GetAlbumFooterLogoAlignH(ByVal Index As Integer, ByVal PageNum As Integer) As mObjectCommon.nAlignH
		On Error GoTo PROC_ERR
		Index = GetAlbumIndex(Index)
		'---------------開いている段数より小さい数のページを指している場合は、先頭段の情報を返す----------------
		PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
		'---------------------------------------------------------------------------------------------
		
		With tempAlbumPageInfo(Index)(PageNum)
			GetAlbumFooterLogoAlignH = tempAlbumStyles(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper, Index).tmFooterLogoinfo.AlignH
		End With
PROC_EXIT: 
		Exit Function
PROC_ERR: 
		GoTo PROC_EXIT
	End Function
	
	''' <summary>
	''' Footer logo vertical alignment. Like the others, an out-of-range page is first replaced by
	''' page 0.
	''' </summary>
	Public Function GetAlbumFooterLogoAlignV(ByVal Index As Integer, ByVal PageNum As Integer) As mObjectCommon.nAlignV
		On Error GoTo PROC_ERR
		Index = GetAlbumIndex(Index)
		'---------------開いている段数より小さい数のページを指している場合は、先頭段の情報を返す----------------
		PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
		'----------------------------------------------------V2.4.1.4－14--------------------------------
		
		With tempAlbumPageInfo(Index)(PageNum)
			GetAlbumFooterLogoAlignV = tempAlbumStyles(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper, Index).tmFooterLogoinfo.AlignV
		End With
PROC_EXIT: 
		Exit Function
PROC_ERR: 
		GoTo PROC_EXIT
	End Function
	
	''' <summary>
	''' Title display flag of the page's style. It returns False on error.
	''' </summary>
	Public Function GetAlbumFlagTitle(ByVal Index As Integer, ByVal PageNum As Integer) As Boolean
		On Error GoTo PROC_ERR
		Index = GetAlbumIndex(Index)
		'---------------開いている段数より小さい数のページを指している場合は、先頭段の情報を返す----------------
		PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
		'---------------------------------------------------------------------------------------------
		With tempAlbumPageInfo(Index)(PageNum)
			GetAlbumFlagTitle = tempAlbumStyles(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper, Index).tmFlagTitle
		End With
PROC_EXIT: 
		Exit Function
PROC_ERR: 
		GoTo PROC_EXIT
	End Function
	
	''' <summary>
	''' Comment display flag of the page's style. It returns False on error.
	''' </summary>
	Public Function GetAlbumFlagComment(ByVal Index As Integer, ByVal PageNum As Integer) As Boolean
		On Error GoTo PROC_ERR
		Index = GetAlbumIndex(Index)
		'---------------開いている段数より小さい数のページを指している場合は、先頭段の情報を返す----------------
		PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
		'---------------------------------------------------------------------------------------------
		With tempAlbumPageInfo(Index)(PageNum)
			GetAlbumFlagComment = tempAlbumStyles(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper, Index).tmFlagComment
		End With
PROC_EXIT: 
		Exit Function
PROC_ERR: 
		GoTo PROC_EXIT
	End Function
	
	''' <summary>
	''' Footer display flag of the page's style. It returns False on error.
	''' </summary>
	Public Function GetAlbumFlagFooter(ByVal Index As Integer, ByVal PageNum As Integer) As Boolean
		On Error GoTo PROC_ERR
		Index = GetAlbumIndex(Index)
		'---------------開いている段数より小さい数のページを指している場合は、先頭段の情報を返す----------------
		PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
		'---------------------------------------------------------------------------------------------
		With tempAlbumPageInfo(Index)(PageNum)
			GetAlbumFlagFooter = tempAlbumStyles(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper, Index).tmFlagFooter
		End With
PROC_EXIT: 
		Exit Function
PROC_ERR: 
		GoTo PROC_EXIT
	End Function
	
	''' <summary>
	''' Vertical count from the style record. It returns 0 when the lookup fails.
	''' </summary>
	Public Function GetAlbumTateNum(ByVal Index As Integer, ByVal PageNum As Integer) As Integer
		On Error GoTo PROC_ERR
		Index = GetAlbumIndex(Index)
		'---------------開いている段数より小さい数のページを指している場合は、先頭段の情報を返す----------------
		PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
		'---------------------------------------------------------------------------------------------
		With tempAlbumPageInfo(Index)(PageNum)
			GetAlbumTateNum = tempAlbumStyles(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper, Index).tmTatenum
		End With
PROC_EXIT: 
		Exit Function
PROC_ERR: 
		GoTo PROC_EXIT
	End Function
	
	''' <summary>
	''' Horizontal count from the style record. It returns 0 when the lookup fails.
	''' </summary>
	Public Function GetAlbumYokoNum(ByVal Index As Integer, ByVal PageNum As Integer) As Integer
		On Error GoTo PROC_ERR
		Index = GetAlbumIndex(Index)
		'---------------開いている段数より小さい数のページを指している場合は、先頭段の情報を返す----------------
		PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
		'-----------------------------------------------------V2.4.1.4－14-------------------------------
		With tempAlbumPageInfo(Index)(PageNum)
			GetAlbumYokoNum = tempAlbumStyles(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper, Index).tmYokonum
		End With
PROC_EXIT: 
		Exit Function
PROC_ERR: 
		GoTo PROC_EXIT
	End Function
	
	''' <summary>
	''' Reads only the page's paper value and never consults tempAlbumStyles. The values 0, 2, 4, 6
	''' and 8 give 0, and every other value gives 1. For example, paper 3 gives 1, and paper 10 also
	''' gives 1 because it is outside the listed set.
	''' </summary>
	Public Function GetAlbumFlagTY(ByVal Index As Integer, ByVal PageNum As Integer) As Integer
		On Error GoTo PROC_ERR
		Index = GetAlbumIndex(Index)
		'---------------開いている段数より小さい数のページを指している場合は、先頭段の情報を返す----------------
		PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
		'---------------------------------------------------------------------------------------------
		With tempAlbumPageInfo(Index)(PageNum)
			Select Case .tmFlagSelectedPaper
				Case 0, 2, 4, 6, 8
					GetAlbumFlagTY = 0
				Case Else
					GetAlbumFlagTY = 1
			End Select
		End With
PROC_EXIT: 
		Exit Function
PROC_ERR: 
		GoTo PROC_EXIT
	End Function
	
	''' <summary>
	''' This getter has no error handler, so a bad group index or style index raises to the caller
	''' instead of returning 0.
	''' </summary>
	Public Function GetAlbumPhotoMin(ByVal Index As Integer, ByVal PageNum As Integer) As Integer
		Index = GetAlbumIndex(Index)
		'---------------開いている段数より小さい数のページを指している場合は、先頭段の情報を返す----------------
		PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
		'---------------------------------------------------------------------------------------------
		With tempAlbumPageInfo(Index)(PageNum)
			GetAlbumPhotoMin = tempAlbumStyles(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper, Index).tmPhotoMin
		End With
	End Function
	
	''' <summary>
	''' Also without an error handler, so lookup failures reach the caller. The value is returned as
	''' a Single.
	''' </summary>
	Public Function GetAlbumnRatio(ByVal Index As Integer, ByVal PageNum As Integer) As Single
		Index = GetAlbumIndex(Index)
		'---------------開いている段数より小さい数のページを指している場合は、先頭段の情報を返す----------------
		PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
		'----------------------------------V2.4.1.4－14---------------------------------------------------
		With tempAlbumPageInfo(Index)(PageNum)
			GetAlbumnRatio = tempAlbumStyles(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper, Index).tmnRatio
		End With
	End Function
	
	''' <summary>
	''' Sizes every per-slot array of the working group to TotalKosu slots (index 0 unused) and
	''' empties the object collections of both sets. The one caller's four flags select nothing
	''' here: the whole reset is always done.
	''' </summary>
	Public Sub ResetAlbumTotalObject(ByVal TotalKosu As Integer, ByVal ParamArray Flags() As Boolean)
		' Object counts are reset and the object collections freed before the slot arrays are
		' resized. ReDim without Preserve then discards every earlier entry. For example, a
		' TotalKosu of 6 gives indexes 0 to 6 in each array.
		Call ResetObjectCountArrays(TotalKosu)
		Call cAlbumObject.FreeCollection()
		
		ReDim MamezuPicArray(TotalKosu)
		ReDim MamezuShowArray(TotalKosu)
		ReDim MamezuSizeArray(TotalKosu)
		ReDim m_AlbumPicInfo(TotalKosu)
	End Sub
	
	''' <summary>
	''' Resets the count of the style lists. The converter keeps no style list, so there is nothing
	''' to reset.
	''' </summary>
	Public Sub ResetStyleColCount()
	End Sub
	
	''' <summary>The number of the last photo slot that holds a picture, 0 when none does.</summary>
	Public Function GetLastPicNum() As Integer
		' Scans backward from the top index, so the first non-empty entry found is the
		' highest-numbered photo.
		Dim i As Integer
		' Index 0 is never checked. If PicArray holds "", "a", "", "" at indexes 0 to 3, the
		' result is 1.
		For i = GetUbound(PicArray, 0) To 1 Step -1
			If PicArray(i) <> String.Empty Then Return i
		Next
		Return 0
	End Function
	
End Module
