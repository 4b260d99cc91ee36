Option Strict Off
Option Explicit On

''' <summary>
''' The working object collections of the group being read or written, one Hashtable per kind for
''' each set (0 = 主画像, 1 = 豆図), keyed CStr((slot - 1) * 1000 + n), and the group's 撮影日 settings.
''' </summary>
Module cAlbumObjectDraw
    Public m_colYokoTextBox(1) As Hashtable
    Public m_colTateTextBox(1) As Hashtable
    Public m_colArrow(1) As Hashtable
    Public m_colEllipse(1) As Hashtable
    Public m_colRect(1) As Hashtable
    Public m_colLine(1) As Hashtable
    Public m_colBrackets(1) As Hashtable
    Public m_colCurlyBrace(1) As Hashtable
    Public m_colLeftBracket(1) As Hashtable
    Public m_colClipPic(1) As Hashtable
    Public m_colLineBalloon(1) As Hashtable
    Public m_colPolygon(1) As Hashtable
    Public m_colPole(1) As Hashtable
    Public m_colGroup(1) As Hashtable
    Public m_colMeasure(1) As Hashtable
    Public m_colLead(1) As Hashtable
    Public m_colAddLine(1) As Hashtable

    ''' <summary>Sub folder of a group folder that holds the clip images (set by the form's Load).</summary>
    Public ClipFolder As String

    '撮影日設定
    Public m_OptPicInfoIndex As Integer
    Public m_OptInsertTargetIndex As Integer
    Public m_SATUEIBIFormatIndex As Integer
    Public m_CheckPrefixIndex As Integer
    Public m_strPrefix As String
    Public m_SATUEIBIArrangeIndex As SATUEIBIArrange
    Public m_strFormat As String
    Public m_AlphaBlend As Single
    Public m_AlphaBlendPercent As Single
    Public m_SATUEIBIFontNameIndex As Integer
    Public m_SATUEIBIFlagFontBold As Boolean
    Public m_SATUEIBIFontSizeIndex As Integer
    Public m_SATUEIBIBackColorIndex As Integer
    Public m_SATUEIBIFontColorIndex As Integer

    Public Enum SATUEIBIArrange
        MM_LeftDown
    End Enum
End Module
