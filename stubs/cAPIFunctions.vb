Option Strict On
Option Explicit On

Imports System.IO

''' <summary>
''' STAND-IN for the Win32 calls of gdi32 and shell32, which no Windows DLL serves here (Mono's
''' libgdiplus has none of these entry points).
''' The GDI part is a plain stand-in for the renderer: it takes the calls, hands out handles and
''' draws nothing. SHFileOperation is a small working replacement: it really copies, moves or
''' renames the files or folders it is given.
''' </summary>
Module cAPIFunctions
    Public Const FO_MOVE As Integer = 1
    Public Const FO_COPY As Integer = 2
    Public Const FO_RENAME As Integer = 4

    Public Structure SHFILEOPSTRUCT
        Dim hwnd As Integer
        Dim wFunc As Integer
        Dim pFrom As String
        Dim pTo As String
        Dim fFlags As Integer
    End Structure

    Private m_LastHandle As Integer
    Private m_SelectedHandle As Integer

    Private Function NewHandle() As Integer
        m_LastHandle += 1
        Return m_LastHandle
    End Function

    Public Function CreatePen(ByVal nPenStyle As Integer, ByVal nWidth As Integer, ByVal crColor As Integer) As Integer
        Return NewHandle()
    End Function
    Public Function CreateSolidBrush(ByVal crColor As Integer) As Integer
        Return NewHandle()
    End Function
    Public Function CreateFont(ByVal nHeight As Integer, ByVal nWidth As Integer, ByVal nEscapement As Integer, ByVal nOrientation As Integer, ByVal fnWeight As Integer, ByVal fdwItalic As Integer, ByVal fdwUnderline As Integer, ByVal fdwStrikeOut As Integer, ByVal fdwCharSet As Integer, ByVal fdwOutputPrecision As Integer, ByVal fdwClipPrecision As Integer, ByVal fdwQuality As Integer, ByVal fdwPitchAndFamily As Integer, ByVal lpszFace As String) As Integer
        Return NewHandle()
    End Function
    ''' <summary>Returns the handle that was selected before.</summary>
    Public Function SelectObject(ByVal hdc As Integer, ByVal hObject As Integer) As Integer
        SelectObject = m_SelectedHandle
        m_SelectedHandle = hObject
    End Function
    Public Function DeleteObject(ByVal hObject As Integer) As Integer
        Return 1
    End Function
    Public Function DeleteEnhMetaFile(ByVal hemf As Integer) As Integer
        Return 1
    End Function
    Public Function SetROP2(ByVal hdc As Integer, ByVal fnDrawMode As Integer) As Integer
        Return 13
    End Function
    Public Function RectangleEx(ByVal hdc As Integer, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer) As Integer
        Return 1
    End Function
    Public Function TextOut(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByVal lpString As String, ByVal nCount As Integer) As Integer
        Return 1
    End Function
    Public Function MoveToEx(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByRef lpPoint As Point) As Integer
        Return 1
    End Function
    Public Function LineTo(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer) As Integer
        Return 1
    End Function

    ''' <summary>
    ''' Copies (FO_COPY), moves (FO_MOVE) or renames (FO_RENAME) the file or folder pFrom to pTo,
    ''' each ended by a double null, replacing what is there. 0 means success.
    ''' </summary>
    Public Function SHFileOperation(ByRef lpFileOp As SHFILEOPSTRUCT) As Integer
        Dim strFrom As String = lpFileOp.pFrom.TrimEnd(ControlChars.NullChar)
        Dim strTo As String = lpFileOp.pTo.TrimEnd(ControlChars.NullChar)
        Try
            Select Case lpFileOp.wFunc
                Case FO_COPY
                    If Directory.Exists(strFrom) Then
                        My.Computer.FileSystem.CopyDirectory(strFrom, strTo, True)
                    Else
                        File.Copy(strFrom, strTo, True)
                    End If
                Case FO_MOVE, FO_RENAME
                    If Directory.Exists(strFrom) Then
                        My.Computer.FileSystem.MoveDirectory(strFrom, strTo, True)
                    Else
                        My.Computer.FileSystem.MoveFile(strFrom, strTo, True)
                    End If
                Case Else
                    Return 1
            End Select
            Return 0
        Catch
            Return 1
        End Try
    End Function
End Module
