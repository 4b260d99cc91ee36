Option Strict Off
Option Explicit On

Imports System.Reflection

''' <summary>
''' Counts of the objects of each kind on every photo slot, indexed (set 0 = 主画像 / 1 = 豆図, slot),
''' slot counted from 1, and the copy routines that give a working object its own copy of another.
''' </summary>
Module cAlbumObjectArray
    Public YokoTextBoxArray(,) As Integer
    Public TateTextBoxArray(,) As Integer
    Public ArrowArray(,) As Integer
    Public EllipseArray(,) As Integer
    Public RectArray(,) As Integer
    Public LineArray(,) As Integer
    Public BracketsArray(,) As Integer
    Public CurlyBraceArray(,) As Integer
    Public LeftBracketArray(,) As Integer
    Public ClipPicArray(,) As Integer
    Public LineBalloonArray(,) As Integer
    Public PolygonArray(,) As Integer
    Public PoleArray(,) As Integer
    Public GroupArray(,) As Integer
    Public MeasureArray(,) As Integer
    Public LeadArray(,) As Integer
    Public AddLineArray(,) As Integer

    ''' <summary>Sizes every count array to sets 0 and 1 by slots 0 to TotalKosu, all counts 0.</summary>
    Public Sub ResetObjectCountArrays(ByVal TotalKosu As Integer)
        ReDim YokoTextBoxArray(1, TotalKosu)
        ReDim TateTextBoxArray(1, TotalKosu)
        ReDim ArrowArray(1, TotalKosu)
        ReDim EllipseArray(1, TotalKosu)
        ReDim RectArray(1, TotalKosu)
        ReDim LineArray(1, TotalKosu)
        ReDim BracketsArray(1, TotalKosu)
        ReDim CurlyBraceArray(1, TotalKosu)
        ReDim LeftBracketArray(1, TotalKosu)
        ReDim ClipPicArray(1, TotalKosu)
        ReDim LineBalloonArray(1, TotalKosu)
        ReDim PolygonArray(1, TotalKosu)
        ReDim PoleArray(1, TotalKosu)
        ReDim GroupArray(1, TotalKosu)
        ReDim MeasureArray(1, TotalKosu)    'V1.23.00
        ReDim LeadArray(1, TotalKosu)
        ReDim AddLineArray(1, TotalKosu)
    End Sub

    Public Sub cTextBoxCopy(ByVal Src As cTextBox, ByVal Dest As cTextBox)
        CopyObject(Src, Dest)
    End Sub
    Public Sub cRectCopy(ByVal Src As cRect, ByVal Dest As cRect)
        CopyObject(Src, Dest)
    End Sub
    Public Sub cLineCopy(ByVal Src As cLine, ByVal Dest As cLine)
        CopyObject(Src, Dest)
    End Sub
    Public Sub cEllipseCopy(ByVal Src As cEllipse, ByVal Dest As cEllipse)
        CopyObject(Src, Dest)
    End Sub
    Public Sub cClipPicCopy(ByVal Src As cClipPic, ByVal Dest As cClipPic)
        CopyObject(Src, Dest)
    End Sub
    Public Sub cLineBalloonCopy(ByVal Src As cLineBalloon, ByVal Dest As cLineBalloon)
        CopyObject(Src, Dest)
    End Sub
    Public Sub cPolygonCopy(ByVal Src As cPolygon, ByVal Dest As cPolygon)
        CopyObject(Src, Dest)
    End Sub
    Public Sub cPoleCopy(ByVal Src As cPole, ByVal Dest As cPole)
        CopyObject(Src, Dest)
    End Sub
    Public Sub cGroupCopy(ByVal Src As cGroup, ByVal Dest As cGroup)
        CopyObject(Src, Dest)
    End Sub
    Public Sub cMeasureCopy(ByVal Src As cMeasure, ByVal Dest As cMeasure)
        CopyObject(Src, Dest)
    End Sub
    Public Sub cLeadCopy(ByVal Src As cLead, ByVal Dest As cLead)
        CopyObject(Src, Dest)
    End Sub

    ''' <summary>
    ''' Copies every field of Src, its base classes' too, into Dest. Arrays are copied, and an
    ''' object that Dest already holds in a field (a clip's own board) is filled in place.
    ''' </summary>
    Private Sub CopyObject(ByVal Src As Object, ByVal Dest As Object)
        Dim t As Type = Src.GetType()
        Dim Value As Object
        Do While t IsNot GetType(Object)
            For Each f As FieldInfo In t.GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
                Value = f.GetValue(Src)
                If TypeOf Value Is Array Then
                    f.SetValue(Dest, CType(Value, Array).Clone())
                ElseIf Value IsNot Nothing AndAlso f.FieldType.IsClass AndAlso f.FieldType IsNot GetType(String) AndAlso f.GetValue(Dest) IsNot Nothing Then
                    CopyObject(Value, f.GetValue(Dest))
                Else
                    f.SetValue(Dest, Value)
                End If
            Next
            t = t.BaseType
        Loop
    End Sub

    ''' <summary>Empties the object collections of one set (AlbumIndex or MamezuIndex).</summary>
    Public Sub SubFreeCollection(ByVal Index As Integer)
        m_colYokoTextBox(Index) = New Hashtable
        m_colTateTextBox(Index) = New Hashtable
        m_colArrow(Index) = New Hashtable
        m_colEllipse(Index) = New Hashtable
        m_colRect(Index) = New Hashtable
        m_colLine(Index) = New Hashtable
        m_colBrackets(Index) = New Hashtable
        m_colCurlyBrace(Index) = New Hashtable
        m_colLeftBracket(Index) = New Hashtable
        m_colClipPic(Index) = New Hashtable
        m_colLineBalloon(Index) = New Hashtable
        m_colPolygon(Index) = New Hashtable
        m_colPole(Index) = New Hashtable
        m_colGroup(Index) = New Hashtable
        m_colMeasure(Index) = New Hashtable
        m_colLead(Index) = New Hashtable
        m_colAddLine(Index) = New Hashtable
    End Sub
End Module
