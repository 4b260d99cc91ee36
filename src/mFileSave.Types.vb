' Shared types for file saving. ErrorFaultNO numbers the kinds of failure from 0 to 10.
' ErrorPicTotalNum keeps separate counts of photos, copied drawings and clip images. Two private
' structures pair a copy source path with its destination path, and a date with an index.
Option Strict Off
Option Explicit On


Partial Module mFileSave
    ''作成フォルダ時のエラー番号
    Public Enum ErrorFaultNO
        FileOpenFault = 0
        DataReadFault = 1
        VersionFault = 2
        PictureMissing = 3
        AnyReason = 4
        MakeFolderFault = 5
        NotPhotomasterFile = 6
        PossibleOverWrite = 7
        MamezuMissing = 8
        ClipPicMissing = 9
        CopyFailure = 10
    End Enum

    Public Structure ErrorPicTotalNum
        '写真枚数
        Dim AlbumPicTotalNum As Integer
        '模写図枚数
        Dim MamezuPicTotalNum As Integer
        ''クリップ画像枚数
        Dim ClipPicTotalNum As Integer
    End Structure

    ''ファイル移動時のファイル構造体
    Private Structure MoveFilePath
        ''コピー元パス
        Dim strSrcFilePath As String
        ''コピー先パス
        Dim strDestFilePath As String
    End Structure

    Private Structure DateTimeWithIndex
        ''Index
        Dim Index As Integer
        ''DateTime
        Dim tmpDateTime As Date
    End Structure


End Module
