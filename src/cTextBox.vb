''' <summary>
''' A horizontal or vertical text box. Its record is the line balloon's up to the style fields
''' (see WritecLineBalloonObjectData), so it is a cLineBalloon with the PicInfo flag added.
''' </summary>
Friend Class cTextBox
    Inherits cLineBalloon

    Property PicInfo() As Boolean
End Class
