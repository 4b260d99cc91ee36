''' <summary>
''' These tests check how albums are read back. Each test copies a fixture album into the work
''' folder and opens it with mFileOpen.AlbumFileOpen. It then calls
''' cAlbumMultiShow.AlbumMultiShowSetData for one group and checks the shared arrays and object
''' collections that call fills. That state is shared, so the order matters: a group's data must be
''' set before it is checked, and opening a second album must replace everything the first one left.
''' When a block is damaged, Answering supplies the replies to the prompts and collects their text.
''' </summary>
Public Class ReadTests
    Inherits AlbumTest

    ''' <summary>
    ''' The album's folder is passed with a trailing "/" and the last argument is empty. These tests
    ''' expect 1 when the album is read and 0 when the reader is told not to continue.
    ''' </summary>
    Private Function Open(ByVal alm As String) As Integer
        Return mFileOpen.AlbumFileOpen(alm, Path.GetDirectoryName(alm) & "/", "")
    End Function

    <Fact>
    Public Sub OneGroupAlbumIsReadWhole()
        Assert.Equal(1, Open(CopyAlbum("RichAlbum")))
        cAlbumMultiShow.AlbumMultiShowSetData(0)
        Assert.Equal({Nothing, "photo1.jpg", "photo2.jpg"}, cPublicVar.PicArray)
        Assert.Equal({Nothing, "着工前", "完成"}, cPublicVar.TitleArray)
        Assert.Equal("北側より撮影" & vbCrLf & "2024年4月1日", cPublicVar.CommentArray(1))
        Assert.Equal({"現場A 工事写真", "株式会社サンプル建設"}, {cPublicVar.HeaderArray(1), cPublicVar.FooterArray(1)})
        Assert.Equal({"sketch1.bmp", "True"}, {cPublicVar.MamezuPicArray(1), cPublicVar.MamezuShowArray(1).ToString})
        ' All seventeen per-kind count arrays are read at (0, 1), and the rich fixture should hold
        ' exactly one object of each kind there.
        For Each count(,) As Integer In {YokoTextBoxArray, TateTextBoxArray, ArrowArray, EllipseArray, RectArray, LineArray, BracketsArray, CurlyBraceArray, LeftBracketArray, ClipPicArray, LineBalloonArray, PolygonArray, PoleArray, GroupArray, MeasureArray, LeadArray, AddLineArray}
            Assert.Equal(1, count(0, 1))
        Next
        ' The collections are indexed by position and then by a string key, and the rectangle here
        ' is stored under "1001" rather than "1".
        Assert.Equal("完成箇所", CType(m_colRect(0)("1001"), cRect).strText)
        Assert.Equal(3, CType(m_colPolygon(0)("1"), cPolygon).NumPoint)
        ' The board is reached through a clip picture in collection 1, not collection 0.
        Dim board As cBKBoard = CType(m_colClipPic(1)("1"), cClipPic).m_cBKBoard
        Assert.Equal({"サンプル工事", "2"}, {board.RowContents1(0), board.MemberNum})
        Assert.Equal("工事名 サンプル工事", CType(m_colYokoTextBox(1)("1"), cTextBox).strText)
    End Sub

    <Fact>
    Public Sub GroupsOfAMultiGroupAlbumAreKeptApart()
        Assert.Equal(1, Open(CopyMultiGroupAlbum()))
        cAlbumMultiShow.AlbumMultiShowSetData(1)
        Assert.Equal("photo2.jpg", cPublicVar.PicArray(1))
        ' The second group has no ellipse and the first has one. Reading 0 here and then 1 below
        ' shows that each AlbumMultiShowSetData call replaces the previous group's data instead of
        ' merging with it.
        Assert.Equal(0, cAlbumObjectArray.EllipseArray(0, 1))
        cAlbumMultiShow.AlbumMultiShowSetData(0)
        Assert.Equal("photo1.jpg", cPublicVar.PicArray(1))
        Assert.Equal(1, cAlbumObjectArray.EllipseArray(0, 1))
    End Sub

    <Fact>
    Public Sub AGroupWhoseFileIsMissingIsSkipped()
        Dim alm As String = CopyMultiGroupAlbum()
        ' Only the second group's .alb file is removed, so the open must still succeed and the
        ' first group must still load.
        File.Delete(Path.Combine(Path.GetDirectoryName(alm), "02グループ2", "02グループ2.alb"))
        Assert.Equal(1, Open(alm))
        Assert.Equal("photo1.jpg", cPublicVar.PicArray(1))
    End Sub

    <Fact>
    Public Sub ADamagedBlockAsksWhetherToGoOn()
        Dim alm As String = CopyDamagedAlbum("コメント部分書式")
        Dim messages As List(Of String) = Nothing
        ' Answering "No" to the single continue prompt stops the read with 0. Answering "Yes" to
        ' the same album lets it finish with 1.
        Assert.Equal(0, Answer(Function() Open(alm), messages, "No"))
        Assert.Equal({"コメント部分書式ブロック読み込みでエラーが発生しました。" & vbCrLf & "読み込みを続行しますか？"}, messages.ToArray())
        Assert.Equal(1, Answer(Function() Open(alm), messages, "Yes"))
        Assert.Equal("photo1.jpg", cPublicVar.PicArray(1))
    End Sub

    Private Function Answer(ByVal Action As Func(Of Integer), ByRef Messages As List(Of String), ByVal Reply As String) As Integer
        Dim result As Integer
        ' Answering takes a Sub, so the function's result is captured in a local through the
        ' lambda. Messages is ByRef so the caller gets the prompt texts.
        Messages = Answering(Sub() result = Action(), Reply)
        Return result
    End Function

    ''' <summary>A group file written as the given version reads back the same at both ends of the readable range.</summary>
    <Theory>
    <InlineData("ProVer2.11.45")>
    <InlineData("ProVer3.06.21")>
    Public Sub BothEndsOfTheRangeReadWhatTheirWriterWrote(ByVal Version As String)
        Drop(CopyAlbum("SampleAlbum"))
        cPublicVar.m_TargetDataVersion = Version
        ' The convert prompts are answered "Yes" and then "OK", and the last message collected is
        ' the completion notice.
        Assert.Equal("変換が完了しました。", Answering(Sub() Form.btnConvert.PerformClick(), "Yes", "OK").Last())
        Dim alm As String = Path.Combine(WorkFolder, "SampleAlbumver30123", "SampleAlbumver30123.alm")
        ' The second line of the converted .alm file, read with the Sjis encoding, carries the
        ' chosen target version.
        Assert.Equal(Version, File.ReadAllLines(alm, Sjis)(1))
        Assert.Equal(1, Open(alm))
        Assert.Equal("photo1.jpg", cPublicVar.PicArray(1))
        ' An ellipse coordinate of 80 surviving the round trip shows the shape data was written
        ' and read in the same layout.
        Assert.Equal(80.0F, CType(cAlbumObjectDraw.m_colEllipse(0)("1"), cEllipse).PX2)
    End Sub

    <Fact>
    Public Sub ASecondAlbumLeavesNothingOfTheFirst()
        Assert.Equal(1, Open(CopyMultiGroupAlbum()))
        Dim alm As String = CopyAlbum("SampleAlbum", Target:="Second")
        Dim alb As String = Path.Combine(Path.GetDirectoryName(alm), "01Sample.alb")
        ' The second album's ellipse count is rewritten to 0. Any nonzero count after opening it
        ' can then only come from the first album.
        File.WriteAllText(alb, File.ReadAllText(alb, Sjis).Replace("(楕円個数)" & vbCrLf & "1", "(楕円個数)" & vbCrLf & "0"), Sjis)
        Assert.Equal(1, Open(alm))
        Assert.Equal(0, cAlbumObjectArray.EllipseArray(0, 1))
        cAlbumMultiShow.AlbumMultiShowSetData(1)
        Assert.Equal(0, cAlbumObjectArray.EllipseArray(0, 1))
        ' Group 1 must not still show the first album's second group.
        Assert.NotEqual("photo2.jpg", cPublicVar.PicArray(1))
    End Sub
End Class
