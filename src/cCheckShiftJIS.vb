Option Strict Off
Option Explicit On

Imports System.Text

Module cCheckShiftJIS
    ''' <summary>
    ''' Whether strText comes back unchanged from Shift_JIS, the encoding of the album files. An
    ''' empty text (or Nothing, which is written as an empty line) does.
    ''' </summary>
    Public Function CheckShiftJIS(ByVal strText As String) As Boolean
        Dim sjis As Encoding = Encoding.GetEncoding("shift_jis")
        If String.IsNullOrEmpty(strText) Then Return True
        Return sjis.GetString(sjis.GetBytes(strText)) = strText
    End Function
End Module
