' Writes two kinds of drawing objects to a text stream, one value per line. WritecLeadObjectData
' stores a lead's geometry, text, font, line, grouping and display settings, while
' WritecAddLineObjectData stores a line's endpoints and pen settings. The sequence of WriteLine
' calls defines the saved layout.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO
Partial Module mFileSave
	
	
	'对于图形部分，存储图形数据，除了Text OB外，对于所有的Ob都有用
	Private Sub WritecLeadObjectData(ByVal sw As StreamWriter, ByVal cObject As cLead)
        Dim i As Integer
        With cObject
            sw.WriteLine(CStr(.PX1))
            sw.WriteLine(CStr(.PX2))
            sw.WriteLine(CStr(.PY1))
            sw.WriteLine(CStr(.PY2))
            sw.WriteLine(CStr(.Angle))
            sw.WriteLine(CStr(.W1))
            sw.WriteLine(CStr(.W2))
            sw.WriteLine(CStr(.T))
            sw.WriteLine(CStr(.BackColorIndex))
            sw.WriteLine(CheckstrText(.strText))

            '报告出该对象，所以对所有的Ob都有用！
            sw.WriteLine(strSeparatorNew)
            sw.WriteLine(CStr(.RectFontName))
            sw.WriteLine(CStr(.RectFontBold))
            sw.WriteLine(CStr(.RectFontSize))
            sw.WriteLine(CStr(.RectFontColorIndex))
            sw.WriteLine(CStr(.LineColorIndex))
            sw.WriteLine(CStr(.LineWeightIndex))
            sw.WriteLine(CStr(.BeginArrowHeadStyle))
            sw.WriteLine(CStr(.BeginArrowHeadSize))
            sw.WriteLine(CStr(.FlagGrouped))
            sw.WriteLine(CStr(.MaxIndex))
            ' MaxIndex is written first, then MaxIndex + 1 group entries follow: for MaxIndex = 2
            ' the loop writes entries 0, 1 and 2, and for -1 it writes none.
            For i = 0 To .MaxIndex
                sw.WriteLine(CStr(.GetGroupObjNum(i)))
            Next

            '报告出该对象，所以对所有的Ob都有用！
            sw.WriteLine(CStr(.FlagLineShow))
            sw.WriteLine(CStr(.Zorder))
            sw.WriteLine(CStr(.FlagBKBoard))
            sw.WriteLine(CStr(.PenStyle))
        End With

    End Sub
	
	
	
	Private Sub WritecAddLineObjectData(ByVal sw As StreamWriter, ByVal cObject As cLine)
        With cObject
            ' Coordinates go out as PX1, PY1, PX2, PY2, unlike the lead record's PX1, PX2, PY1,
            ' PY2 order.
            sw.WriteLine(CStr(.PX1))
            sw.WriteLine(CStr(.PY1))
            sw.WriteLine(CStr(.PX2))
            sw.WriteLine(CStr(.PY2))
            sw.WriteLine(CStr(.LineColorIndex))
            sw.WriteLine(CStr(.LineWeightIndex))
            sw.WriteLine(CStr(.PenStyle))

        End With
    End Sub
	
		
End Module
