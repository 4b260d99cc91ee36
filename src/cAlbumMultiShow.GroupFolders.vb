' Counts an album's pictures, recognises album temporary data folders, and builds default group
' folder names. GetPicFileNum uses the current album's data folder and picture list, or, for
' another tab, the temporary folder and list found through GetAlbumIndex. Folder paths are matched
' with a trailing separator, so stored paths are expected to end with one.
Option Strict Off
Option Explicit On

Imports System.IO
Partial Module cAlbumMultiShow

    'Album画像数の取得 blnFlagDefaultはGetAlbumFolderName(名前の変更)で使用する
    Public Function GetPicFileNum(ByVal Index As Integer, ByVal blnFlagDefault As Boolean) As Integer
        Dim strFilePathArray() As String
        Dim PicFileNum As Integer
        Dim i As Integer
        ' The count starts at zero and stays zero when the folder does not exist.
        GetPicFileNum = 0
        If Index = m_AlbumTabIndex Or blnFlagDefault Then 'Currentアルバムの場合
            If My.Computer.FileSystem.DirectoryExists(m_AlbumDataFolderPath) Then
                strFilePathArray = Directory.GetFiles(m_AlbumDataFolderPath, "*", SearchOption.TopDirectoryOnly)
                If strFilePathArray Is Nothing = False Then
                    ' Slot 0 is skipped and empty names are ignored; a name counts only if the
                    ' folder path plus the name equals a path returned by GetFiles, with
                    ' case-sensitive matching.
                    For i = 1 To GetUbound(PicArray, 0)
                        If PicArray(i) = vbNullString Then
                        ElseIf strFilePathArray.Contains(m_AlbumDataFolderPath & PicArray(i)) Then
                            GetPicFileNum = GetPicFileNum + 1
                        End If
                    Next
                End If
            End If
        Else
            ' For other tabs, both the folder and the picture list are looked up by the index that
            ' GetAlbumIndex returns.
            Index = GetAlbumIndex(Index)
            If My.Computer.FileSystem.DirectoryExists(tempAlbumTempDataFolderPath(Index)) Then
                strFilePathArray = Directory.GetFiles(tempAlbumTempDataFolderPath(Index), "*", SearchOption.TopDirectoryOnly)
                If strFilePathArray Is Nothing = False Then
                    For i = 1 To GetUbound(tempAlbumPicArray(Index), 0)
                        If tempAlbumPicArray(Index)(i) = vbNullString Then
                        ElseIf strFilePathArray.Contains(tempAlbumTempDataFolderPath(Index) & tempAlbumPicArray(Index)(i)) Then
                            GetPicFileNum = GetPicFileNum + 1
                        End If
                    Next
                End If
            End If
        End If
    End Function

    'フォルダがAlbum一時データフォルダかどうか
    Public Function IsAlbumTempDataFolder(ByVal strFolderPath As String) As Boolean
        Dim i As Integer

        If strFolderPath = vbNullString Then Return False
        ' Any exception raised during these checks makes the function return False.
        Try
            ' Adding the separator lets a path given with or without it match the stored path; the
            ' comparisons below ignore case.
            If strFolderPath.Substring(strFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
                strFolderPath = strFolderPath & cPublicVar.m_strPathSeparatorChar
            End If

            If strFolderPath.ToLower.Equals(m_AlbumTempDataParentFolderPath.ToLower) Then
                Return True
            End If
            For i = 0 To m_AlbumTabNum - 1
                If strFolderPath.ToLower.Equals(GetAlbumTempDataFolderPath(i).ToLower) Then
                    Return True
                End If
            Next i

            Return False
        Catch
            Return False
        End Try
    End Function

    'Album一時データフォルダ名の取得
    Public Function GetDefaultTempDataFolderName(ByVal Index As Integer) As String
        ' The result ends with the separator.
        Return m_DefaultAlbumTempDataParentFolderPath & GetDefaultGroupFolderName(GetAlbumIndex(Index)) & m_strPathSeparatorChar
    End Function

    'デフォルトのアルバムフォルダ名の取得
    Public Function GetDefaultGroupFolderName(ByVal Index As Integer) As String
        ' The zero-based index becomes a one-based name, so index 0 gives "グループ1".
        Return "グループ" & (Index + 1).ToString
    End Function
End Module
