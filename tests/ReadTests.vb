Public Class ReadTests
    Inherits AlbumTest

    <Fact>
    Public Sub OneGroupAlbumIsReadWhole()
        Dim alm As String = CopyAlbum("SampleAlbum")
        Assert.Equal(1, mFileOpen.AlbumFileOpen(alm, Path.GetDirectoryName(alm) & "/", "ProVer3.01.23"))
        cAlbumMultiShow.AlbumMultiShowSetData(0)
        Assert.Equal("photo1.jpg", cPublicVar.PicArray(1))
        Assert.Equal(1, cAlbumObjectArray.LineArray(0, 1))
        Assert.Equal(1, cAlbumObjectArray.EllipseArray(0, 1))
        Dim ellipse As cEllipse = cAlbumObjectDraw.m_colEllipse(0)("1")
        Assert.Equal(80.0F, ellipse.PX2)
    End Sub
End Class
