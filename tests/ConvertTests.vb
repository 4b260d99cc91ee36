''' <summary>
''' Runs the main window's conversion end to end on copies of sample albums and checks what it
''' writes. Each test copies an album into its own work folder through the AlbumTest helpers.
''' Convert then loads the ledger into the window and clicks the convert button, answering each
''' message box in turn. Lines reads the output back in shift_jis. Output goes to a sibling folder
''' named after the album with the version appended: ver30123 by default here, ver21128 when
''' OptOlder is checked. All tests drive the one shared form, so state left by one conversion can
''' reach the next.
''' </summary>
Public Class ConvertTests
    Inherits AlbumTest

    ''' <summary>Drops the ledger on the window and clicks 変換, answering its message boxes.</summary>
    Private Function Convert(ByVal alm As String, ByVal ParamArray Answers() As String) As List(Of String)
        ' Raising the group box's drag-drop handler loads this ledger into the window before the
        ' click.
        Drop(alm)
        ' Answers go to message boxes in the order they open and the last one repeats, so "Yes",
        ' "OK" confirms the conversion and then closes the completion notice.
        Return Answering(Sub() Form.btnConvert.PerformClick(), Answers)
    End Function

    Private Function Lines(ByVal ParamArray Parts() As String) As String()
        ' Parts are joined under the work folder, e.g. ("X", "a.alb") reads WorkFolder/X/a.alb.
        Return File.ReadAllLines(Path.Combine(WorkFolder, Path.Combine(Parts)), Sjis)
    End Function

    <Fact>
    Public Sub ConvertsToVer30123AndTheResultReadsBack()
        ' The source group file is read before converting so the output can be compared with it
        ' line for line.
        Dim source() As String = File.ReadAllLines(Path.Combine(Path.GetDirectoryName(CopyAlbum("RichAlbum")), "01Site.alb"), Sjis)
        Dim messages As List(Of String) = Convert(Path.Combine(WorkFolder, "RichAlbum", "RichAlbum.alm"), "Yes", "OK")
        ' The first box is the confirmation; only its opening sentence is fixed, so only that is
        ' checked.
        Assert.StartsWith("アルバムデータをver3.01.23形式に変換します。", messages(0))
        Assert.Equal({"変換が完了しました。"}, messages.Skip(1).ToArray())
        Assert.Equal("ProVer3.01.23", Lines("RichAlbumver30123", "RichAlbumver30123.alm")(1))
        ' Its paper is user-defined, so this includes the paper's printer names.
        Assert.Equal(source, Lines("RichAlbumver30123", "01Site.alb"))
        For Each copied As String In {"photo1.jpg", "photo2.jpg", "clipboard/clip1.bmp", "illust/sketch1.bmp"}
            Assert.True(File.Exists(Path.Combine(WorkFolder, "RichAlbumver30123", copied)), copied)
        Next
        Dim folder As String = Path.Combine(WorkFolder, "RichAlbumver30123") & "/"
        ' A result of 1 means the converted ledger opens again in the reader; the folder is passed
        ' with a trailing separator.
        Assert.Equal(1, mFileOpen.AlbumFileOpen(folder & "RichAlbumver30123.alm", folder, ""))
    End Sub

    ''' <summary>The number of lines after the block label Label up to the next block.</summary>
    Private Function RecordLength(ByVal Lines() As String, ByVal Label As String) As Integer
        ' The label must be present: a missing label gives -1 here, and the search below then
        ' throws.
        Dim start As Integer = Array.IndexOf(Lines, Label)
        ' A line of 65535 ends a block. For example, a label at index 10 and the next 65535 at
        ' index 15 give 15 - 10 - 1 = 4 lines.
        Return Array.IndexOf(Lines, "65535", start) - start - 1
    End Function

    <Fact>
    Public Sub ConvertsToVer21128LeavingOutWhatItLacks()
        Dim source() As String = File.ReadAllLines(Path.Combine(Path.GetDirectoryName(CopyAlbum("RichAlbum")), "01Site.alb"), Sjis)
        Form.OptOlder.Checked = True
        Assert.Equal("変換が完了しました。", Convert(Path.Combine(WorkFolder, "RichAlbum", "RichAlbum.alm"), "Yes", "OK").Last())
        Dim alb() As String = Lines("RichAlbumver21128", "01Site.alb")
        Assert.Equal({"ProVer2.11.28", "ProVer2.11.28"}, {alb(1), Lines("RichAlbumver21128", "RichAlbumver21128.alm")(1)})
        ' The layout loses its 8 x 14 board list lines and 1920 logo lines, 撮影日 its alpha line,
        ' and the shapes their alpha and rotation fields.
        Assert.Equal(RecordLength(source, "レイアウト構造体設定") - 112 - 1920, RecordLength(alb, "レイアウト構造体設定"))
        Assert.Equal(RecordLength(source, "撮影日設定") - 1, RecordLength(alb, "撮影日設定"))
        ' The rectangle loses 4 lines, the ellipse 3 and the horizontal text box 2.
        Assert.Equal(RecordLength(source, "主画像オートシェイプ(矩形)") - 4, RecordLength(alb, "主画像オートシェイプ(矩形)"))
        Assert.Equal(RecordLength(source, "主画像オートシェイプ(楕円)") - 3, RecordLength(alb, "主画像オートシェイプ(楕円)"))
        Assert.Equal(RecordLength(source, "主画像オートシェイプ(横テキストボックス)") - 2, RecordLength(alb, "主画像オートシェイプ(横テキストボックス)"))
        ' The blackboard clip on the sketch goes with the shapes that make up its board; the
        ' photo's clip stays.
        Assert.Equal("0", alb(Array.IndexOf(alb, "豆図オートシェイプ(画像個数)") + 1))
        Assert.Equal("0", alb(Array.IndexOf(alb, "豆図オートシェイプ(矩形個数)") + 1))
        Assert.DoesNotContain("豆図オートシェイプ(画像)", alb)
        Assert.Contains("主画像オートシェイプ(画像)", alb)
        ' Line shapes are kept, so their count matches the source.
        Assert.Equal(source.Where(Function(l) l = "主画像オートシェイプ(直線)").Count, alb.Where(Function(l) l = "主画像オートシェイプ(直線)").Count)
    End Sub

    <Fact>
    Public Sub MultiGroupAlbumConvertsIntoOneFolderPerGroup()
        Dim alm As String = CopyMultiGroupAlbum()
        Dim group As String = Path.Combine(WorkFolder, "SampleAlbum", "01Sample")
        ' A folder, a text file and an unlisted picture are added to group 1 to show what travels
        ' with a group.
        Directory.CreateDirectory(Path.Combine(group, "docs"))
        File.WriteAllText(Path.Combine(group, "memo.txt"), "")
        File.WriteAllText(Path.Combine(group, "extra.tif"), "")
        Assert.Equal("変換が完了しました。", Convert(alm, "Yes", "OK").Last())
        ' A group's own files and folders go with it; picture files it does not list do not.
        Assert.True(File.Exists(Path.Combine(WorkFolder, "SampleAlbumver30123", "01Sample", "memo.txt")))
        Assert.True(Directory.Exists(Path.Combine(WorkFolder, "SampleAlbumver30123", "01Sample", "docs")))
        Assert.False(File.Exists(Path.Combine(WorkFolder, "SampleAlbumver30123", "01Sample", "extra.tif")))
        Assert.Equal("photo1.jpg", Lines("SampleAlbumver30123", "01Sample", "01Sample.alb")(Array.IndexOf(Lines("SampleAlbumver30123", "01Sample", "01Sample.alb"), "写真名") + 1))
        Assert.Contains("photo2.jpg", Lines("SampleAlbumver30123", "02グループ2", "02グループ2.alb"))
        Assert.True(File.Exists(Path.Combine(WorkFolder, "SampleAlbumver30123", "02グループ2", "photo2.jpg")))
        Assert.Equal("2", Lines("SampleAlbumver30123", "SampleAlbumver30123.alm")(3))
    End Sub

    ''' <summary>A template keeps a group for every tab, each in its own folder, with no pictures or shapes.</summary>
    <Fact>
    Public Sub TemplateConvertsWithoutPicturesOrShapes()
        Dim alm As String = CopyAlbum("SampleAlbum")
        ' Renaming the ledger and group file to .almt and .albt makes the album a template.
        File.Move(alm, alm & "t")
        File.Move(Path.Combine(WorkFolder, "SampleAlbum", "01Sample.alb"), Path.Combine(WorkFolder, "SampleAlbum", "01Sample.albt"))
        Assert.Equal("変換が完了しました。", Convert(alm & "t", "Yes", "OK").Last())
        ' The output has 10 groups, although the source had only one group file.
        Assert.Equal("10", Lines("SampleAlbumver30123", "SampleAlbumver30123.almt")(3))
        Assert.True(File.Exists(Path.Combine(WorkFolder, "SampleAlbumver30123", "10グループ10", "10グループ10.albt")))
        Dim albt() As String = Lines("SampleAlbumver30123", "01Sample", "01Sample.albt")
        ' The line after 写真名 is empty because template groups carry no picture name.
        Assert.Equal("", albt(Array.IndexOf(albt, "写真名") + 1))
        Assert.Equal("0", albt(Array.IndexOf(albt, "主画像オートシェイプ(楕円個数)") + 1))
        Assert.False(File.Exists(Path.Combine(WorkFolder, "SampleAlbumver30123", "01Sample", "photo1.jpg")))
    End Sub

    <Fact>
    Public Sub NoOnTheConfirmationWritesNothing()
        ' Only the confirmation box opens, so answering No stops the conversion before anything is
        ' written.
        Assert.Single(Convert(CopyAlbum("SampleAlbum"), "No"))
        Assert.False(Directory.Exists(Path.Combine(WorkFolder, "SampleAlbumver30123")))
    End Sub

    <Fact>
    Public Sub ASourceThatCannotBeReadIsReportedAndLeavesNoFolder()
        ' Misspelling the title block's label in the group file makes the source unreadable;
        ' answers beyond the first cover the boxes that follow.
        Dim alm As String = CopyDamagedAlbum("タイトル部分書式")
        Assert.Equal("変換元のアルバムデータの読み込みに失敗しました。", Convert(alm, "Yes", "No", "OK").Last())
        Assert.False(Directory.Exists(Path.Combine(WorkFolder, "SampleAlbumver30123")))
    End Sub

    <Fact>
    Public Sub AnExistingOutputFolderIsReplaced()
        ' A stale output folder with a stray file exists before conversion starts.
        Directory.CreateDirectory(Path.Combine(WorkFolder, "SampleAlbumver30123"))
        File.WriteAllText(Path.Combine(WorkFolder, "SampleAlbumver30123", "old.txt"), "")
        Assert.Equal("変換が完了しました。", Convert(CopyAlbum("SampleAlbum"), "Yes", "OK").Last())
        Assert.False(File.Exists(Path.Combine(WorkFolder, "SampleAlbumver30123", "old.txt")))
        Assert.True(File.Exists(Path.Combine(WorkFolder, "SampleAlbumver30123", "01Sample.alb")))
    End Sub

    <Fact>
    Public Sub YesToAMissingPictureStopsAndReloadsTheShownGroup()
        Dim alm As String = CopyMultiGroupAlbum()
        ' Removing group 2's picture makes the converter report one unsaved photo for that group.
        File.Delete(Path.Combine(WorkFolder, "SampleAlbum", "02グループ2", "photo2.jpg"))
        Assert.Equal("""グループ2""で1枚の写真が保存できませんでした。", Convert(alm, "Yes").Last())
        Assert.False(Directory.Exists(Path.Combine(WorkFolder, "SampleAlbumver30123")))
        ' After stopping, the window reloads the group it shows, so the first picture slot holds
        ' group 1's photo again.
        Assert.Equal("photo1.jpg", cPublicVar.PicArray(1))
    End Sub

    <Fact>
    Public Sub CancelOnTheProgressWindowStopsTheCopy()
        Drop(CopyAlbum("SampleAlbum"))
        Dim messages As List(Of String) = Nothing
        ' The outer watcher clicks Cancel on the progress window while the inner one answers the
        ' message boxes behind it.
        WhileShown(Sub() messages = Answering(Sub() Form.btnConvert.PerformClick(), "Yes", "OK"), "frmPicStatus", Sub(f) CType(f, frmPicStatus).btnCancel.PerformClick())
        Assert.Equal("アルバムデータの変換がキャンセルされました。", messages.Last())
        Assert.False(Directory.Exists(Path.Combine(WorkFolder, "SampleAlbumver30123")))
    End Sub

    <Fact>
    Public Sub ASecondAlbumConvertsAsTheFirstTimeDid()
        Dim alm As String = CopyAlbum("SampleAlbum")
        Convert(alm, "Yes", "OK")
        Dim first() As String = Lines("SampleAlbumver30123", "01Sample.alb")
        ' Converting a different album in between leaves state on the shared form; copying it into
        ' folder Multi keeps it apart from the first copy.
        Convert(CopyMultiGroupAlbum("Multi"), "Yes", "OK")
        Convert(alm, "Yes", "OK")
        ' Converting the same album again replaces its output folder, and the group file must
        ' match the first run exactly.
        Assert.Equal(first, Lines("SampleAlbumver30123", "01Sample.alb"))
    End Sub
End Class
