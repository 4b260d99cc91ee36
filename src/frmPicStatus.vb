''' <summary>
''' The progress window of a conversion: UpdateStatus draws the bar on PicStatus, FileSave shows
''' the group in lblGroupNum, and キャンセル asks the copy loop to stop (m_FlagBreak).
''' </summary>
Public Class frmPicStatus
    Inherits System.Windows.Forms.Form

    Friend WithEvents PicStatus As System.Windows.Forms.PictureBox
    Friend WithEvents lblGroupNum As System.Windows.Forms.Label
    ''' <summary>
    ''' WithEvents on this field is what lets the Handles clause on btnCancel_Click connect the
    ''' button's Click event.
    ''' </summary>
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    ''' <summary>The percentage last drawn by UpdateStatus.</summary>
    Public emPercent As Integer

    Public Sub New()
        Me.PicStatus = New System.Windows.Forms.PictureBox
        Me.lblGroupNum = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.PicStatus.Location = New System.Drawing.Point(12, 36)
        Me.PicStatus.Size = New System.Drawing.Size(300, 20)
        Me.PicStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGroupNum.Location = New System.Drawing.Point(12, 12)
        Me.lblGroupNum.Size = New System.Drawing.Size(300, 18)
        ' The label starts hidden, so a new window shows only the bar and the button.
        Me.lblGroupNum.Visible = False
        Me.btnCancel.Location = New System.Drawing.Point(237, 64)
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.Text = "キャンセル"
        Me.Controls.Add(Me.PicStatus)
        Me.Controls.Add(Me.lblGroupNum)
        Me.Controls.Add(Me.btnCancel)
        ' A width of 324 leaves a 12-pixel right margin past the button (237 + 75 = 312), matching
        ' the 12-pixel left margin of the bar and label.
        Me.ClientSize = New System.Drawing.Size(324, 96)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        ' With no control box the window has no close button in its title bar.
        Me.ControlBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmPicStatus"
        Me.Text = "アルバムデータ変換中"
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The handler only sets the shared flag; it neither closes this form nor clears the flag
        ' again.
        cPublicVar.m_FlagBreak = True
    End Sub
End Class
