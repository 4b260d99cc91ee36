<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Gives each test the shown main window and its own copy of an album from data/.</summary>
Public MustInherit Class AlbumTest
    Implements IDisposable

    Protected ReadOnly WorkFolder As String = Path.Combine(Path.GetTempPath(), "adc" & Guid.NewGuid().ToString("N"))
    Protected Shared ReadOnly Sjis As Text.Encoding = Text.Encoding.GetEncoding("shift_jis")

    Sub New()
        If Not Form.Visible Then Form.Show()
        Application.DoEvents()
        Form.OptOlder.Checked = True
        Form.OptLater.Checked = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(WorkFolder) Then Directory.Delete(WorkFolder, True)
    End Sub

    ''' <summary>Copies data/Name to the work folder (as Target if set) and returns its ledger, given Version if set.</summary>
    Protected Function CopyAlbum(ByVal Name As String, Optional ByVal Version As String = Nothing, Optional ByVal Target As String = Nothing) As String
        Target = Path.Combine(WorkFolder, If(Target, Name))
        My.Computer.FileSystem.CopyDirectory(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", Name), Target)
        Dim alm As String = Directory.GetFiles(Target, "*.alm*")(0)
        If Version IsNot Nothing Then
            Dim lines() As String = File.ReadAllLines(alm, Sjis)
            lines(1) = Version
            File.WriteAllLines(alm, lines, Sjis)
        End If
        Return alm
    End Function

    ''' <summary>SampleAlbum with the label of block BlockName misspelt in its group file.</summary>
    Protected Function CopyDamagedAlbum(ByVal BlockName As String) As String
        Dim alm As String = CopyAlbum("SampleAlbum")
        Dim alb As String = Path.Combine(Path.GetDirectoryName(alm), "01Sample.alb")
        File.WriteAllText(alb, File.ReadAllText(alb, Sjis).Replace(BlockName, BlockName.Replace("書式", "様式")), Sjis)
        Return alm
    End Function

    ''' <summary>
    ''' SampleAlbum as two groups, each in its own folder: 01Sample as it is, 02グループ2 with
    ''' photo2.jpg and no shapes.
    ''' </summary>
    Protected Function CopyMultiGroupAlbum(Optional ByVal Target As String = Nothing) As String
        Dim alm As String = CopyAlbum("SampleAlbum", Target:=Target)
        Dim folder As String = Path.GetDirectoryName(alm)
        Dim lines() As String = File.ReadAllLines(alm, Sjis)
        lines(3) = "2"
        File.WriteAllLines(alm, lines, Sjis)
        Dim alb As String = File.ReadAllText(Path.Combine(folder, "01Sample.alb"), Sjis)
        For Each group As String In {"01Sample", "02グループ2"}
            Directory.CreateDirectory(Path.Combine(folder, group))
            File.WriteAllText(Path.Combine(folder, group, group & ".alb"), alb, Sjis)
            File.Copy(Path.Combine(folder, "photo1.jpg"), Path.Combine(folder, group, "photo1.jpg"))
            alb = alb.Replace("photo1.jpg", "photo2.jpg").Replace("(直線個数)" & vbCrLf & "1", "(直線個数)" & vbCrLf & "0").Replace("(楕円個数)" & vbCrLf & "1", "(楕円個数)" & vbCrLf & "0")
        Next
        File.Move(Path.Combine(folder, "02グループ2", "photo1.jpg"), Path.Combine(folder, "02グループ2", "photo2.jpg"))
        File.Delete(Path.Combine(folder, "01Sample.alb"))
        File.Delete(Path.Combine(folder, "photo1.jpg"))
        Return alm
    End Function
End Class


''' <summary>Drives the main window as a user would, answering its dialogs.</summary>
Public Module Window
    Public ReadOnly Property Form As frmAlbumDataConverter
        Get
            Return Album_Data_Converter.My.MyProject.Forms.frmAlbumDataConverter
        End Get
    End Property

    ''' <summary>Calls the form's private event handler Name with e.</summary>
    Public Sub Raise(ByVal Name As String, ByVal e As EventArgs)
        GetType(frmAlbumDataConverter).GetMethod(Name, Flags).Invoke(Form, {Form, e})
    End Sub

    Private Function FileDrag(ByVal FilePath As String) As DragEventArgs
        Return New DragEventArgs(New DataObject(DataFormats.FileDrop, {FilePath}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
    End Function

    ''' <summary>Drops the file on the source group box.</summary>
    Public Sub Drop(ByVal FilePath As String)
        Raise("GroupBox1_DragDrop", FileDrag(FilePath))
    End Sub

    ''' <summary>Drags the file over the path label; returns the effect the window allows.</summary>
    Public Function DragOver(ByVal FilePath As String) As DragDropEffects
        Dim e As DragEventArgs = FileDrag(FilePath)
        Raise("lblOrgAlbumPath_DragOver", e)
        Return e.Effect
    End Function

    ''' <summary>
    ''' Runs Action while answering each message box that opens with the next of Answers (the
    ''' last one repeats); returns the texts of the boxes.
    ''' </summary>
    Public Function Answering(ByVal Action As Action, ByVal ParamArray Answers() As String) As List(Of String)
        Dim texts As New List(Of String)
        WhileShown(Action, "MessageBoxForm", Sub(f)
                                                 texts.Add(f.GetType().GetField("msgbox_text", Flags).GetValue(f))
                                                 f.DialogResult = [Enum].Parse(GetType(DialogResult), Answers(Math.Min(texts.Count - 1, Answers.Length - 1)))
                                             End Sub)
        Return texts
    End Function

    ''' <summary>
    ''' Runs Action while answering the file dialog that opens: it chooses FilePath and returns the
    ''' files of that folder the dialog lists.
    ''' </summary>
    Public Function Choosing(ByVal Action As Action, ByVal FilePath As String) As List(Of String)
        Dim listed As New List(Of String)
        WhileShown(Action, "DialogForm", Sub(f)
                                             Dim dialog As Object = f.GetType().GetField("owner", Flags).GetValue(f)
                                             Dim fileName As ComboBox = GetType(FileDialog).GetField("fileNameComboBox", Flags).GetValue(dialog)
                                             Dim open As Button = GetType(FileDialog).GetField("openSaveButton", Flags).GetValue(dialog)
                                             fileName.Text = Path.GetDirectoryName(FilePath)
                                             open.PerformClick()
                                             For i As Integer = 1 To 20
                                                 Threading.Thread.Sleep(50)
                                                 Application.DoEvents()
                                             Next
                                             Dim view As ListView = GetType(FileDialog).GetField("mwfFileView", Flags).GetValue(dialog)
                                             listed.AddRange(view.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                                             fileName.Text = FilePath
                                             open.PerformClick()
                                         End Sub)
        Return listed
    End Function

    ''' <summary>Runs Action; each time a window of type TypeName shows meanwhile, Answer handles it.</summary>
    Public Sub WhileShown(ByVal Action As Action, ByVal TypeName As String, ByVal Answer As Action(Of Form))
        Dim handled As New HashSet(Of Form)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If f.GetType().Name = TypeName AndAlso f.Visible AndAlso handled.Add(f) Then
                                           Answer(f)
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            Action()
        Finally
            timer.Stop()
        End Try
    End Sub

    Private Const Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
End Module
