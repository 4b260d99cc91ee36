Public Class ConvertTests
    Inherits AlbumTest

    <Fact>
    Public Sub ConvertsToVer30123()
        Dim alm As String = CopyAlbum("SampleAlbum")
        Drop(alm)
        Dim messages As List(Of String) = Answering(Sub() Form.btnConvert.PerformClick(), "Yes", "OK")
        File.WriteAllText("/tmp/msgs.txt", String.Join(vbLf & "|", messages))
        Dim outAlm As String = Path.Combine(WorkFolder, "SampleAlbumver30123", "SampleAlbumver30123.alm")
        Assert.True(File.Exists(outAlm))
    End Sub
End Class
