<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Gives each test its own copy of an album from data/, in a fresh folder.</summary>
Public MustInherit Class AlbumTest
    Protected ReadOnly WorkFolder As String = Path.Combine(Path.GetTempPath(), "adc" & Guid.NewGuid().ToString("N"))

    Sub New()
        If Not Form.Visible Then Form.Show()
    End Sub

    ''' <summary>Copies data/Name to the work folder and returns its ledger.</summary>
    Protected Function CopyAlbum(ByVal Name As String) As String
        My.Computer.FileSystem.CopyDirectory(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", Name), Path.Combine(WorkFolder, Name))
        Return Directory.GetFiles(Path.Combine(WorkFolder, Name), "*.alm*")(0)
    End Function
End Class

''' <summary>Drives the main window as a user would, answering its message boxes.</summary>
Public Module Window
    Public ReadOnly Property Form As frmAlbumDataConverter
        Get
            Return Album_Data_Converter.My.MyProject.Forms.frmAlbumDataConverter
        End Get
    End Property

    ''' <summary>Calls the form's private event handler Name with e.</summary>
    Public Sub Raise(ByVal Name As String, ByVal e As EventArgs)
        GetType(frmAlbumDataConverter).GetMethod(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Form, {Form, e})
    End Sub

    ''' <summary>Drops the file on the source group box.</summary>
    Public Sub Drop(ByVal FilePath As String)
        Raise("GroupBox1_DragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, {FilePath}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None))
    End Sub

    ''' <summary>
    ''' Runs Action while answering each message box that opens with the next of Answers (the
    ''' last one repeats); returns the texts of the boxes.
    ''' </summary>
    Public Function Answering(ByVal Action As Action, ByVal ParamArray Answers() As String) As List(Of String)
        Dim texts As New List(Of String)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                                           texts.Add(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                                           f.DialogResult = [Enum].Parse(GetType(DialogResult), Answers(Math.Min(texts.Count - 1, Answers.Length - 1)))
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
        Return texts
    End Function
End Module
