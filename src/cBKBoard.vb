''' <summary>
''' An electronic blackboard laid over a clip image: its style (the fields of BKBoardStyleInfo),
''' the contents of its 7 rows and free section, and, as a cGroup, the objects that make it up.
''' </summary>
Class cBKBoard
    Inherits cGroup

    Public StyleName As String
    Public ItemName(6) As String
    Public RatioIndex As Integer
    Public BackColorIndex As Integer
    Public LineColorIndex As Integer
    Public OuterLineWeightIndex As Integer
    Public InnerLineWeightIndex As Integer
    Public AddShade As Boolean
    Public ShadeLocationIndex As EnumLocationIndex

    Public ItemFontName As Integer
    Public ItemFontBold As Boolean
    Public ItemFontSizeIndex As Integer
    Public ItemFontColorIndex As Integer
    Public BKItemAlignH As BKAlignH
    Public Item1Adjust As Integer
    Public Item2Adjust As Integer

    Public ContentFontName As Integer
    Public ContentFontBold As Boolean
    Public ContentFontSizeIndex As Integer
    Public ContentFontColorIndex As Integer
    Public BKContentAlignH As nAlignH

    Public RowItem1ListString(6) As String
    Public RowItem2ListString(6) As String
    Public RowContents1(6) As String
    Public RowContents2(6) As String

    Public FreeSectionFontName As Integer
    Public FreeSectionFontBold As Boolean
    Public FreeSectionFontSizeIndex As Integer
    Public FreeSectionFontColorIndex As Integer
    Public FreeSectionAlignH As nAlignH
    Public FreeSectionAlignV As nAlignV
    Public FreeSectionULine As Boolean
    Public FreeSectionText As String

    Public LocationIndex As EnumLocationIndex
    Public LocationOffset As Integer
    Public FreeSectionIndent As Integer
    Public WidthIndex As Integer
End Class
