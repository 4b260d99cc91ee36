Option Strict Off
Option Explicit On

''' <summary>
''' Version and logo-file questions that the album readers and writers ask.
''' </summary>
Module cDrawPicture
    ''' <summary>Whether VerName is ProVer1.10 or later (the versions that hold the 豆図 fonts and PicInfo).</summary>
    Public Function IsVerNameOverVersion109(ByVal VerName As String) As Boolean
        Return VerName.ToLower >= DCAP_Version109.ToLower
    End Function

    ''' <summary>
    ''' The album's header or footer logo file: the logo folder of the album being read, with the
    ''' file name from its ロゴ設定. Any other kind gives "".
    ''' </summary>
    Public Function GetHeaderFooterLogoFilePath(ByVal PHFTCSelect As EnumPHFTC) As String
        Select Case PHFTCSelect
            Case EnumPHFTC.mm_TextHeader
                Return m_AlbumDataParentFolderPath & HeaderLogoFolder & m_HeaderFooterLogoInfo.HeaderLogoInfo.strFileName
            Case EnumPHFTC.mm_TextFooter
                Return m_AlbumDataParentFolderPath & FooterLogoFolder & m_HeaderFooterLogoInfo.FooterLogoInfo.strFileName
            Case Else
                Return ""
        End Select
    End Function
End Module
