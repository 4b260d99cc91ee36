' Writes album settings to a text stream one value per line and copies an album's picture files
' from the album data folder into the destination album folder. The save routines write a fixed
' sequence of lines, so whatever reads the file must take the fields back in exactly this order.
' The copy routines (main pictures, clip pictures, mamezu pictures, logos and the catalog) each
' count failures and store the count in m_ErrorPicTotalNum. CopyFile streams through the
' module-level buffer m_dataArray, reallocating it as needed; CopyAlbumPicForSave erases that
' buffer when it finishes or is cancelled. Progress is reported through GetProgressBarValue.
Option Strict Off
Option Explicit On

Partial Module mFileSave
    
#Region "フラグ情報をセーブ"
    ''' <summary>
    ''' Writes one record per picture index 1..TotalKosu, then six shared index settings. A record
    ''' is the index followed by the show flag; only a shown picture adds the full block. For
    ''' example, with TotalKosu 2, picture 1 shown and picture 2 hidden, the output starts "1",
    ''' "True", "True", font fields and so on, then "2", "False".
    ''' </summary>
    Private Sub SaveTagIndexInfo(ByVal sw As System.IO.StreamWriter, ByVal TotalKosu As Integer)
        
        Dim i, j As Integer
        
        For i = 1 To TotalKosu
            
            ' An index the array does not reach is written as a hidden record ("i", "False"), so
            ' the reader finds one record for every index up to TotalKosu.
            If GetUbound(m_AlbumPicInfo, 0) >= i Then
                sw.WriteLine(i.ToString)
                sw.WriteLine(m_AlbumPicInfo(i).tmpTagIndexInfo.tmpFlagIndexShow.ToString)
                If m_AlbumPicInfo(i).tmpTagIndexInfo.tmpFlagIndexShow = True Then
                    With m_AlbumPicInfo(i)
                        ' The show flag is written a second time at the start of the detail block;
                        ' the reader has to consume both lines.
                        sw.WriteLine(.tmpTagIndexInfo.tmpFlagIndexShow.ToString)
                        sw.WriteLine(.tmpTagIndexInfo.tmpFlagTagShow.ToString)
                        sw.WriteLine(.tmpTagIndexInfo.tmpTagFontName.ToString)
                        sw.WriteLine(.tmpTagIndexInfo.tmpTagFontBold.ToString)
                        sw.WriteLine(.tmpTagIndexInfo.tmpTagFontSize.ToString)
                        sw.WriteLine(.tmpTagIndexInfo.tmpTagFontColorIndex.ToString)
                        
                        sw.WriteLine(CheckstrText(.tmpTagIndexInfo.tmpTagMessage))
                        ' The separator line marks the end of the tag message text that comes
                        ' before it.
                        sw.WriteLine(strSeparatorNew)
                        
                        sw.WriteLine(CInt(.tmpTagIndexInfo.tmpTagColor).ToString)
                        sw.WriteLine(CInt(.tmpTagIndexInfo.tmpTagSize).ToString)
                        
                        sw.WriteLine(CheckstrText(.tmpTagIndexInfo.tmpIndexString))
                        ' As with the tag message, the separator closes the index string field.
                        sw.WriteLine(strSeparatorNew)
                    End With
                End If
            Else
                sw.WriteLine(i.ToString)
                sw.WriteLine("False")
            End If
        Next i
        
        'タグ、索引文字の共同のプロパティの設定値をセーブ
        sw.WriteLine(CInt(m_IndexSize).ToString)
        ' These six shared lines come after the last record, so the reader must read exactly
        ' TotalKosu records before reaching them.
        sw.WriteLine(CInt(m_IndexContents).ToString)
        sw.WriteLine(m_IndexFontName.ToString)
        sw.WriteLine(m_IndexFontBold.ToString)
        sw.WriteLine(m_IndexFontSize.ToString)
        sw.WriteLine(m_IndexFontColorIndex.ToString)
        
    End Sub
#End Region
    
#Region "画像の倍率設定をセーブ"
    ''' <summary>
    ''' Writes the resize configuration as a flat sequence: the global resize flag, the panorama
    ''' flag, then two nine-field blocks (picture, then panorama). Next come the display flag and
    ''' the active setting choice, then three more nine-field blocks (auto, user, standard), and
    ''' finally the quality index. Every block uses the same field order, so reordering or adding a
    ''' field shifts every later line for the reader.
    ''' </summary>
    Private Sub SaveResizeCondition(ByVal sw As System.IO.StreamWriter)
        '画像の倍率設定
        sw.WriteLine(m_FlagPicResize.ToString)
        
        sw.WriteLine(m_AlbumResizeSetting.FlagPanoramaSetting.ToString)
        sw.WriteLine(m_AlbumResizeSetting.PicResizeSetting.OptionIndex.ToString)
        sw.WriteLine(m_AlbumResizeSetting.PicResizeSetting.bW.ToString)
        sw.WriteLine(m_AlbumResizeSetting.PicResizeSetting.bH.ToString)
        sw.WriteLine(m_AlbumResizeSetting.PicResizeSetting.IntRatioIndex.ToString)
        sw.WriteLine(m_AlbumResizeSetting.PicResizeSetting.FlagLockAspectRatio.ToString)
        ' Enum values are written as their integer codes so that the line parses back as a number.
        sw.WriteLine(CInt(m_AlbumResizeSetting.PicResizeSetting.SelectFileSizeType).ToString)
        sw.WriteLine(m_AlbumResizeSetting.PicResizeSetting.SaveQuality.ToString)
        sw.WriteLine(m_AlbumResizeSetting.PicResizeSetting.SaveFileSize.ToString)
        sw.WriteLine(m_AlbumResizeSetting.PicResizeSetting.FlagResizeOverDisable.ToString)
        
        ' The panorama block repeats the picture block's nine fields in the same order.
        sw.WriteLine(m_AlbumResizeSetting.PanoramaResizeSetting.OptionIndex.ToString)
        sw.WriteLine(m_AlbumResizeSetting.PanoramaResizeSetting.bW.ToString)
        sw.WriteLine(m_AlbumResizeSetting.PanoramaResizeSetting.bH.ToString)
        sw.WriteLine(m_AlbumResizeSetting.PanoramaResizeSetting.IntRatioIndex.ToString)
        sw.WriteLine(m_AlbumResizeSetting.PanoramaResizeSetting.FlagLockAspectRatio.ToString)
        sw.WriteLine(CInt(m_AlbumResizeSetting.PanoramaResizeSetting.SelectFileSizeType).ToString)
        sw.WriteLine(m_AlbumResizeSetting.PanoramaResizeSetting.SaveQuality.ToString)
        sw.WriteLine(m_AlbumResizeSetting.PanoramaResizeSetting.SaveFileSize.ToString)
        sw.WriteLine(m_AlbumResizeSetting.PanoramaResizeSetting.FlagResizeOverDisable.ToString)
        
        sw.WriteLine(CInt(m_AlbumResizeSetting.FlagDisplayPic).ToString)
        
        'アルバム作成時における自動、標準、ユーザ画像サイズ設定のうち、ユーザがアクティブにした設定を保存
        sw.WriteLine(CInt(m_AlbumResizeAuto_UserSetting))
        
        ' The blocks are written in the order auto, user, standard, which differs from the order
        ' in the comment above; the reader must follow this order.
        sw.WriteLine(m_AlbumResizeAutoSetting.OptionIndex.ToString)
        sw.WriteLine(m_AlbumResizeAutoSetting.bW.ToString)
        sw.WriteLine(m_AlbumResizeAutoSetting.bH.ToString)
        sw.WriteLine(m_AlbumResizeAutoSetting.IntRatioIndex.ToString)
        sw.WriteLine(m_AlbumResizeAutoSetting.FlagLockAspectRatio.ToString)
        sw.WriteLine(CInt(m_AlbumResizeAutoSetting.SelectFileSizeType).ToString)
        sw.WriteLine(m_AlbumResizeAutoSetting.SaveQuality.ToString)
        sw.WriteLine(m_AlbumResizeAutoSetting.SaveFileSize.ToString)
        sw.WriteLine(m_AlbumResizeAutoSetting.FlagResizeOverDisable.ToString)
        
        sw.WriteLine(m_AlbumResizeUserSetting.OptionIndex.ToString)
        sw.WriteLine(m_AlbumResizeUserSetting.bW.ToString)
        sw.WriteLine(m_AlbumResizeUserSetting.bH.ToString)
        sw.WriteLine(m_AlbumResizeUserSetting.IntRatioIndex.ToString)
        sw.WriteLine(m_AlbumResizeUserSetting.FlagLockAspectRatio.ToString)
        sw.WriteLine(CInt(m_AlbumResizeUserSetting.SelectFileSizeType).ToString)
        sw.WriteLine(m_AlbumResizeUserSetting.SaveQuality.ToString)
        sw.WriteLine(m_AlbumResizeUserSetting.SaveFileSize.ToString)
        sw.WriteLine(m_AlbumResizeUserSetting.FlagResizeOverDisable.ToString)
        
        sw.WriteLine(m_AlbumResizeStandardSetting.OptionIndex.ToString)
        sw.WriteLine(m_AlbumResizeStandardSetting.bW.ToString)
        sw.WriteLine(m_AlbumResizeStandardSetting.bH.ToString)
        sw.WriteLine(m_AlbumResizeStandardSetting.IntRatioIndex.ToString)
        sw.WriteLine(m_AlbumResizeStandardSetting.FlagLockAspectRatio.ToString)
        sw.WriteLine(CInt(m_AlbumResizeStandardSetting.SelectFileSizeType).ToString)
        sw.WriteLine(m_AlbumResizeStandardSetting.SaveQuality.ToString)
        sw.WriteLine(m_AlbumResizeStandardSetting.SaveFileSize.ToString)
        sw.WriteLine(m_AlbumResizeStandardSetting.FlagResizeOverDisable.ToString)
        
        ' The quality index is the last line of this section.
        sw.WriteLine(m_PicQualityIndex.ToString)
        
    End Sub
#End Region
    
#Region "アルバムフォルダ名の変更"
    ''' <summary>
    ''' Renames a folder through the shell's SHFileOperation, with the converter form as owner
    ''' window. The result is True only when the call returns 0.
    ''' </summary>
    Private Function RenameAlbumFolder(ByVal strSrcFolderPath As String, ByVal strDestFolderPath As String) As Boolean
        Dim intResult As Integer
        Dim fileOp As cAPIFunctions.SHFILEOPSTRUCT
        Dim intFileOpFlags As Integer
        fileOp = New cAPIFunctions.SHFILEOPSTRUCT
        ' Two shell option flags are added together into fFlags.
        intFileOpFlags = &H400 + &H4
        With fileOp
            .hwnd = frmAlbumDataConverter.Handle.ToInt32
            .wFunc = cAPIFunctions.FO_RENAME
            .fFlags = intFileOpFlags
            ' SHFileOperation takes pFrom and pTo as lists of paths ending in two null characters,
            ' so each single path gets both terminators.
            .pFrom = strSrcFolderPath & vbNullChar & vbNullChar
            .pTo = strDestFolderPath & vbNullChar & vbNullChar
        End With
        intResult = cAPIFunctions.SHFileOperation(fileOp)
        If intResult = 0 Then
            RenameAlbumFolder = True
        Else
            RenameAlbumFolder = False
        End If
    End Function
#End Region
    
    ''' <summary>
    ''' Copies with overwrite and judges success by whether the destination exists afterwards. An
    ''' exception from CopyFile is not caught here and reaches the caller.
    ''' </summary>
    Public Function CopyFileByVBNet(ByVal strSrcFilePath As String, ByVal strDestFilePath As String) As Boolean
        My.Computer.FileSystem.CopyFile(strSrcFilePath, strDestFilePath, True)
        Return My.Computer.FileSystem.FileExists(strDestFilePath)
    End Function
    
    ''' <summary>
    ''' Returns overall progress as a fraction from 0 to 1: completed groups plus the fraction of
    ''' the current group, divided by the group count. For example, TotalGroupNum 2,
    ''' PreTotalGroupNum 2, PreTotalKosu 5, TotalKosu 10 gives ((1 + 0.5) * 100 / 2) / 100 = 0.75.
    ''' </summary>
    Public Function GetProgressBarValue(ByVal TotalGroupNum As Integer, ByVal PreTotalGroupNum As Integer, ByVal PreTotalKosu As Integer, ByVal TotalKosu As Integer) As Single
        ' Group counts below 1 are raised to 1, so the division by TotalGroupNum never divides by
        ' zero. TotalKosu is not clamped, and a Single division by zero yields infinity or NaN,
        ' not an exception.
        If TotalGroupNum < 1 Then
            TotalGroupNum = 1
        End If
        If PreTotalGroupNum < 1 Then
            PreTotalGroupNum = 1
        End If
        Return (((PreTotalGroupNum - 1) + (CSng(PreTotalKosu) / CSng(TotalKosu))) * 100.0R / CSng(TotalGroupNum)) / 100.0R
    End Function
    
#Region " 日付関連の関数 "
    ''' <summary>
    ''' Comparison callback that treats two times less than one second apart as equal; otherwise it
    ''' defers to DateTime.Compare. For example, 10:00:00.4 and 10:00:01.2 differ by 0.8 s and
    ''' compare as 0.
    ''' </summary>
    Private Function CompareDateTimeWithIndex(ByVal item1 As DateTimeWithIndex, ByVal item2 As DateTimeWithIndex) As Integer
        If Math.Abs((item1.tmpDateTime - item2.tmpDateTime).TotalSeconds) < 1.0# Then
            Return 0
        Else
            Return System.DateTime.Compare(item1.tmpDateTime, item2.tmpDateTime)
        End If
    End Function
#End Region
    
    ''' <summary>
    ''' Returns the first path in files that matches the source on all of: a JPG or JPEG extension
    ''' as returned by GetKAKUTYOSI, the same file name ignoring case, the same byte length, and a
    ''' last write time within one second. Returns String.Empty when nothing matches.
    ''' </summary>
    Private Function FindSameJPGFile(ByVal files() As String, ByVal SrcFileName As String, ByVal SrcFileSize As Long, ByVal SrcLastModifiedTime As Date) As String
        Dim i As Integer
        Dim strFileExt As String
        Dim strFileName As String
        Dim tmpFileSize As Long
        Dim tmpLastModifiedTime As Date
        
        Dim tmpFileInfo As System.IO.FileInfo
        For i = 0 To GetUbound(files, 0)
            strFileExt = GetKAKUTYOSI(files(i))
            If strFileExt = ".JPG" Or strFileExt = ".JPEG" Then
                strFileName = System.IO.Path.GetFileName(files(i))
                If SrcFileName.ToLower = strFileName.ToLower Then
                    tmpFileInfo = New System.IO.FileInfo(files(i))
                    tmpFileSize = tmpFileInfo.Length
                    ' Sizes are compared as printed whole byte counts.
                    If SrcFileSize.ToString = tmpFileSize.ToString Then
                        tmpLastModifiedTime = System.IO.File.GetLastWriteTime(files(i))
                        ' The one-second tolerance absorbs timestamp precision differences between
                        ' file systems. CopyFile keeps the source's write time on its copies, so
                        ' those copies still match here.
                        If Math.Abs((SrcLastModifiedTime - tmpLastModifiedTime).TotalSeconds) < 1.0# Then
                            Return files(i)
                        End If
                    End If
                End If
            End If
        Next i
        Return String.Empty
    End Function
    
    ''' <summary>
    ''' Finds the drive whose name equals the path's root, ignoring case. It returns True for
    ''' network, unknown or no-root drive types and False for other types.
    ''' </summary>
    Private Function IsNetWorkFolder(ByVal tmpAlbumFolderPath As String) As Boolean
        Dim drvRoot As System.IO.DriveInfo
        Dim strRoot As String
        Dim drvs As System.IO.DriveInfo()
        strRoot = System.IO.Path.GetPathRoot(tmpAlbumFolderPath)
        drvs = System.IO.DriveInfo.GetDrives()
        Dim d As System.IO.DriveInfo
        For Each d In drvs
            If strRoot.ToLower = d.Name.ToLower Then
                drvRoot = New System.IO.DriveInfo(strRoot)
                If drvRoot.DriveType = System.IO.DriveType.Network Or _
                        drvRoot.DriveType = System.IO.DriveType.Unknown Or _
                        drvRoot.DriveType = System.IO.DriveType.NoRootDirectory Then
                    Return True
                Else
                    Return False
                End If
            End If
        Next d
        ' A root that matches no listed drive, such as the "\\server\share" root of a UNC path, is
        ' also reported as a network folder.
        Return True
    End Function
    
    ''' <summary>
    ''' Ensures a trailing separator, creates the header and footer logo subfolders, and copies each
    ''' logo file into its subfolder under the file name stored in m_HeaderFooterLogoInfo. A missing
    ''' source logo is skipped silently; only a folder creation failure or an exception during
    ''' copying returns False.
    ''' </summary>
    Public Function CopyLogoPicForSave(ByVal tmpAlbumParentFolderPath As String) As Boolean
        Dim SrcFilePath As String
        Dim DestFilePath As String
        
        If tmpAlbumParentFolderPath.Substring(tmpAlbumParentFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then
            tmpAlbumParentFolderPath = tmpAlbumParentFolderPath & m_strPathSeparatorChar
        End If
        
        'ヘッダ、フッターのロゴ画像フォルダを作成
        If MakeSubFolder(tmpAlbumParentFolderPath, HeaderLogoFolder) = False Then
            Return False
        End If
        If MakeSubFolder(tmpAlbumParentFolderPath, FooterLogoFolder) = False Then
            Return False
        End If
        
        Try
            'ヘッダロゴ、フッターロゴのコピー
            
            SrcFilePath = cDrawPicture.GetHeaderFooterLogoFilePath(EnumPHFTC.mm_TextHeader)
            DestFilePath = tmpAlbumParentFolderPath & HeaderLogoFolder & m_HeaderFooterLogoInfo.HeaderLogoInfo.strFileName
            ' The existence check makes an unset or deleted logo a no-op rather than an error.
            If My.Computer.FileSystem.FileExists(SrcFilePath) = True Then
                My.Computer.FileSystem.CopyFile(SrcFilePath, DestFilePath, True)
            End If
            
            SrcFilePath = cDrawPicture.GetHeaderFooterLogoFilePath(EnumPHFTC.mm_TextFooter)
            DestFilePath = tmpAlbumParentFolderPath & FooterLogoFolder & m_HeaderFooterLogoInfo.FooterLogoInfo.strFileName
            If My.Computer.FileSystem.FileExists(SrcFilePath) = True Then
                My.Computer.FileSystem.CopyFile(SrcFilePath, DestFilePath, True)
            End If
            
            Return True
        Catch
            Return False
        End Try
        
    End Function
    
#Region "アルバムピクチャに対して行い各種処理(アルバムフォルダにピクチャ画像をコピー)"
    ''' <summary>
    ''' Copies every named main picture into tmpAlbumFolderPath and counts missing, uncopied or
    ''' empty results into m_ErrorPicTotalNum.AlbumPicTotalNum. It then copies Catalog.phm. It
    ''' returns False only when the user cancels.
    ''' </summary>
    Private Function CopyAlbumPicForSave(ByVal tmpAlbumFolderPath As String, ByVal TotalKosu As Integer, ByVal PreTotalGroupNum As Integer, ByVal TotalGroupNum As Integer, ByVal FlagFullBackUp As Boolean, ByVal FlagRealOverWrite As Boolean) As Boolean
        
        Dim i As Integer
        Dim ErrorTotalNum As Integer = 0
        Dim strPhFCatalogSrc As String
        Dim strSrcFile As String
        Dim strDestFolderPath As String
        Dim tmpFileInfo As System.IO.FileInfo
        Dim files() As String = Nothing
        Dim strSrcFolderPath As String
        Dim tmpParentFolderPath As String
        
        ' With a single group the album folder itself is used as the parent; otherwise its parent
        ' folder is taken. A trailing separator is then removed.
        If TotalGroupNum = 1 Then
            tmpParentFolderPath = tmpAlbumFolderPath
        Else
            tmpParentFolderPath = GetParentFolderPath(tmpAlbumFolderPath)
        End If
        If tmpParentFolderPath.Substring(tmpParentFolderPath.Length - 1, 1) = m_strPathSeparatorChar Then
            tmpParentFolderPath = tmpParentFolderPath.Substring(0, tmpParentFolderPath.Length - 1)
        End If
        
        strSrcFolderPath = m_AlbumDataFolderPath
        strDestFolderPath = tmpAlbumFolderPath
        ' The destination is forced to end with a separator so that file names can be appended
        ' directly.
        If strDestFolderPath.Substring(strDestFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then
            strDestFolderPath = strDestFolderPath & m_strPathSeparatorChar
        End If
        
        '------------------------------------------
        '画像のコピー
        '------------------------------------------
        Dim tmpMoveFilePath As MoveFilePath
        ' Picture indexes start at 1; empty entries in PicArray are skipped but still advance the
        ' progress bar.
        For i = 1 To TotalKosu
            '画像を移動又はコピーする処理
            If PicArray(i) <> String.Empty Then
                
                strSrcFile = strSrcFolderPath & PicArray(i)
                Dim intFileOpFunc As Integer
                ' A missing source counts as one error, and the index moves on without updating
                ' progress or checking for a cancel.
                If System.IO.File.Exists(strSrcFile) = True Then
                    intFileOpFunc = cAPIFunctions.FO_COPY
                Else
                    ErrorTotalNum = ErrorTotalNum + 1
                    Continue For
                End If
                
                If intFileOpFunc = cAPIFunctions.FO_COPY Then
                    Try
                        ' Exceptions are swallowed here; the existence and length check below
                        ' decides whether the copy worked.
                        CopyFile(strSrcFile, strDestFolderPath & PicArray(i))
                    Catch
                    End Try
                Else
                    Try
                        My.Computer.FileSystem.MoveFile(strSrcFile, strDestFolderPath & PicArray(i), True)
                        If Not emMoveFilePathArrayList Is Nothing Then
                            tmpMoveFilePath.strSrcFilePath = strSrcFile
                            tmpMoveFilePath.strDestFilePath = strDestFolderPath & PicArray(i)
                            emMoveFilePathArrayList.Add(tmpMoveFilePath)
                        End If
                    Catch
                    End Try
                End If
                
                ' When the destination is absent, a second attempt is made through
                ' CopyOrMoveByVBNETAndSHFileOperation, and only its failure counts as an error. An
                ' existing file of zero length also counts as an error.
                If Not System.IO.File.Exists(strDestFolderPath & m_strPathSeparatorChar & PicArray(i)) Then
                    If Not CopyOrMoveByVBNETAndSHFileOperation(strSrcFile, strDestFolderPath & m_strPathSeparatorChar & PicArray(i), intFileOpFunc) Then
                        ErrorTotalNum = ErrorTotalNum + 1
                    End If
                Else
                    tmpFileInfo = New System.IO.FileInfo(strDestFolderPath & m_strPathSeparatorChar & PicArray(i))
                    If tmpFileInfo.Length = 0 Then
                        ErrorTotalNum = ErrorTotalNum + 1
                    End If
                End If
                
            End If
            
            ' Pumping messages lets the status window's cancel action set m_FlagBreak between
            ' files.
            Application.DoEvents()
            
            ' On cancel, the status form is closed, a message is shown and the shared buffer is
            ' released. The error count is not stored on this path.
            If m_FlagBreak = True Then
                If IsFormShown("frmPicStatus") = True Then
                    frmPicStatus.Close()
                End If
                MessageBox.Show("アルバムデータの変換がキャンセルされました。", "アルバムデータコンバータ", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Application.DoEvents()
                Erase m_dataArray
                Return False
            Else
                UpdateStatus(frmPicStatus.PicStatus, GetProgressBarValue(TotalGroupNum, PreTotalGroupNum, i, TotalKosu))
            End If
            
        Next i
        
        ' The count is stored only after a full pass, so a cancelled run leaves the previous value
        ' in place.
        m_ErrorPicTotalNum.AlbumPicTotalNum = ErrorTotalNum
        
        '------------------------------------------
        'カタログファイルのコピー
        '------------------------------------------
        strPhFCatalogSrc = m_AlbumDataFolderPath & "Catalog.phm"
        ' The catalog is optional; if it is absent nothing is copied and no error is counted. Its
        ' fallback copy result is not counted either.
        If System.IO.File.Exists(strPhFCatalogSrc) Then
            Try
                CopyFile(strPhFCatalogSrc, strDestFolderPath & "Catalog.phm")
            Catch
            End Try
            If Not System.IO.File.Exists(strDestFolderPath & "Catalog.phm") Then
                CopyOrMoveByVBNETAndSHFileOperation(strPhFCatalogSrc, strDestFolderPath & "Catalog.phm", cAPIFunctions.FO_COPY)
            End If
        End If
        
        ' The wait cursor is set only after the last group has finished.
        If PreTotalGroupNum = TotalGroupNum Then
            frmAlbumDataConverter.Cursor = System.Windows.Forms.Cursors.WaitCursor
        End If
        
        ' Releases the shared copy buffer; the next CopyFile call reallocates it.
        Erase m_dataArray
        
        Return True
        
    End Function
#End Region
    
    ''' <summary>
    ''' Copies source to destination in chunks of emarray_length bytes through the shared
    ''' m_dataArray buffer, then gives the copy the source's last write time. Any exception closes
    ''' the open streams, deletes the destination if present, and returns False. This includes a
    ''' source that cannot be opened, so an existing destination file is also removed in that case.
    ''' </summary>
    Public Function CopyFile(ByVal source As String, ByVal destination As String) As Boolean
        Dim srcStream As System.IO.FileStream = Nothing
        Dim srcReader As System.IO.BinaryReader = Nothing
        Dim destStream As System.IO.FileStream = Nothing
        Dim destWriter As System.IO.BinaryWriter = Nothing
        
        Try
            Dim dtmLastWriteTime As Date
            ' The time is read before copying because writing the destination would otherwise be
            ' the only timestamp available afterwards.
            dtmLastWriteTime = System.IO.File.GetLastWriteTime(source)
            
            ' The shared buffer is reallocated only when its bound differs from emarray_length, so
            ' repeated calls reuse one array.
            If GetUbound(m_dataArray, 0) <> emarray_length Then
                ReDim m_dataArray(emarray_length)
            End If
            
            '指定したファイルを読み込む
            srcStream = New System.IO.FileStream(source, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.None, emarray_length)
            srcReader = New System.IO.BinaryReader(srcStream)
            
            '指定したパスのファイルを作成する
            destStream = New System.IO.FileStream(destination, System.IO.FileMode.Create, System.IO.FileAccess.Write, System.IO.FileShare.None, emarray_length)
            destWriter = New System.IO.BinaryWriter(destStream)
            
            'ファイルの終端に達するまでコピーする
            Dim tmpLength As Integer
            While True
                ' Read returns the number of bytes actually read, so only tmpLength bytes are
                ' written. A short last chunk therefore does not append stale buffer contents; 0
                ' means end of file.
                tmpLength = srcReader.Read(m_dataArray, 0, emarray_length)
                If tmpLength = 0 Then
                    Exit While
                End If
                destWriter.Write(m_dataArray, 0, tmpLength)
                destWriter.Flush()
            End While
            
            ' Streams are closed before SetLastWriteTime, because closing a writer afterwards
            ' could update the write time again.
            srcStream.Close()
            srcStream = Nothing
            srcReader.Close()
            srcReader = Nothing
            destStream.Close()
            destStream = Nothing
            destWriter.Close()
            destWriter = Nothing
            
            Try
                ' The copy carries the source's last write time, which time-based matching such as
                ' FindSameJPGFile relies on. A failure here does not fail the copy.
                System.IO.File.SetLastWriteTime(destination, dtmLastWriteTime)
            Catch
            End Try
            
            Return True
        Catch
            If Not srcStream Is Nothing Then
                srcStream.Close()
            End If
            If Not srcReader Is Nothing Then
                srcReader.Close()
            End If
            If Not destStream Is Nothing Then
                destStream.Close()
            End If
            If Not destWriter Is Nothing Then
                destWriter.Close()
            End If
            Try
                If System.IO.File.Exists(destination) Then
                    My.Computer.FileSystem.DeleteFile(destination)
                End If
            Catch
            End Try
            Return False
        End Try
        
    End Function
    
#Region "各クリップピクチャに対して行う各種処理(アルバムフォルダにクリップ画像をカット)"
    ''' <summary>
    ''' Copies the clip picture files of every picture and of each collection from AlbumIndex to
    ''' MamezuIndex into the clip subfolder. Each missing source, failed copy or zero-length
    ''' destination counts as one error in m_ErrorPicTotalNum.ClipPicTotalNum.
    ''' </summary>
    Private Sub CopyClipPicForSave(ByVal tmpAlbumFolderPath As String, ByVal TotalKosu As Integer)
        Dim n, i, j As Integer
        Dim ErrorTotalNum As Integer = 0
        Dim strClipFolderPathSrc As String
        Dim strClipFolderPathDest As String
        Dim strSrcFile As String
        Dim strDestFile As String
        Dim iKosu As Integer
        Dim tmpClipPic As cClipPic
        
        Dim tmpFileInfo As System.IO.FileInfo
        If MakeSubFolder(tmpAlbumFolderPath, cAlbumObjectDraw.ClipFolder) = False Then
            Exit Sub
        End If
        
        strClipFolderPathSrc = m_AlbumDataFolderPath & cAlbumObjectDraw.ClipFolder
        ' The destination drops the last character of ClipFolder, its trailing separator, and a
        ' separator is added back when each file name is appended.
        strClipFolderPathDest = tmpAlbumFolderPath & cAlbumObjectDraw.ClipFolder.Substring(0, cAlbumObjectDraw.ClipFolder.Length - 1)
        
        For i = 1 To TotalKosu
            For j = AlbumIndex To MamezuIndex
                ' ClipPicArray gives the number of clips collection j holds for picture i.
                iKosu = cAlbumObjectArray.ClipPicArray(j, i)
                For n = 1 To iKosu
                    ' Clip keys are (i - 1) * 1000 + n as a string; for example, picture 3, clip 2
                    ' gives "2002". Keys stay distinct only while each picture has at most 999
                    ' clips.
                    tmpClipPic = cAlbumObjectDraw.m_colClipPic(j)(CStr(((i - 1) * 1000) + n))
                    If tmpClipPic Is Nothing = False Then
                        If j = MamezuIndex Then
                            If tmpClipPic.m_cBKBoard Is Nothing = False Then
                                ' Continue_n sits just before Next n, so only this clip is
                                ' skipped. Clips of collection 1 that carry m_cBKBoard are never
                                ' copied or counted.
                                GoTo Continue_n
                            End If
                        End If
                        strSrcFile = strClipFolderPathSrc & tmpClipPic.FileName
                        If System.IO.File.Exists(strSrcFile) = True Then
                            ' A destination that already exists is not copied again, but it is
                            ' still checked for zero length.
                            If Not System.IO.File.Exists(strClipFolderPathDest & m_strPathSeparatorChar & tmpClipPic.FileName) Then
                                If Not CopyFileByVBNet(strSrcFile, strClipFolderPathDest & m_strPathSeparatorChar & tmpClipPic.FileName) Then
                                    ErrorTotalNum = ErrorTotalNum + 1
                                Else
                                    tmpFileInfo = New System.IO.FileInfo(strClipFolderPathDest & m_strPathSeparatorChar & tmpClipPic.FileName)
                                    If tmpFileInfo.Length = 0 Then
                                        ErrorTotalNum = ErrorTotalNum + 1
                                    End If
                                End If
                            Else
                                tmpFileInfo = New System.IO.FileInfo(strClipFolderPathDest & m_strPathSeparatorChar & tmpClipPic.FileName)
                                If tmpFileInfo.Length = 0 Then
                                    ErrorTotalNum = ErrorTotalNum + 1
                                End If
                            End If
                        Else
                            ErrorTotalNum = ErrorTotalNum + 1
                        End If
                        ' The reference is cleared inside the loop so that the null check on the
                        ' next lookup tests only the new result.
                        tmpClipPic = Nothing
                    End If
Continue_n:
                Next n
            Next j
        Next i
        
        m_ErrorPicTotalNum.ClipPicTotalNum = ErrorTotalNum
        
    End Sub
#End Region
    
    ''' <summary>
    ''' Copies each named mamezu picture into the mamezu subfolder, skipping files already present.
    ''' Each missing source, failed copy or zero-length destination counts as one error in
    ''' m_ErrorPicTotalNum.MamezuPicTotalNum.
    ''' </summary>
    Private Sub CopyMamezuPicForSave(ByVal tmpAlbumFolderPath As String, ByVal TotalKosu As Integer)
        Dim i As Integer
        Dim ErrorTotalNum As Integer = 0
        Dim strMamezuFolderPathSrc As String
        Dim strMamezuFolderPathDest As String
        Dim strSrcFile As String
        Dim strDestFile As String
        
        Dim tmpFileInfo As System.IO.FileInfo
        If MakeSubFolder(tmpAlbumFolderPath, MamezuFolder) = False Then
            Exit Sub
        End If
        
        strMamezuFolderPathSrc = m_AlbumDataFolderPath & MamezuFolder
        strMamezuFolderPathDest = tmpAlbumFolderPath & MamezuFolder
        ' The trailing separator is stripped and then added back per file, so the joined path has
        ' one separator between folder and name.
        If Right(strMamezuFolderPathDest, 1) = m_strPathSeparatorChar Then
            strMamezuFolderPathDest = Left(strMamezuFolderPathDest, Len(strMamezuFolderPathDest) - 1)
        End If
        
        For i = 1 To TotalKosu
            ' Empty entries are skipped without counting an error; only a named file that is
            ' missing counts.
            If MamezuPicArray(i) <> String.Empty Then
                strSrcFile = strMamezuFolderPathSrc & MamezuPicArray(i)
                If System.IO.File.Exists(strSrcFile) = True Then
                    If Not System.IO.File.Exists(strMamezuFolderPathDest & m_strPathSeparatorChar & MamezuPicArray(i)) Then
                        If Not CopyFileByVBNet(strSrcFile, strMamezuFolderPathDest & m_strPathSeparatorChar & MamezuPicArray(i)) Then
                            ErrorTotalNum = ErrorTotalNum + 1
                        Else
                            tmpFileInfo = New System.IO.FileInfo(strMamezuFolderPathDest & m_strPathSeparatorChar & MamezuPicArray(i))
                            If tmpFileInfo.Length = 0 Then
                                ErrorTotalNum = ErrorTotalNum + 1
                            End If
                        End If
                    Else
                        tmpFileInfo = New System.IO.FileInfo(strMamezuFolderPathDest & m_strPathSeparatorChar & MamezuPicArray(i))
                        If tmpFileInfo.Length = 0 Then
                            ErrorTotalNum = ErrorTotalNum + 1
                        End If
                    End If
                Else
                    ErrorTotalNum = ErrorTotalNum + 1
                End If
            End If
        Next i
        
        m_ErrorPicTotalNum.MamezuPicTotalNum = ErrorTotalNum
        
    End Sub
    
    ''' <summary>
    ''' Writes the HeaderMarker line followed by a label line. The label starts with the main
    ''' picture prefix when Index equals ObjectAlbum and the mamezu prefix otherwise, with strData
    ''' in parentheses. For example, strData "3" with ObjectAlbum gives "主画像オートシェイプ(3)".
    ''' </summary>
    Private Sub WriteObjectHeaderMarker(ByVal sw As System.IO.StreamWriter, ByVal Index As Integer, ByVal strData As String)
        With sw
            If Index = ObjectAlbum Then
                .WriteLine(HeaderMarker.ToString)
                .WriteLine("主画像" & "オートシェイプ(" & strData & ")")
            Else
                .WriteLine(HeaderMarker.ToString)
                .WriteLine("豆図" & "オートシェイプ(" & strData & ")")
            End If
        End With
    End Sub
    
End Module
