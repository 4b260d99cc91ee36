''' <summary>
''' A clip image (画像) on a photo or sketch: its corners, line and group settings as cEllipse holds
''' them, the image file in the clipboard folder, and the electronic blackboard laid over it.
''' </summary>
Class cClipPic
    Inherits cEllipse

    Property Handle() As Integer
    Property FileName() As String
    Property PicType() As EnumPicType
    ''' <summary>The set (0 = 主画像, 1 = 豆図) the clip belongs to.</summary>
    Property Index() As Integer
    Public m_cBKBoard As cBKBoard
End Class
