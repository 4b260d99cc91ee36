Public Class ConvertTests
    Inherits AlbumTest

    <Fact>
    Public Sub ConvertsToVer30123AndTheResultReadsBack()
        Drop(CopyAlbum("SampleAlbum"))
        Dim messages As List(Of String) = Answering(Sub() Form.btnConvert.PerformClick(), "Yes", "OK")
        Assert.StartsWith("アルバムデータをver3.01.23形式に変換します。", messages(0))
        Assert.Equal({"変換が完了しました。"}, messages.Skip(1).ToArray())
        Dim folder As String = Path.Combine(WorkFolder, "SampleAlbumver30123")
        Dim alm As String = Path.Combine(folder, "SampleAlbumver30123.alm")
        Assert.Equal("ProVer3.01.23", File.ReadAllLines(alm, Sjis)(1))
        Assert.True(File.Exists(Path.Combine(folder, "photo1.jpg")))
        Assert.Equal(1, mFileOpen.AlbumFileOpen(alm, folder & "/", ""))
        cAlbumMultiShow.AlbumMultiShowSetData(0)
        Assert.Equal("photo1.jpg", cPublicVar.PicArray(1))
        Assert.Equal(80.0F, CType(cAlbumObjectDraw.m_colEllipse(0)("1"), cEllipse).PX2)
    End Sub
End Class
