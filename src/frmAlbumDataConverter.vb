''' <summary>
''' Lets the user pick an album data file (.alm or .almt) by file dialog or by dropping it on
''' GroupBox1 or lblOrgAlbumPath, then converts it to one of two target versions. Selecting a file
''' stores its path and folder in emstrFilePath and emstrFolderPath, reads its version name into
''' OrgAlbumVerName through GetVerName, enables btnConvert only when IsVersionNameOver accepts that
''' name, and lists the data the target version will lose through ShowLosingData. The radio buttons
''' set m_TargetDataVersion and refresh that list, but only after Shown has set FlagFormShown. Load
''' must run first: it fills the unit-conversion factors, folder-name constants and background-board
''' styles before btnConvert_Click reads the file with mFileOpen.AlbumFileOpen and writes it with
''' mFileSave.FileSave into a new sibling folder. The window position is saved to the registry on
''' close and restored on load.
''' </summary>
Public Class frmAlbumDataConverter
	Inherits System.Windows.Forms.Form
	
	
    ''' <summary>
    ''' Stays False through Load so that setting OptLater.Checked there does not run the radio
    ''' handlers; frmAlbumDataConverter_Shown sets it to True.
    ''' </summary>
    Dim FlagFormShown As Boolean
    Dim Flag As Object
	
	'変換元のアルバムデータのバージョン名
	Dim OrgAlbumVerName As String
	
	'変換元のアルバムファイル
	Dim emstrFilePath As String = String.Empty
	''' <summary>
	''' Folder of the selected album file, always with a trailing separator once a file is chosen;
	''' btnConvert_Click passes it to AlbumFileOpen as the source folder.
	''' </summary>
	Dim emstrFolderPath As String = String.Empty
	
    ''' <summary>
    ''' Registry path under HKEY_CURRENT_USER that holds the Left and Top string values written on
    ''' close and read on load.
    ''' </summary>
    Private Const m_LocationKeyName As String = "Software\VB and VBA Program Settings\Civil_Works_Photomaser_Dataconverter\Startup"

	'内部変数定義ここまで
	'++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
	
	Private Sub CreateBKBoardStyleInfo()
        ' Replaces every slot from 0 up to the upper bound that cPublicVar.GetUbound reports for
        ' dimension 0 with a new, initialized BKBoardStyleInfo; Load calls this last.
        Dim i As Integer

        'アルバムオブジェクトの3種以前
        For i = 0 To cPublicVar.GetUbound(mObjectCommon.m_BKBoardStyleInfo, 0)
            mObjectCommon.m_BKBoardStyleInfo(i) = New mObjectCommon.BKBoardStyleInfo()
            mObjectCommon.m_BKBoardStyleInfo(i).Initialize()
        Next

    End Sub
	
	Private Sub MetricSetting()
		
		Dim g As System.Drawing.Graphics
        Dim screen_dpix As Single, screen_dpiy As Single
		
		' The DPI is read from this form's own Graphics, so every factor below matches the screen
		' the form is created on.
		g = Me.CreateGraphics
		
		'■
        screen_dpix = g.DpiX
        screen_dpiy = g.DpiY

        g.Dispose()
		
		'Pixelに変換するデータに掛ける
		'What to multiply data to convert to pixels
        cPublicVar.CMillToPixelX = CSng(screen_dpix / 25.4)
        cPublicVar.CMillToPixelY = CSng(screen_dpiy / 25.4)
        ' 72 points per inch, so at 96 DPI one point is 1.333 pixels.
        cPublicVar.CPointToPixelX = screen_dpix / 72
        cPublicVar.CPointToPixelY = screen_dpiy / 72

        'Milliに変換するデータに掛ける
        'What to multiply data to convert to millimeter
        cPublicVar.CPixelToMillX = CSng(25.4 / screen_dpix)
        cPublicVar.CPixelToMillY = CSng(25.4 / screen_dpiy)
        ' Points to millimetres does not depend on the screen: 25.4 / 72 is about 0.353 mm per
        ' point.
        cPublicVar.CPointToMillX = CSng(25.4 / 72.0#)
        cPublicVar.CPointToMillY = CSng(25.4 / 72.0#)

        'Pointに変換するデータに掛ける
        'What to multiply data to convert to point
        cPublicVar.CPixelToPointX = 72 / screen_dpix
        cPublicVar.CPixelToPointY = 72 / screen_dpiy

        'Twipsに変換するデータに掛ける
        'What to multiply data to convert to twip
        cPublicVar.CPixelToTwipX = 1440 / screen_dpix
        cPublicVar.CPixelToTwipY = 1440 / screen_dpiy
        cPublicVar.CMillToTwipX = CSng(1440.0# / 25.4)
        cPublicVar.CMillToTwipY = cPublicVar.CMillToTwipX
        cPublicVar.CPointToTwip = 20.0#

        '縦横の単位変換が必要なので掛ける
        'What to multiply data since unit conversion then and now is necessary.
        cPublicVar.CMillToPointX = cPublicVar.CMillToPixelX * cPublicVar.CPixelToPointX
		
    End Sub

	''' <summary>
	''' Tests the four corners of a rectangle with the form's current Width and Height placed at the
	''' given position, and returns True as soon as any corner lies inside the bounds of any
	''' attached screen. For example, with a single 1920x1080 screen at the origin, left 1900 passes
	''' because the top-left corner is inside, while left -500 with a 400-pixel width fails because
	''' all corners are left of x = 0. Rectangle.Contains excludes the right and bottom edges.
	''' </summary>
	Private Function IsLocationValid(ByVal tmpLeft As Integer, ByVal tmpTop As Integer) As Boolean
		Dim screen_rect As System.Drawing.Rectangle
		
		For Each s As Screen In Screen.AllScreens
			
			'■
			screen_rect = s.Bounds
			
			If screen_rect.Contains(tmpLeft, tmpTop) Then
				Return True
				
			ElseIf screen_rect.Contains(tmpLeft + Width, tmpTop) Then 
				Return True
				
			ElseIf screen_rect.Contains(tmpLeft + Width, tmpTop + Height) Then 
				Return True
				
			ElseIf screen_rect.Contains(tmpLeft, tmpTop + Height) Then 
				Return True
				
			End If
			
		Next 
		
		Return False
		
	End Function
	
	
    ''' <summary>
    ''' Saves the window position so Load can restore it; the values are written as strings, and any
    ''' registry error is swallowed so closing is never blocked.
    ''' </summary>
    Private Sub frmAlbumDataConverter_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim rkey As Microsoft.Win32.RegistryKey

        'Window位置を記録
        Try
            'サブキーを開く
            rkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(m_LocationKeyName, True)
            'サブキーの取得に失敗すれば作成する
            If rkey Is Nothing Then rkey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(m_LocationKeyName)

            rkey.SetValue("Left", Left.ToString, Microsoft.Win32.RegistryValueKind.String)
            rkey.SetValue("Top", Top.ToString, Microsoft.Win32.RegistryValueKind.String)

            rkey.Close()
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Restores the saved window position and centers the window when none is usable, then sets the
    ''' shared state the converter relies on: unit factors, folder-name constants, target version
    ''' and background-board styles.
    ''' </summary>
    Private Sub frmAlbumDataConverter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim left As Integer
        Dim Top As Integer
        Dim pw As Integer
        Dim ph As Integer
        Dim rkey As Microsoft.Win32.RegistryKey


        Try
            'LocationKeyの位置座標を読込む

            'サブキーを開く
            rkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(m_LocationKeyName, False)

            'サブキーがなければ画面中央に配置する
            If rkey Is Nothing Then
                pw = My.Computer.Screen.WorkingArea.Width
                ph = My.Computer.Screen.WorkingArea.Height

                Me.Location = New Point((pw - Width) / 2, (ph - Height) / 2)
                ' Exit Try skips the saved-position code and continues at FlagFormShown, not at
                ' the Catch block.
                Exit Try
            End If

            ' A missing value defaults to 0, and Val turns non-numeric text into 0, so a damaged
            ' value gives position 0 rather than an exception.
            left = CInt(Val(CStr(rkey.GetValue("Left", 0))))
            Top = CInt(Val(CStr(rkey.GetValue("Top", 0))))

            rkey.Close()

            'モニターの範囲チェック
            If IsLocationValid(left, Top) Then
                Me.Location = New Point(left, Top)
            Else
                pw = My.Computer.Screen.WorkingArea.Width
                ph = My.Computer.Screen.WorkingArea.Height

                Me.Location = New Point((pw - Width) / 2, (ph - Height) / 2)
            End If

        Catch

            pw = My.Computer.Screen.WorkingArea.Width
            ph = My.Computer.Screen.WorkingArea.Height

            Me.Location = New Point((pw - Width) / 2, (ph - Height) / 2)
        End Try

        FlagFormShown = False

        Me.Text = "Photomaser_Dataconverter" & Space(3) & NewThisVersion

        cPublicVar.m_strPathSeparatorChar = IO.Path.DirectorySeparatorChar
        btnConvert.Enabled = False

        GroupBox1.AllowDrop = True
        lblOrgAlbumPath.AllowDrop = True

        MetricSetting()

        ' Drops the first three characters and any "ver", so a value shaped like "ProVer3.02.01"
        ' would show as "3.02.01".
        Label3.Text = m_OldestReadableVersion.Substring(3).ToLower.Replace("ver", String.Empty)

        TabControl1.SelectedIndex = 0
        ' Centers PictureBox1 horizontally in TabPage2.
        PictureBox1.Left = (TabPage2.ClientRectangle.Width - PictureBox1.Width) / 2


        'フォルダパス定数
        MamezuFolder = "illust" & cPublicVar.m_strPathSeparatorChar
        MamezuWorkFolder = "work" & cPublicVar.m_strPathSeparatorChar
        cAlbumObjectDraw.ClipFolder = "clipboard" & cPublicVar.m_strPathSeparatorChar

        HeaderLogoFolder = "logo" & cPublicVar.m_strPathSeparatorChar & "headerlogo" & cPublicVar.m_strPathSeparatorChar
        FooterLogoFolder = "logo" & cPublicVar.m_strPathSeparatorChar & "footerlogo" & cPublicVar.m_strPathSeparatorChar

        RegHeaderLogoFolder = "logo" & cPublicVar.m_strPathSeparatorChar & "regheaderlogo" & cPublicVar.m_strPathSeparatorChar
        RegFooterLogoFolder = "logo" & cPublicVar.m_strPathSeparatorChar & "regfooterlogo" & cPublicVar.m_strPathSeparatorChar

        'ラジオボタンに変換後のバージョン番号を配置
        OptOlder.Text = m_OlderVersion.Substring(3).ToLower
        OptLater.Text = m_LaterVersion.Substring(3).ToLower

        ' This raises OptLater_CheckedChanged, which exits because FlagFormShown is still False,
        ' so the target version is set explicitly on the next line.
        OptLater.Checked = True
        m_TargetDataVersion = m_LaterVersion

        CreateBKBoardStyleInfo()

    End Sub

    Private Sub GroupBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox1.Paint
        GroupBoxDraw3DStyle(CType(sender, GroupBox), e.Graphics())
    End Sub

    Private Sub GroupBox2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox2.Paint
        GroupBoxDraw3DStyle(CType(sender, GroupBox), e.Graphics())
    End Sub

    Private Sub GroupBox3_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox3.Paint
        GroupBoxDraw3DStyle(CType(sender, GroupBox), e.Graphics())
    End Sub

    ''' <summary>
    ''' A light green background marks the button as ready; the disabled state returns to the system
    ''' control color.
    ''' </summary>
    Private Sub btnConvert_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConvert.EnabledChanged

        With CType(sender, Button)

            If .Enabled Then
                .BackColor = ToColor(RGB(192, 255, 192))
            Else
                .BackColor = SystemColors.Control
            End If
        End With


    End Sub

    ''' <summary>
    ''' Draws the icon 5 pixels from the left and centered vertically, using the faded bitmap when
    ''' the button is disabled; Using disposes each bitmap after it is drawn.
    ''' </summary>
    Private Sub btnConvert_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnConvert.Paint
        With CType(sender, Button)
            If .Enabled Then
                Using icon As Bitmap = My.Resources.iConverticon3232a
                    e.Graphics.DrawImage(icon, 5, CInt((.ClientRectangle.Height - icon.Height) / 2))
                End Using
            Else
                Using icon As Bitmap = My.Resources.iConverticon3232a退色
                    e.Graphics.DrawImage(icon, 5, CInt((.ClientRectangle.Height - icon.Height) / 2))
                End Using
            End If
        End With

    End Sub

    Private Sub btnRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRef.Click

        ' Clearing both paths first means a cancelled dialog leaves no file selected, and the Else
        ' branch then shows an empty path.
        emstrFilePath = String.Empty
        emstrFolderPath = String.Empty

        Dim ofDlg As New OpenFileDialog
        Dim strFiles() As String
        With ofDlg
            .InitialDirectory = emstrFolderPath
            .Filter = "アルバムデータファイル(*.alm,*.almt)|*.alm;*.almt"
            .Title = "アルバムデータファイルの指定" & Space(4) & "(アルバムデータフォルダ内の「*.alm」のファイルを指定して下さい。"
            .FilterIndex = 1
            .CheckFileExists = True
            .CheckPathExists = True
            .RestoreDirectory = True
            ' Several files can be chosen, but only the first one, strFiles(0), is used.
            .Multiselect = True 'mutiselect
        End With

        If ofDlg.ShowDialog = Windows.Forms.DialogResult.OK Then

            Application.DoEvents()

            strFiles = ofDlg.FileNames

            If GetUbound(strFiles, 0) = -1 Then Exit Sub

            ' The folder keeps a trailing separator because AlbumFileOpen receives it as is.
            emstrFolderPath = GetParentFolderPath(strFiles(0)) & cPublicVar.m_strPathSeparatorChar
            emstrFilePath = strFiles(0)
            lblOrgAlbumPath.Text = emstrFilePath
            lblOrgAlbumPath.Refresh()

            ' GetVerName also updates the version label, the note and btnConvert.Enabled;
            ' ShowLosingData must run after it because it reads OrgAlbumVerName.
            OrgAlbumVerName = GetVerName(emstrFilePath)

            ofDlg.Dispose()

            'ver3以降のバージョンの場合は、失われるデータの情報をセットする。
            ShowLosingData()

        Else
            lblOrgAlbumPath.Text = emstrFilePath
            btnConvert.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Reads the first two delimited fields of the file with the VB Input statement (creator name,
    ''' then version name), shows the version, and enables btnConvert only when IsVersionNameOver
    ''' accepts it. It returns the raw version name. Any failure, such as a missing file, fewer than
    ''' two fields, or a version shorter than three characters for Substring, closes the file and
    ''' returns an empty string; labels already set before the failure are left as they are.
    ''' </summary>
    Private Function GetVerName(ByVal strFilePath As String) As String


        Dim strCreatorName As String = String.Empty
        Dim strResult As String
        Dim intFileNum As Integer = Nothing
        Dim strVerName As String = String.Empty
        Dim strVerText As String

        Try
            intFileNum = FreeFile()

            FileOpen(intFileNum, strFilePath, OpenMode.Input)

            Input(intFileNum, strCreatorName)
            Input(intFileNum, strVerName)

            FileClose(intFileNum)


            '変換元のアルバムデータの保存バージョンの文字内の半角スペースを空文字列に変換する。
            strVerText = strVerName.Substring(3).ToLower
            ' For example "ProVer3.01.21" becomes "ver3.01.21" after Substring(3) and lowercasing,
            ' then "3.01.21".
            strVerText = Trim(strVerText.Replace("ver", String.Empty))

            lblOrgAlbumVersion.Text = strVerText
            lblOrgAlbumVersion.Refresh()

            '=================================================================================
            'ファイル内のバージョンが作成元のバージョンof本ツールより古い場合、変換開始ボタンを使用禁止にする。
            If Not IsVersionNameOver(strVerName, m_OldestReadableVersion, m_LatestReadableVersion) Then
                lblNote.Text = "変換元データは、" & _
                               m_OldestReadableVersion.Substring(3).ToLower & _
                               "より古いため変換できません。"
                btnConvert.Enabled = False
                btnConvert.Refresh()
            Else
                lblNote.Text = String.Empty
                btnConvert.Enabled = True
                btnConvert.Refresh()
            End If
            '=================================================================================
            strResult = strVerName
        Catch
            FileClose(intFileNum)
            strResult = String.Empty
        End Try


        Return strResult

    End Function

	''' <summary>
	''' Lists the features that will be lost for the current source version and m_TargetDataVersion.
	''' It clears the list when no file is selected, when IsVersionNameOver rejects the version, or
	''' when the version is empty.
	''' </summary>
	Private Sub ShowLosingData()

        Dim strLosingData As String = String.Empty

        If emstrFilePath = String.Empty Then Exit Sub

        If Not IsVersionNameOver(OrgAlbumVerName, m_OldestReadableVersion, m_LatestReadableVersion) Then
            lblLosingData.Text = String.Empty
            Exit Sub
        End If

        lblLosingData.ForeColor = Color.Black

        If OrgAlbumVerName = String.Empty Then
            lblLosingData.Text = String.Empty
            Exit Sub
        End If

        'ver2以上のバージョン

        '-------------------------------------------------------------------------
        'ver2.11.29以降で追加された情報
        If OrgAlbumVerName.ToLower >= ("ProVer2.11.29").ToLower Then

            ' Only this entry depends on the target; the entries below are listed for either
            ' target.
            If m_TargetDataVersion = m_OlderVersion Then
                strLosingData &= "・オートシェイプ背景色の透明設定" & vbCrLf
            End If

        End If

        If OrgAlbumVerName.ToLower >= ("ProVer3.00.21").ToLower Then
            strLosingData &= "・オートシェイプ背景色の透明設定の拡張" & vbCrLf
        End If

        If OrgAlbumVerName.ToLower >= ("ProVer3.01.16").ToLower Then
            strLosingData &= "・オートシェイプの回転設定" & vbCrLf
        End If

        If OrgAlbumVerName.ToLower >= ("ProVer3.01.20").ToLower Then
            strLosingData &= "・ロゴマーク設定" & vbCrLf
        End If

        If OrgAlbumVerName.ToLower >= ("ProVer3.01.21").ToLower Then
            strLosingData &= "・電子黒板情報(豆図に表示した場合のみ)" & vbCrLf
        End If

        If OrgAlbumVerName.ToLower >= ("ProVer3.02.01").ToLower Then
            strLosingData &= "・登録単語数" & vbCrLf
        End If
        '-------------------------------------------------------------------------

        lblLosingData.Text = strLosingData
        lblLosingData.Refresh()

    End Sub


    ''' <summary>
    ''' CheckedChanged fires both on the button being cleared and on the one being checked, so only
    ''' the newly checked button updates the target and the list.
    ''' </summary>
    Private Sub OptOlder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptOlder.CheckedChanged

        If FlagFormShown = False Then Exit Sub

        'チェックが入った場合だけ処理をする
        If CType(sender, RadioButton).Checked Then
            m_TargetDataVersion = m_OlderVersion
            ShowLosingData()
        End If

    End Sub

    Private Sub OptLater_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptLater.CheckedChanged

        If FlagFormShown = False Then Exit Sub

        'チェックが入った場合だけ処理をする
        If CType(sender, RadioButton).Checked Then
            m_TargetDataVersion = m_LaterVersion
            ShowLosingData()
        End If
    End Sub

    Private Sub frmAlbumDataConverter_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown

        FlagFormShown = True

    End Sub

	''' <summary>
	''' Converts the selected file into a new folder next to the source album folder. The new folder
	''' is named after the source folder plus the target version with its first three characters and
	''' dots removed, lowercased. For example, folder "Album1" and a version value of
	''' "ProVer3.02.01" give "Album1ver30201". The user must confirm first, and an existing folder
	''' of that name is deleted before writing.
	''' </summary>
	Private Sub btnConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConvert.Click

		Dim strAlbumFolderPath As String
		Dim diAlbumFolder As IO.DirectoryInfo
		Dim strNewAlbumName As String
		Dim targetFolderpath As String
        Dim strMessage As String
		Dim albumDataExtension As String
		Dim newAlbumFilePath As String
		Dim newAlbumDataFolderPath As String
		Dim strOrgAlbumName As String
		Dim verItem As String
		Dim openResult As Integer

		'変換設定時に選択可能なアルバムデータの拡張子を取得
		albumDataExtension = IO.Path.GetExtension(emstrFilePath)

		'=============================================================
		'ファイル内のバージョンがデータコンバータのバージョンより
		'古い場合、変換を実行しない。
		If Not IsVersionNameOver(OrgAlbumVerName, m_OldestReadableVersion, m_LatestReadableVersion) Then
			MessageBox.Show("変換元データは、" & m_OldestReadableVersion.Substring(3).ToLower & "より古いため変換できません。", "アルバムデータコンバータ", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			Exit Sub
		End If
		'=============================================================

		If Me.OptOlder.Checked Then
			verItem = Me.OptOlder.Text
		Else
			verItem = Me.OptLater.Text
		End If

		'変換元のアルバムフォルダパス
		strAlbumFolderPath = cPublicVar.GetParentFolderPath(emstrFilePath)
		diAlbumFolder = New System.IO.DirectoryInfo(strAlbumFolderPath)

		' The grandparent of the file, so the new folder is a sibling of the source album folder.
		targetFolderpath = cPublicVar.GetParentFolderPath(strAlbumFolderPath)
		targetFolderpath = targetFolderpath & cPublicVar.m_strPathSeparatorChar

        '変換元のアルバムデータフォルダ名を取得
        strNewAlbumName = diAlbumFolder.Name
        strOrgAlbumName = strNewAlbumName

        'アルバムデータを選択の場合に、変換後のアルバムデータのフォルダーを候補で返すときは、
        '末尾に、上の階層の「cPublicVar.m_TargetDataVersion」を付け足す
        If cPublicVar.m_TargetDataVersion = m_OlderVersion Then
            strNewAlbumName &= m_OlderVersion.Substring(3).Replace(".", String.Empty).ToLower
            strAlbumFolderPath = targetFolderpath & strNewAlbumName
        Else
            strNewAlbumName &= m_LaterVersion.Substring(3).Replace(".", String.Empty).ToLower
            strAlbumFolderPath = targetFolderpath & strNewAlbumName
        End If

        '変換内容の再確認(Cancelボタンで、処理中断の機会を設ける)
        strMessage = "アルバムデータを" & verItem & "形式に変換します。よろしいですか？" & vbCrLf & vbCrLf
        strMessage = strMessage & "・変換前データ名：" & strOrgAlbumName & vbCrLf
        strMessage = strMessage & "　　　　　　　　↓" & vbCrLf
        strMessage = strMessage & "・変換後データ名：" & strNewAlbumName & vbCrLf & vbCrLf
        strMessage = strMessage & "(元データは削除されません。変換データは、上記名称にて同一フォルダに保存されます。)"

        If MessageBox.Show(strMessage, "アルバムデータコンバータ", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        Application.DoEvents()

        '変換の実行===================================================================
        '①指定されたアルバムデータの読込
        openResult = mFileOpen.AlbumFileOpen(emstrFilePath, emstrFolderPath, OrgAlbumVerName)
        If openResult = FILEOPENERROR Or openResult = FILEOPENNOOPERATION Then
            MessageBox.Show("変換元のアルバムデータの読み込みに失敗しました。", "アルバムデータコンバータ", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        '同名のフォルダがあれば削除
        If My.Computer.FileSystem.DirectoryExists(strAlbumFolderPath) Then
            Try
                ' Removes an earlier conversion of the same name with all of its contents; if that
                ' fails, the conversion stops before any save.
                My.Computer.FileSystem.DeleteDirectory(strAlbumFolderPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "アルバムデータコンバータ", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End Try
        End If

        '②新アルバムフォルダの作成
        My.Computer.FileSystem.CreateDirectory(strAlbumFolderPath)

        strAlbumFolderPath &= cPublicVar.m_strPathSeparatorChar

        ' Set to the source folder with a trailing separator before FileSave runs.
        m_AlbumDataParentFolderPath = cPublicVar.GetParentFolderPath(emstrFilePath) & cPublicVar.m_strPathSeparatorChar
        '③新アルバムフォルダ内に新アルバムデータの保存
        newAlbumFilePath = strAlbumFolderPath & strNewAlbumName & albumDataExtension
        newAlbumDataFolderPath = cPublicVar.GetParentFolderPath(newAlbumFilePath)
        ' Ensures the folder path handed to FileSave ends with a separator.
        If newAlbumDataFolderPath.Substring(newAlbumDataFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            newAlbumDataFolderPath &= cPublicVar.m_strPathSeparatorChar
        End If
        ' FileSave runs with the version chosen on the radio buttons.
        m_SaveVersion = cPublicVar.m_TargetDataVersion

        Select Case mFileSave.FileSave(newAlbumFilePath, newAlbumDataFolderPath)
            Case FILESAVESUCCESS
                MessageBox.Show("変換が完了しました。", "アルバムデータコンバータ", _
                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            ' A cancelled save removes the newly created folder without a message; a failed save
            ' shows a message and removes it too.
            Case FILESAVECANCEL
                Try
                    My.Computer.FileSystem.DeleteDirectory(strAlbumFolderPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
                Catch
                End Try
                Exit Sub
            Case Else
                MessageBox.Show("変換に失敗しました。", "アルバムデータコンバータ", _
                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                Try
                    My.Computer.FileSystem.DeleteDirectory(strAlbumFolderPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
                Catch
                End Try
                Exit Sub
        End Select

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Close()
    End Sub

	''' <summary>
	''' Accepts only the first dropped file, and only when its extension is .alm or .almt in any
	''' letter case. It then follows the same steps as btnRef_Click: store the path and folder, read
	''' the version, and refresh the lost-data list.
	''' </summary>
	Private Sub AlbumDataDrop(ByVal e As System.Windows.Forms.DragEventArgs)
		
		Dim strFiles() As String
		Dim Ext As String
		
		strFiles = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
		
		If GetUbound(strFiles, 0) = -1 Then Exit Sub
		
		'ファイルの拡張子を調べる
		Ext = IO.Path.GetExtension(strFiles(0)).ToUpper
		
		If Ext.Equals(".alm".ToUpper) = True Or Ext.Equals(".almt".ToUpper) = True Then
			
			emstrFilePath = strFiles(0)
			emstrFolderPath = GetParentFolderPath(emstrFilePath) & cPublicVar.m_strPathSeparatorChar
			lblOrgAlbumPath.Text = emstrFilePath
			lblOrgAlbumPath.Refresh()
			OrgAlbumVerName = GetVerName(emstrFilePath)
			
			'ver3以降のバージョンの場合は、失われるデータの情報をセットする。
			Call ShowLosingData()
			
		Else
			MessageBox.Show("ファイルタイプが違います。", "アルバムデータコンバータ", MessageBoxButtons.OK, MessageBoxIcon.Warning)
		End If
		
	End Sub
	
	''' <summary>
	''' Shows a copy cursor only for .alm or .almt files, so the drop itself cannot move or delete
	''' the source; any other file gets no drop effect.
	''' </summary>
	Private Sub AlbumDataDragOver(ByVal e As System.Windows.Forms.DragEventArgs)
		
		Dim strFiles() As String
		Dim Ext As String
		
		
		strFiles = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
		
		If GetUbound(strFiles, 0) = -1 Then Exit Sub
		
		'ファイルの拡張子を調べる
		Ext = System.IO.Path.GetExtension(strFiles(0)).ToUpper
		
		If Ext.Equals(".alm".ToUpper) = True Or Ext.Equals(".almt".ToUpper) = True Then
			
			'アルバムデータはコピーのみ
			e.Effect = DragDropEffects.Copy
			
		Else
			
			e.Effect = DragDropEffects.None
			
		End If
		
	End Sub
	
	''' <summary>
	''' GroupBox1 and lblOrgAlbumPath share the same drag handlers, and Load enables AllowDrop on
	''' both.
	''' </summary>
	Private Sub GroupBox1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles GroupBox1.DragDrop
		AlbumDataDrop(e)
	End Sub
	
	Private Sub GroupBox1_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles GroupBox1.DragOver
		AlbumDataDragOver(e)
	End Sub
	
	Private Sub lblOrgAlbumPath_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lblOrgAlbumPath.DragDrop
		AlbumDataDrop(e)
	End Sub
	
	Private Sub lblOrgAlbumPath_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lblOrgAlbumPath.DragOver
		AlbumDataDragOver(e)
	End Sub
	
End Class
