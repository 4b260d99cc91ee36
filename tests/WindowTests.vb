Imports Microsoft.Win32

Public Class WindowTests
    Inherits AlbumTest

    ''' <summary>
    ''' Startup position is kept under this current-user key. Removing the key forces the form to
    ''' fall back to centring.
    ''' </summary>
    Private Const LocationKey As String = "Software\VB and VBA Program Settings\Civil_Works_Photomaser_Dataconverter\Startup"

    <Fact>
    Public Sub StartShowsVersionsTargetsAndDisabledConvertCentred()
        ' Passing False lets the delete go ahead quietly when the key does not exist yet.
        Registry.CurrentUser.DeleteSubKeyTree(LocationKey, False)
        Using f As New frmAlbumDataConverter
            f.Show()
            Assert.Equal("Photomaser_Dataconverter   ver1.02", f.Text)
            Assert.Equal("2.11.45", f.Label3.Text)
            Assert.Equal({"ver2.11.28", "ver3.01.23"}, {f.OptOlder.Text, f.OptLater.Text})
            Assert.True(f.OptLater.Checked)
            Assert.False(f.btnConvert.Enabled)
            ' With no stored position, the form is centred in the working area. For example, a
            ' width of 1920 and a form 600 wide gives Left 660.
            Assert.Equal(CInt((Screen.PrimaryScreen.WorkingArea.Width - f.Width) / 2), f.Left)
            Assert.NotNull(f.PictureBox1.Image)
        End Using
    End Sub

    <Fact>
    Public Sub CloseStoresThePositionTheNextStartUses()
        Using f As New frmAlbumDataConverter
            f.Show()
            f.Location = New Drawing.Point(21, 34)
            ' Closing through the button stores the location, and the next instance reads it back
            ' at start.
            f.btnClose.PerformClick()
        End Using
        Using f As New frmAlbumDataConverter
            f.Show()
            Assert.Equal(New Drawing.Point(21, 34), f.Location)
        End Using
    End Sub

    <Fact>
    Public Sub BrowseListsLedgersAndShowsVersionAndLosses()
        Dim alm As String = CopyAlbum("SampleAlbum")
        ' The browse dialog lists only the .alm file from the copied album folder, and choosing it
        ' fills the path, version and lost-data labels.
        Assert.Equal({"SampleAlbum.alm"}, Choosing(Sub() Form.btnRef.PerformClick(), alm).ToArray())
        Assert.Equal(alm, Form.lblOrgAlbumPath.Text)
        Assert.Equal("3.01.23", Form.lblOrgAlbumVersion.Text)
        Assert.True(Form.btnConvert.Enabled)
        ' This is the lost-data list for the default later target, one item per line, each ending
        ' in CrLf.
        Assert.Equal("・オートシェイプ背景色の透明設定の拡張" & vbCrLf & "・オートシェイプの回転設定" & vbCrLf & "・ロゴマーク設定" & vbCrLf & "・電子黒板情報(豆図に表示した場合のみ)" & vbCrLf, Form.lblLosingData.Text)
        ' Browsing again and cancelling leaves no album to convert.
        WhileShown(Sub() Form.btnRef.PerformClick(), "DialogForm", Sub(f) f.CancelButton.PerformClick())
        Assert.Equal("", Form.lblOrgAlbumPath.Text)
        Assert.False(Form.btnConvert.Enabled)
    End Sub

    <Fact>
    Public Sub TooOldLedgerLeavesConvertDisabled()
        ' The second argument writes 2.11.44 as the header version, just below the 2.11.45 minimum
        ' shown in Label3.
        Dim alm As String = CopyAlbum("SampleAlbum", "ProVer2.11.44")
        Drop(alm)
        Assert.Equal("変換元データは、ver2.11.45より古いため変換できません。", Form.lblNote.Text)
        Assert.False(Form.btnConvert.Enabled)
    End Sub

    <Fact>
    Public Sub DropTakesLedgersOnlyAndRefusesOtherFiles()
        Dim alm As String = CopyAlbum("SampleAlbum", "ProVer2.11.45")
        Dim other As String = Path.ChangeExtension(alm, ".txt")
        File.WriteAllText(other, "")
        ' DragOver reports Copy for an .alm file and None for any other extension. Dropping the
        ' other file anyway raises exactly one message.
        Assert.Equal(DragDropEffects.Copy, DragOver(alm))
        Assert.Equal(DragDropEffects.None, DragOver(other))
        Assert.Equal({"ファイルタイプが違います。"}, Answering(Sub() Drop(other), "OK").ToArray())
        Drop(alm)
        Assert.Equal(alm, Form.lblOrgAlbumPath.Text)
        Assert.Equal("2.11.45", Form.lblOrgAlbumVersion.Text)
        Assert.True(Form.btnConvert.Enabled)
    End Sub

    <Fact>
    Public Sub TargetChoiceUpdatesTheLostData()
        Drop(CopyAlbum("SampleAlbum"))
        ' Changing the target option rebuilds lblLosingData. For the older target, the first item
        ' lacks the extension wording that the later target lists.
        Form.OptOlder.Checked = True
        Assert.StartsWith("・オートシェイプ背景色の透明設定" & vbCrLf, Form.lblLosingData.Text)
        Form.OptLater.Checked = True
        Assert.StartsWith("・オートシェイプ背景色の透明設定の拡張", Form.lblLosingData.Text)
    End Sub
End Class
