' Checks whether a saved-data version name falls inside a readable range, creates, measures and
' empties album folders, and validates album files by handing them to the module's parsers.
' Version names are first rewritten into a number-like string with a "100" prefix, and
' IsVersionAtLeast then compares them as Single values. The validation, template-save and backup
' routines work on module-wide state rather than on their parameters: m_strXDataArrayList,
' PicArray and the title, comment, header and footer arrays. IsALBFileValid must fill
' m_strXDataArrayList before ReadBlock parses it, and clears it again afterwards. The move/copy
' routines carry a folder's user content into a target album folder and leave out album files,
' images and subfolders that are themselves album folders.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.FileIO

Partial Module mFileSave

    ''' <summary>
    ''' The version name in m_LatestReadableVersion becomes the default upper bound in
    ''' IsVersionNameOver when the caller passes no upper bound.
    ''' </summary>
    Public m_OldestReadableVersion As String = "ProVer2.11.45"
    Public m_LatestReadableVersion As String = "ProVer3.06.21"    'V1.02.17
    Public m_FormerVersion As String = "ProVer2.11.28"

    ''' <summary>
    ''' The ^ operator yields a Double, so CInt is needed; the value is 524288.
    ''' </summary>
    Private emarray_length As Integer = CInt(2 ^ 19)

    ''' <summary>
    ''' Returns True only when VerName lies between OldVerName and YoungVerName, with both ends
    ''' included. Names that start with "pro" in any case lose their first six characters and get a
    ''' "100" prefix, so "ProVer3.06.21" becomes "1003.06.21". Other names lose their first three
    ''' characters. Any exception, such as a name shorter than the Substring calls need, ends in the
    ''' Catch and returns False.
    ''' </summary>
    Public Function IsVersionNameOver(ByVal VerName As String, ByVal OldVerName As String _
                , ByVal YoungVerName As String) As Boolean
        Try
            ' An empty upper bound defaults to m_LatestReadableVersion. The one exception is a
            ' VerName that equals DCAP_Version195 before any rewriting; that name becomes its own
            ' upper bound.
            If Not YoungVerName = String.Empty Then
                If YoungVerName.Substring(0, 3).ToLower.Equals("pro") Then
                    YoungVerName = "100" & YoungVerName.Substring(6)
                Else
                    YoungVerName = YoungVerName.Substring(3)
                End If
            Else
                If Not VerName = DCAP_Version195 Then
                    YoungVerName = "100" & m_LatestReadableVersion.Substring(6)
                Else
                    YoungVerName = "100" & DCAP_Version195.Substring(6)
                End If
            End If

            If OldVerName.Substring(0, 3).ToLower.Equals("pro") Then
                OldVerName = "100" & OldVerName.Substring(6)
            Else
                OldVerName = OldVerName.Substring(3)
            End If

            If VerName.Substring(0, 3).ToLower.Equals("pro") Then
                'V1.06.40 Bug_BaseVnum
                VerName = "100" & VerName.Substring(6)
            Else
                VerName = VerName.Substring(3)
            End If

            ' This uses a non-short-circuit And, so both comparisons always run; each one swallows
            ' its own errors and returns False.
            If IsVersionAtLeast(VerName, OldVerName) And IsVersionAtLeast(YoungVerName, VerName) Then
                Return True
            End If
            Return False

        Catch ex As Exception
        End Try

        Return False
    End Function

    '①"2.10.028"のように"."をピリオドが2つ含む書式のVerをSingle型に変換する時
    '    1002以降のVerの場合は"."を削除しVer文字列に変換してから値を取り出す
    '②バージョン（ver2.09.28bというような文字列）を、単精度実数型(Single)に変換したり
    '   文字比較するのに使用する
    Private Function IsVersionAtLeast(ByVal VerName1 As String, ByVal VerName2 As String) As Boolean
        Try
            ' Only the part before the first dot decides whether the rest needs flattening: for
            ' "1003.06.21" that part is "1003".
            Dim V1index As Integer = VerName1.IndexOf(".")
            Dim V2index As Integer = VerName2.IndexOf(".")
            Dim VS1 As String, VS2 As String

            If V1index >= 0 Then
                VS1 = VerName1.Substring(0, V1index)
            Else
                VS1 = VerName1
            End If
            If V2index >= 0 Then
                VS2 = VerName2.Substring(0, V2index)
            Else
                VS2 = VerName2
            End If

            ' For "1003.06.21", Substring(0, 6) gives "1003.0". Replace, starting at position 7,
            ' returns only the tail "6.21" and removes its first dot, giving "621". The joined
            ' result is "1003.0621", which CSng can read. "1002.11.45" becomes 1002.1145 in the
            ' same way.
            If CInt(VS1) >= 1002 Then
                'V2.06.114
                VerName1 = VerName1.Substring(0, 6) & Replace(VerName1, ".", "", 7, 1)
            End If
            If CInt(VS2) >= 1002 Then
                'V2.06.114
                VerName2 = VerName2.Substring(0, 6) & Replace(VerName2, ".", "", 7, 1)
            End If

            ' Equal versions pass, so both range checks in IsVersionNameOver are
            ' inclusive. Any conversion failure lands in the Catch and returns False.
            If CSng(VerName1) >= CSng(VerName2) Then
                Return True
            End If
            Return False
        Catch
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Joins the parent path and SubFolder, adding a separator if needed. Returns True when
    ''' CreateDirectory succeeds, including when the folder already exists, because CreateDirectory
    ''' does not fail in that case.
    ''' </summary>
    Public Function MakeSubFolder(ByVal strParentFolderPath As String, ByVal SubFolder As String) As Boolean
        Dim strSubFolderPath As String = strParentFolderPath
        If strSubFolderPath.Substring(strSubFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            strSubFolderPath = strSubFolderPath & cPublicVar.m_strPathSeparatorChar
        End If
        strSubFolderPath = strSubFolderPath & SubFolder

        If Not System.IO.File.Exists(strSubFolderPath) Then
            Try
                My.Computer.FileSystem.CreateDirectory(strSubFolderPath)
                Return True
            Catch ex As Exception
                Return False
            End Try
        Else
            ' A plain file already holds the name, so no folder can be made there.
            Return False
        End If

        Return False
    End Function

    Public Sub MakeClipBoardSubFolder(ByVal strParentFolderPath As String)
        Dim strClipBoardFolderPath As String = strParentFolderPath
        ' This check looks for a literal backslash, but the appended folder name ends with
        ' m_strPathSeparatorChar, so the path built here always ends with a separator.
        If Right(strClipBoardFolderPath, 1) <> "\" Then
            strClipBoardFolderPath = strClipBoardFolderPath & "\"
        End If
        strClipBoardFolderPath = strClipBoardFolderPath & "clipboard" & cPublicVar.m_strPathSeparatorChar

        If Not cPublicVar.DirectoryExists(strClipBoardFolderPath) Then
            Try
                ' A failure to create the folder is ignored; callers get no signal.
                My.Computer.FileSystem.CreateDirectory(strClipBoardFolderPath)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns an empty string when the folder is missing, otherwise the recursive byte total in
    ''' KB, or in MB from 1024 KB up. For example, 1,572,864 bytes is 1536 KB, which is at least
    ''' 1024, so the result is "(1.50MB)".
    ''' </summary>
    Public Function GetAlbumFolderSize(ByVal strFolderPath As String) As String
        Dim strAlbumFolderSize As String = String.Empty
        If My.Computer.FileSystem.DirectoryExists(strFolderPath) Then
            Dim dir As New System.IO.DirectoryInfo(strFolderPath)
            'フォルダ配下のファイルサイズの合計を、バイト単位で求める
            Dim size As Single
            size = GetDirectorySize(dir)
            'バイトをキロバイトに変換する
            size /= 1024
            strAlbumFolderSize = "(" & size.ToString("#####0.00") & "KB)"

            If size >= 1024 Then
                strAlbumFolderSize = "(" & (size / 1024).ToString("#####0.00") & "MB)"
            End If
        End If
        Return strAlbumFolderSize
    End Function
    ''' <summary>
    ''' Adds up file lengths at this level and recurses into every subfolder, so the total covers
    ''' the whole tree. It is kept in a Single.
    ''' </summary>
    Private Function GetDirectorySize(ByVal dirInfo As System.IO.DirectoryInfo) As Single
        'フォルダに含まれるすべてのファイルのサイズを調べる
        Dim fileInfo As System.IO.FileInfo
        Dim size As Single = 0
        For Each fileInfo In dirInfo.GetFiles()
            size += fileInfo.Length
        Next fileInfo

        'サブフォルダのサイズも再帰的に足す
        Dim subDirInfo As System.IO.DirectoryInfo
        For Each subDirInfo In dirInfo.GetDirectories()

            size += GetDirectorySize(subDirInfo)
        Next subDirInfo
        Return size
    End Function
    Public Sub ShowSavedMessage()
        Dim strFolderPath As String = String.Empty
        ' MM_AlbumData albums report the size of m_AlbumFolderPath; every other data kind reports
        ' m_AlbumFrameFolderPath.
        If m_AlbumDataKind = EnumAlbumDataKind.MM_AlbumData Then
            strFolderPath = m_AlbumFolderPath
        Else
            strFolderPath = m_AlbumFrameFolderPath
        End If

        MessageBox.Show("保存しました。" & vbCrLf & GetAlbumFolderSize(strFolderPath), "アルバムデータコンバータ", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Deletes only the files directly inside the folder and leaves subfolders alone. Each failed
    ''' deletion is skipped, so the files that can be deleted still go.
    ''' </summary>
    Public Sub DeleteAlbumFolderFile(ByVal strFolderPath As String)
        If Not My.Computer.FileSystem.DirectoryExists(strFolderPath) Then
            Exit Sub
        End If
        Dim fileEntries As String() = System.IO.Directory.GetFiles(strFolderPath, "*", System.IO.SearchOption.TopDirectoryOnly)
        If fileEntries Is Nothing Then
            Exit Sub
        End If

        For i As Integer = 0 To fileEntries.Length - 1
            Try
                System.IO.File.Delete(fileEntries(i))
            Catch ex As Exception
            End Try
        Next
    End Sub


    '以下 SaveAlbumTemplateFile()関連
    Public Function PicFileExists(ByVal files As String(), ByVal strPicFilePath As String) As Boolean
        ' The match is the whole path string compared without case, so the same file written with
        ' a different separator or a relative form does not match.
        For ii As Integer = 0 To cPublicVar.GetUbound(files, 0)
            If files(ii).ToLower = strPicFilePath.ToLower Then
                Return True
            End If
        Next ii

        Return False
    End Function
    ''' <summary>
    ''' Removes the overwrite temp folder and all its contents. It does nothing when
    ''' m_TempOverWriteSaveFolderPath is empty or the folder is missing, and a failed delete is
    ''' ignored.
    ''' </summary>
    Public Sub DeleteOverWriteTempFolder()
        Dim strFolderPath As String = m_TempOverWriteSaveFolderPath
        If strFolderPath = String.Empty Then
            Exit Sub
        End If
        If strFolderPath.Length < 1 Then
            Exit Sub
        End If

        ' The trailing separator is trimmed before the existence check and the delete.
        If strFolderPath.Substring(strFolderPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then
            strFolderPath = strFolderPath.Substring(0, strFolderPath.Length - 1)
        End If
        If My.Computer.FileSystem.DirectoryExists(strFolderPath) Then
            Try
                My.Computer.FileSystem.DeleteDirectory(strFolderPath, DeleteDirectoryOption.DeleteAllContents)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The ALM file counts as valid only if GetGroupAlbumDataInfo returns True without throwing.
    ''' The group details it fills in are thrown away. The final True argument is passed as it
    ''' stands.
    ''' </summary>
    Private Function IsALMFileValid(ByVal tmpAlbumPath As String) As Boolean
        Dim blnGroupBlank() As Boolean = Nothing
        Dim strGroupFolderName() As String = Nothing
        Dim intGroupIndex() As Integer = Nothing
        Dim intAlbumTabNum As Integer = Nothing
        Dim TotalValidGroupNum As Integer = 0
        Try
            If GetGroupAlbumDataInfo(tmpAlbumPath, TotalValidGroupNum, blnGroupBlank _
                        , strGroupFolderName, intGroupIndex, intAlbumTabNum, True) = False Then
                GoTo errExit
            End If
        Catch ex As Exception
            GoTo errExit
        End Try
        Return True
errExit:
        Return False
    End Function
    ''' <summary>
    ''' Loads every line of the ALB file as Shift_JIS into the shared m_strXDataArrayList, because
    ''' ReadBlock parses from that list rather than from the path. ReadBlock's result becomes this
    ''' function's result.
    ''' </summary>
    Private Function IsALBFileValid(ByVal tmpAlbumPath As String) As Boolean
        'V1.03.30 プロジェクトファイル選択 ALBファイルが正しくか調べる
        Dim blnAlbumAdd As Boolean = False
        Dim MaxPaperIndex As Integer = 9
        Dim blnAlbumPreview As Boolean = False
        Dim TotalKosu As Integer
        Dim Flag初期入力設定 As Boolean
        Dim Flagページ番号設定 As Boolean
        Dim objReader As System.IO.StreamReader = Nothing

        'まず、データをすべて読み込む
        Try
            strXData = Nothing
            ' Any earlier content is cleared before loading, so ReadBlock sees only this file's
            ' lines.
            ClearArrayList()
            m_strXDataArrayList = New ArrayList
            objReader = New System.IO.StreamReader(tmpAlbumPath, System.Text.Encoding.GetEncoding("shift_jis"))
            Do While objReader.Peek() > -1
                m_strXDataArrayList.Add(objReader.ReadLine())
            Loop
            objReader.Close()
            objReader = Nothing
        Catch ex As Exception
            If Not objReader Is Nothing Then
                objReader.Close()
                objReader = Nothing
            End If
            ClearArrayList()
            Return False
        End Try

        'V1.06.10 問題点修正 */*ドット以後が透水写真情報の場合エラーにならない
        Try
            IsALBFileValid = ReadBlock(TotalKosu, blnAlbumAdd, Flag初期入力設定, Flagページ番号設定 _
                            , m_SaveVersion, blnAlbumPreview, MaxPaperIndex, False, True)
            ' The shared list is cleared on both the success path and the failure path, so the
            ' validation leaves no parsed lines behind.
            ClearArrayList()
        Catch ex As Exception
            ClearArrayList()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Resets the module's picture and text arrays to defaults before a template is saved, keeping
    ''' only the text chosen for saving. PicArray and MamezuPicArray are always emptied.
    ''' </summary>
    Private Sub SetSaveTextForAlbumTemplate(ByVal TotalKosu As Integer, ByVal Kosu As Integer, ByVal FlagOverWrite As Boolean)
        Dim intClearStart As Integer

        'Set save text
        For i As Integer = 0 To GetUbound(PicArray, 0)
            PicArray(i) = String.Empty
        Next i
        For i As Integer = 0 To GetUbound(MamezuPicArray, 0)
            MamezuPicArray(i) = String.Empty
            ' MamezuShowArray and MamezuSizeArray may be shorter than MamezuPicArray, so only
            ' indices that exist are reset.
            If GetUbound(MamezuShowArray, 0) >= i Then
                MamezuShowArray(i) = False
            End If
            If GetUbound(MamezuSizeArray, 0) >= i Then
                MamezuSizeArray(i) = EnumMamezuSize.MM_Medium
            End If
        Next i
        'クリップボードのコメントを追加
        'クリップボードの見出しを追加
        If FlagOverWrite = False Then
            If m_TextSaveForAlbumTemplate.blnSaveTitle = False Then
                intClearStart = 0
            Else
                intClearStart = Kosu + 1
            End If
        Else
            intClearStart = Kosu + 1
        End If
        For i As Integer = intClearStart To GetUbound(TitleArray, 0)
            TitleArray(i) = String.Empty
            RTFTitleArray(i) = String.Empty
        Next i
        If FlagOverWrite = False Then
            If m_TextSaveForAlbumTemplate.blnSaveTitle = False Then
                intClearStart = 0
            Else
                intClearStart = Kosu + 1
            End If
        Else
            intClearStart = Kosu + 1
        End If
        For i As Integer = intClearStart To GetUbound(CommentArray, 0)
            CommentArray(i) = String.Empty
            RTFCommentArray(i) = String.Empty
        Next i

        'クリップボードのコメントを追加
        'クリップボードの見出しを追加
        If FlagOverWrite = False Then
            If m_TextSaveForAlbumTemplate.blnSaveHeader = False Then
                intClearStart = 0
            Else
                intClearStart = 2
            End If
        Else
            intClearStart = 2
        End If
        For i As Integer = intClearStart To GetUbound(HeaderArray, 0)
            HeaderArray(i) = String.Empty
            RTFHeaderArray(i) = String.Empty
        Next i
        If FlagOverWrite = False Then
            If m_TextSaveForAlbumTemplate.blnSaveFooter = False Then
                intClearStart = 0
            Else
                intClearStart = 2
            End If
        Else
            intClearStart = 2
        End If
        For i As Integer = intClearStart To GetUbound(FooterArray, 0)
            FooterArray(i) = String.Empty
            RTFFooterArray(i) = String.Empty
        Next i

        ResetObjectCountArrays(TotalKosu)

        ' ReDim without Preserve creates fresh arrays with TotalKosu + 1 entries; the loop that
        ' follows sets their defaults.
        ReDim m_PicSizeRates(TotalKosu)
        ReDim m_AlbumPicInfo(TotalKosu)
        ReDim m_PicAlignH(TotalKosu)
        ReDim m_PicAlignV(TotalKosu)

        For i As Integer = 0 To GetUbound(m_PicSizeRates, 0)
            m_PicSizeRates(i) = EnumPicSizeRate.mm_Rate1
            m_PicAlignH(i) = nAlignH.mm_Center
            m_PicAlignV(i) = nAlignV.mm_vCenter
        Next i
    End Sub
    ''' <summary>
    ''' Overwrites the backup file, in Shift_JIS, with a header line, m_SaveVersion and the picture
    ''' count. Then it writes four lines for each picture at indices 1 through TotalKosu: file name,
    ''' separator, size in bytes and last-write time. A picture missing from m_AlbumDataFolderPath
    ''' gets size 0 and an empty time. Any exception closes the writer and is swallowed.
    ''' </summary>
    Private Sub SaveBackUpPicInfoFile(ByVal tmpBackUpPicInfoFilePath As String)
        Dim objFileInfo As System.IO.FileInfo
        Dim fileSize As Single
        ' Write file variables
        Dim blnFileExists As Boolean

        'write the new file data
        Dim objWriter As System.IO.StreamWriter = Nothing
        Try

            objWriter = New System.IO.StreamWriter(tmpBackUpPicInfoFilePath, False, System.Text.Encoding.GetEncoding("shift_jis"))
            Dim TotalKosu As Integer = GetTotalKosu(m_TotalpageNum)

            With objWriter
                .WriteLine("バックアップ写真情報")
                .WriteLine(m_SaveVersion)
                .WriteLine(CStr(TotalKosu))

                Dim fileDateTime As String
                Dim fullPath As String
                For i As Integer = 1 To TotalKosu
                    .WriteLine(CheckstrText(PicArray(i))) '写真ファイルのファイル名
                    .WriteLine(strSeparatorNew)
                    'PicArray(i)のファイルが、テンプレートデータフォルダ内に存在しているか
                    'フォルダ内に写真ファイルが存在する時は、ファイルサイズを取得
                    fullPath = m_AlbumDataFolderPath & PicArray(i)
                    blnFileExists = My.Computer.FileSystem.FileExists(fullPath)
                    If blnFileExists Then
                        objFileInfo = New System.IO.FileInfo(fullPath)
                        fileSize = objFileInfo.Length
                        fileDateTime = System.IO.File.GetLastWriteTime(fullPath).ToString()
                    Else
                        fileSize = 0.0
                        fileDateTime = String.Empty
                    End If
                    .WriteLine(fileSize.ToString)    '写真ファイルのファイルサイズ
                    .WriteLine(fileDateTime)             '写真ファイルの作成日時
                Next i
            End With

            objWriter.Close()
            objWriter = Nothing

        Catch ex As Exception
            If Not objWriter Is Nothing Then
                objWriter.Close()
                objWriter = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Treats a folder as an album folder when its top level holds at least one .alm, .alb, .almt
    ''' or .albt file. It returns at the first pattern that matches.
    ''' </summary>
    Private Function IsAlbumFolder(ByVal strFolderPath As String) As Boolean
        If strFolderPath.Substring(strFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            strFolderPath = strFolderPath & cPublicVar.m_strPathSeparatorChar
        End If


        Dim fileEntries As String() = System.IO.Directory.GetFiles(strFolderPath, "*.alm", System.IO.SearchOption.TopDirectoryOnly)
        If cPublicVar.GetUbound(fileEntries, 0) >= 0 Then
            Return True
        End If

        fileEntries = System.IO.Directory.GetFiles(strFolderPath, "*.alb", System.IO.SearchOption.TopDirectoryOnly)
        If cPublicVar.GetUbound(fileEntries, 0) >= 0 Then
            Return True
        End If

        fileEntries = System.IO.Directory.GetFiles(strFolderPath, "*.almt", System.IO.SearchOption.TopDirectoryOnly)
        If cPublicVar.GetUbound(fileEntries, 0) >= 0 Then
            Return True
        End If

        fileEntries = System.IO.Directory.GetFiles(strFolderPath, "*.albt", System.IO.SearchOption.TopDirectoryOnly)
        If cPublicVar.GetUbound(fileEntries, 0) >= 0 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Moves each direct subfolder into tmpAlbumFolderPath when wFunc is FO_MOVE, and copies it for
    ''' any other value, overwriting what is already there. It skips the Mamezu and clip folders and
    ''' any subfolder that is itself an album folder. It also returns early if either folder is
    ''' missing or there are no subfolders.
    ''' </summary>
    Private Sub MoveOrCopyUserFolder(ByVal strFolderPath As String, ByVal tmpAlbumFolderPath As String, ByVal wFunc As Integer)
        If Not My.Computer.FileSystem.DirectoryExists(strFolderPath) Then
            Exit Sub
        End If
        If Not My.Computer.FileSystem.DirectoryExists(tmpAlbumFolderPath) Then
            Exit Sub
        End If

        If strFolderPath.Substring(strFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            strFolderPath = strFolderPath & cPublicVar.m_strPathSeparatorChar
        End If
        Dim dirEntries As String() = System.IO.Directory.GetDirectories(strFolderPath, "*", System.IO.SearchOption.TopDirectoryOnly)
        If cPublicVar.GetUbound(dirEntries, 0) = -1 Then
            Exit Sub
        End If

        Dim dir As System.IO.DirectoryInfo
        For i As Integer = 0 To cPublicVar.GetUbound(dirEntries, 0)
            dir = New IO.DirectoryInfo(dirEntries(i))
            ' MamezuFolder and ClipFolder are compared without their last character, which is
            ' taken to be the trailing separator, and the comparison ignores case.
            If dir.Name.ToLower = cPublicVar.MamezuFolder.Substring(0, cPublicVar.MamezuFolder.Length - 1).ToLower Then
                Continue For
            ElseIf dir.Name.ToLower = cAlbumObjectDraw.ClipFolder.Substring(0, cAlbumObjectDraw.ClipFolder.Length - 1).ToLower Then
                Continue For
            ElseIf IsAlbumFolder(dirEntries(i)) Then
                Continue For
            End If

            Dim FolderName As String = dir.Name
            If wFunc = cAPIFunctions.FO_MOVE Then
                Try
                    ' tmpAlbumFolderPath is joined directly to the folder name, so it needs a
                    ' trailing separator. A failure on one folder is ignored and the loop goes on.
                    My.Computer.FileSystem.MoveDirectory(dirEntries(i), tmpAlbumFolderPath & FolderName, True)
                Catch ex As Exception
                End Try
            Else
                Try
                    My.Computer.FileSystem.CopyDirectory(dirEntries(i), tmpAlbumFolderPath & FolderName, True)
                Catch ex As Exception
                End Try
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Moves or copies the top-level files, overwriting existing ones, in the same way as
    ''' MoveOrCopyUserFolder. It leaves out album files, image files, .PHM files and the single .DAT
    ''' file whose name matches strDATFileName without case. Other .DAT files are carried over.
    ''' </summary>
    Private Sub MoveOrCopyUserFile(ByVal strFolderPath As String, ByVal tmpAlbumFolderPath As String _
                                    , ByVal strDATFileName As String, ByVal wFunc As Integer)
        Dim strKakutyousi As String
        If Not My.Computer.FileSystem.DirectoryExists(strFolderPath) Then
            Exit Sub
        End If
        If Not My.Computer.FileSystem.DirectoryExists(tmpAlbumFolderPath) Then
            Exit Sub
        End If

        If strFolderPath.Substring(strFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            strFolderPath = strFolderPath & cPublicVar.m_strPathSeparatorChar
        End If
        Dim fileEntries As String() = System.IO.Directory.GetFiles(strFolderPath, "*", System.IO.SearchOption.TopDirectoryOnly)
        If cPublicVar.GetUbound(fileEntries, 0) = -1 Then
            Exit Sub
        End If

        For i As Integer = 0 To cPublicVar.GetUbound(fileEntries, 0)
            strKakutyousi = GetKAKUTYOSI(fileEntries(i))
            ' The cases are upper-case with a leading dot, the form GetKAKUTYOSI returns.
            Select Case strKakutyousi
                Case ".ALM", ".ALB", ".ALMT", ".ALBT", ".JPG", ".JPEG", ".BMP", ".GIF", ".TIF", ".TIFF", ".PNG", ".PHM"
                    Continue For
                Case ".DAT"
                    Dim FileName As String = System.IO.Path.GetFileName(fileEntries(i))
                    If FileName.ToLower = strDATFileName.ToLower Then
                        Continue For
                    End If
            End Select

            ' A .DAT file that does not match strDATFileName falls out of the Select and is
            ' handled here like any other file.
            Dim FileName2 As String = System.IO.Path.GetFileName(fileEntries(i))
            If wFunc = cAPIFunctions.FO_MOVE Then
                Try
                    My.Computer.FileSystem.MoveFile(fileEntries(i), tmpAlbumFolderPath & FileName2, True)
                Catch ex As Exception
                End Try
            Else
                Try
                    My.Computer.FileSystem.CopyFile(fileEntries(i), tmpAlbumFolderPath & FileName2, True)
                Catch ex As Exception
                End Try
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Clears the read-only flag on the folder, its files and every subfolder level. Setting Normal
    ''' replaces all attributes, so flags such as hidden are dropped from any item that was
    ''' read-only.
    ''' </summary>
    Private Sub RemoveReadonlyAttribute(ByVal dirInfo As System.IO.DirectoryInfo)
        If (dirInfo.Attributes And System.IO.FileAttributes.ReadOnly) = System.IO.FileAttributes.ReadOnly Then
            dirInfo.Attributes = System.IO.FileAttributes.Normal
        End If
        Dim fileInfo As System.IO.FileInfo
        For Each fileInfo In dirInfo.GetFiles()
            If (fileInfo.Attributes And System.IO.FileAttributes.ReadOnly) = System.IO.FileAttributes.ReadOnly Then
                fileInfo.Attributes = System.IO.FileAttributes.Normal
            End If
        Next

        Dim subDirInfo As System.IO.DirectoryInfo
        For Each subDirInfo In dirInfo.GetDirectories()
            RemoveReadonlyAttribute(subDirInfo)
        Next
    End Sub
End Module
