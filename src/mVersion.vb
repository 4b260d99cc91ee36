' NewThisVersion starts as Version2 but, unlike the constants, can be changed.
Option Strict Off
Option Explicit On

Module mVersion
    Public Const Version1 As String = "ver1.00"
    Public Const Version2 As String = "ver1.02"

    Public NewThisVersion As String = Version2
End Module
