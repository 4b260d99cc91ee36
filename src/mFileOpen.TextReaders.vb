' Joins a run of text lines into one CRLF-separated string and stops at a marker line. The marker
' is five # characters for GetstrText and fifteen for the others. The index-based versions read a
' shared line array and advance the caller's index past the marker, so repeated calls walk the
' data block by block.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Windows.Forms

Partial Module mFileOpen
	
	''' <summary>
	''' Members take the default values 0, 1 and 2.
	''' </summary>
	Public Enum EnumPicRecoveryOption
		mm_NoRecovery ' 0
		mm_AutoRecovery '1 （以0为基础，逐步增加）
		mm_ManualRecovery '2
	End Enum
	

	'=====================================================================================
	'   名称：Function GetstrText(k As Integer) As String
	'   功能：可提取相应地址段的一个或多个分片数据:adrchth的合并处理
	'   说明：将SUB项SubHead后多个分片合并，同时处理合并后的段长
	'    Parameter:k:SubHead
	'=====================================================================================
	'
	Public Function GetstrText(ByRef k As Integer) As String

		Dim str As String
		Dim i As Integer
        
		str = String.Empty
		i = 0
		Do
			If i >= 1 Then
				' The first line is always taken, even if it is itself the marker.
				str = str & vbCrLf & strXData(k + i)
			Else
				str = strXData(k + i)
			End If
			i = i + 1
		Loop While Not strXData(k + i) = "#####"
		' For example, with k=5, text at 5 and 6 and the marker at 7, i ends at 2 and k becomes 8,
		' the line after the marker.
		k = k + i + 1

		Return str

	End Function

	Public Function GetstrTextNew(ByVal sr As System.IO.StreamReader) As String
		Dim i As Integer
		Dim strTemp As String
		Dim str As String

		str = String.Empty
		i = 0
		Do
			strTemp = sr.ReadLine()
			' The marker is consumed but not returned, and at most 100 lines are joined.
			If strTemp = "###############" Then Exit Do
			If i >= 1 Then
				str = str & vbCrLf & strTemp
			Else
				str = strTemp
			End If
			i = i + 1
		Loop While i < 100

		Return str
	End Function

	Public Function GetstrTextNew(ByRef k As Integer) As String
        Dim str As String
        Dim i As Integer

        str = String.Empty
        ' Any exception, such as running past the array end without finding a marker, returns an
        ' empty string and leaves k unchanged.
        Try

            i = 0
            Do
                If i >= 1 Then
                    str = str & vbCrLf & strXData(k + i)
                Else
                    str = strXData(k + i)
                End If
                i = i + 1
            Loop While Not strXData(k + i) = "###############"
            k = k + i + 1

            Return str

        Catch

            Return String.Empty

        End Try

	End Function

    ''' <summary>
    ''' Works like the index-based GetstrTextNew, but over cPublicVar.m_strData.
    ''' </summary>
    Public Function GetstrTextNewEx(ByRef k As Integer) As String
        Dim str As String
        Dim i As Integer

        str = String.Empty
        Try

            i = 0
            Do
                If i >= 1 Then
                    str = str & vbCrLf & cPublicVar.m_strData(k + i)
                Else
                    str = cPublicVar.m_strData(k + i)
                End If
                i = i + 1
            Loop While Not cPublicVar.m_strData(k + i) = "###############"
            k = k + i + 1

            Return str

        Catch

            Return String.Empty

        End Try

    End Function
End Module
