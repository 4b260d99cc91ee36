' Snapshots the current album's drawing objects into a tab slot. Each of seventeen object kinds
' has a live per-page count array and a live collection of objects. RestoreObject copies each
' count into a jagged array indexed by slot, then 0 or 1, then page. It copies each object into a
' per-slot Hashtable under the same string key it has in the live collection. The caller supplies
' a slot already resolved by GetAlbumIndex, and the code relies on every live count array sharing
' the page dimension of YokoTextBoxArray.
Partial Module cAlbumMultiShow



    ''' <summary>
    ''' Count arrays: the outer index is the tab slot, the middle index is 0 or 1 as in the live
    ''' arrays' first dimension, and the inner index is the page number. Inner element 0 is never
    ''' written, because pages start at 1.
    ''' </summary>
    Public tempAlbumYokoTextBoxArray()()() As Integer
    Public tempAlbumTateTextBoxArray()()() As Integer
    Public tempAlbumArrowArray()()() As Integer
    Public tempAlbumEllipseArray()()() As Integer
    Public tempAlbumRectArray()()() As Integer
    Public tempAlbumLineArray()()() As Integer
    Public tempAlbumBracketsArray()()() As Integer
    Public tempAlbumCurlyBraceArray()()() As Integer
    Public tempAlbumLeftBracketArray()()() As Integer
    Public tempAlbumClipPicArray()()() As Integer
    Public tempAlbumLineBalloonArray()()() As Integer
    Public tempAlbumPolygonArray()()() As Integer
    Public tempAlbumPoleArray()()() As Integer
    Public tempAlbumGroupArray()()() As Integer
    Public tempAlbumMeasureArray()()() As Integer
    Public tempAlbumLeadArray()()() As Integer
    Public tempAlbumAddLineArray()()() As Integer


    ''' <summary>
    ''' Rebuilds the slot's object snapshot from scratch in three steps. First it empties the two
    ''' Hashtables for each kind, then it resizes the count arrays to the current page count, and
    ''' finally it copies counts and objects page by page.
    ''' </summary>
    Public Sub RestoreObject(ByVal tmpTabIndex As Integer)
        Dim i As Integer, j As Integer
        Dim tmpObj As Object
        Dim tmpCount As Integer
        Dim tmpMaxPage As Integer

        ' The page upper bound is read once from the text box counts and reused for every kind, so
        ' the other sixteen live count arrays need at least that many pages. It is read before On
        ' Error Resume Next, so a failure here still raises.
        tmpMaxPage = GetUbound(YokoTextBoxArray, 1)
        ' From here on every runtime error is skipped and the next statement runs. A missing slot,
        ' a failed lookup or a duplicate key therefore leaves a gap in the snapshot instead of
        ' stopping the save.
        On Error Resume Next
        For j = 0 To 1
            ' Existing Hashtables are cleared rather than replaced, so objects deleted since the
            ' last snapshot do not remain, and any other holder of the same table sees it emptied.
            ' A Nothing entry gets a new table.
            If tempAlbumcolYokoTextBox(tmpTabIndex)(j) Is Nothing Then
                tempAlbumcolYokoTextBox(tmpTabIndex)(j) = New Hashtable
            Else
                tempAlbumcolYokoTextBox(tmpTabIndex)(j).Clear()
            End If

            If tempAlbumcolTateTextBox(tmpTabIndex)(j) Is Nothing Then
                tempAlbumcolTateTextBox(tmpTabIndex)(j) = New Hashtable
            Else
                tempAlbumcolTateTextBox(tmpTabIndex)(j).Clear()
            End If

            If tempAlbumcolArrow(tmpTabIndex)(j) Is Nothing Then
                tempAlbumcolArrow(tmpTabIndex)(j) = New Hashtable
            Else
                tempAlbumcolArrow(tmpTabIndex)(j).Clear()
            End If

            If tempAlbumcolEllipse(tmpTabIndex)(j) Is Nothing Then
                tempAlbumcolEllipse(tmpTabIndex)(j) = New Hashtable
            Else
                tempAlbumcolEllipse(tmpTabIndex)(j).Clear()
            End If

            If tempAlbumcolRect(tmpTabIndex)(j) Is Nothing Then
                tempAlbumcolRect(tmpTabIndex)(j) = New Hashtable
            Else
                tempAlbumcolRect(tmpTabIndex)(j).Clear()
            End If

            If tempAlbumcolLine(tmpTabIndex)(j) Is Nothing Then
                tempAlbumcolLine(tmpTabIndex)(j) = New Hashtable
            Else
                tempAlbumcolLine(tmpTabIndex)(j).Clear()
            End If

            If tempAlbumcolBrackets(tmpTabIndex)(j) Is Nothing Then
                tempAlbumcolBrackets(tmpTabIndex)(j) = New Hashtable
            Else
                tempAlbumcolBrackets(tmpTabIndex)(j).Clear()
            End If

            If tempAlbumcolCurlyBrace(tmpTabIndex)(j) Is Nothing Then
                tempAlbumcolCurlyBrace(tmpTabIndex)(j) = New Hashtable
            Else
                tempAlbumcolCurlyBrace(tmpTabIndex)(j).Clear()
            End If

            If tempAlbumcolLeftBracket(tmpTabIndex)(j) Is Nothing Then
                tempAlbumcolLeftBracket(tmpTabIndex)(j) = New Hashtable
            Else
                tempAlbumcolLeftBracket(tmpTabIndex)(j).Clear()
            End If

            If tempAlbumcolClipPic(tmpTabIndex)(j) Is Nothing Then
                tempAlbumcolClipPic(tmpTabIndex)(j) = New Hashtable
            Else
                tempAlbumcolClipPic(tmpTabIndex)(j).Clear()
            End If

            If tempAlbumcolLineBalloon(tmpTabIndex)(j) Is Nothing Then
                tempAlbumcolLineBalloon(tmpTabIndex)(j) = New Hashtable
            Else
                tempAlbumcolLineBalloon(tmpTabIndex)(j).Clear()
            End If

            If tempAlbumcolPolygon(tmpTabIndex)(j) Is Nothing Then
                tempAlbumcolPolygon(tmpTabIndex)(j) = New Hashtable
            Else
                tempAlbumcolPolygon(tmpTabIndex)(j).Clear()
            End If

            If tempAlbumcolPole(tmpTabIndex)(j) Is Nothing Then
                tempAlbumcolPole(tmpTabIndex)(j) = New Hashtable
            Else
                tempAlbumcolPole(tmpTabIndex)(j).Clear()
            End If

            If tempAlbumcolGroup(tmpTabIndex)(j) Is Nothing Then
                tempAlbumcolGroup(tmpTabIndex)(j) = New Hashtable
            Else
                tempAlbumcolGroup(tmpTabIndex)(j).Clear()
            End If

            If tempAlbumcolMeasure(tmpTabIndex)(j) Is Nothing Then
                tempAlbumcolMeasure(tmpTabIndex)(j) = New Hashtable
            Else
                tempAlbumcolMeasure(tmpTabIndex)(j).Clear()
            End If

            If tempAlbumcolLead(tmpTabIndex)(j) Is Nothing Then
                tempAlbumcolLead(tmpTabIndex)(j) = New Hashtable
            Else
                tempAlbumcolLead(tmpTabIndex)(j).Clear()
            End If

            If tempAlbumcolAddLine(tmpTabIndex)(j) Is Nothing Then
                tempAlbumcolAddLine(tmpTabIndex)(j) = New Hashtable
            Else
                tempAlbumcolAddLine(tmpTabIndex)(j).Clear()
            End If
        Next j

        For i = 0 To 1
            ' ReDim without Preserve discards the slot's previous counts. Each inner array gets
            ' tmpMaxPage + 1 zeroed entries, for example 8 entries for a 7-page album, of which
            ' indices 1 to 7 are filled below.
            ReDim tempAlbumYokoTextBoxArray(tmpTabIndex)(i)(tmpMaxPage)
            ReDim tempAlbumTateTextBoxArray(tmpTabIndex)(i)(tmpMaxPage)
            ReDim tempAlbumArrowArray(tmpTabIndex)(i)(tmpMaxPage)
            ReDim tempAlbumEllipseArray(tmpTabIndex)(i)(tmpMaxPage)
            ReDim tempAlbumRectArray(tmpTabIndex)(i)(tmpMaxPage)
            ReDim tempAlbumLineArray(tmpTabIndex)(i)(tmpMaxPage)
            ReDim tempAlbumBracketsArray(tmpTabIndex)(i)(tmpMaxPage)
            ReDim tempAlbumCurlyBraceArray(tmpTabIndex)(i)(tmpMaxPage)
            ReDim tempAlbumLeftBracketArray(tmpTabIndex)(i)(tmpMaxPage)
            ReDim tempAlbumClipPicArray(tmpTabIndex)(i)(tmpMaxPage)
            ReDim tempAlbumLineBalloonArray(tmpTabIndex)(i)(tmpMaxPage)
            ReDim tempAlbumPolygonArray(tmpTabIndex)(i)(tmpMaxPage)
            ReDim tempAlbumPoleArray(tmpTabIndex)(i)(tmpMaxPage)
            ReDim tempAlbumGroupArray(tmpTabIndex)(i)(tmpMaxPage)
            ReDim tempAlbumMeasureArray(tmpTabIndex)(i)(tmpMaxPage)
            ReDim tempAlbumLeadArray(tmpTabIndex)(i)(tmpMaxPage)
            ReDim tempAlbumAddLineArray(tmpTabIndex)(i)(tmpMaxPage)
        Next i

        For i = 0 To 1
            For j = 1 To tmpMaxPage
                ' The live count says how many objects page j holds, and the loop fetches them
                ' under keys 1 to count within that page's block.
                tmpCount = YokoTextBoxArray(i, j)
                tempAlbumYokoTextBoxArray(tmpTabIndex)(i)(j) = tmpCount
                For z As Integer = 0 To tmpCount - 1
                    ' The key is (j − 1) × 1000 + z + 1 written as a string; page 3 with z = 3
                    ' gives "2004". Each page owns a block of 1000 keys, so a count above 1000
                    ' reaches into the next page's keys and Hashtable.Add fails on the duplicate.
                    tmpObj = m_colYokoTextBox(i).Item(CStr((j - 1) * 1000 + z + 1))
                    tempAlbumcolYokoTextBox(tmpTabIndex)(i).Add(CStr((j - 1) * 1000 + z + 1), tmpObj)
                    ' Resetting tmpObj matters under On Error Resume Next. If the next Item lookup
                    ' raises, its assignment is skipped, and the Add then stores Nothing under
                    ' that key instead of the previous object.
                    tmpObj = Nothing
                Next z
                ' The same copy repeats for each remaining kind; only the live count array, the
                ' live collection and the two target arrays change.
                tmpCount = LineBalloonArray(i, j)
                tempAlbumLineBalloonArray(tmpTabIndex)(i)(j) = tmpCount
                For z As Integer = 0 To tmpCount - 1
                    tmpObj = m_colLineBalloon(i).Item(CStr((j - 1) * 1000 + z + 1))
                    tempAlbumcolLineBalloon(tmpTabIndex)(i).Add(CStr((j - 1) * 1000 + z + 1), tmpObj)
                    tmpObj = Nothing
                Next z
                tmpCount = TateTextBoxArray(i, j)
                tempAlbumTateTextBoxArray(tmpTabIndex)(i)(j) = tmpCount
                For z As Integer = 0 To tmpCount - 1
                    tmpObj = m_colTateTextBox(i).Item(CStr((j - 1) * 1000 + z + 1))
                    tempAlbumcolTateTextBox(tmpTabIndex)(i).Add(CStr((j - 1) * 1000 + z + 1), tmpObj)
                    tmpObj = Nothing
                Next z
                tmpCount = ArrowArray(i, j)
                tempAlbumArrowArray(tmpTabIndex)(i)(j) = tmpCount
                For z As Integer = 0 To tmpCount - 1
                    tmpObj = m_colArrow(i).Item(CStr((j - 1) * 1000 + z + 1))
                    tempAlbumcolArrow(tmpTabIndex)(i).Add(CStr((j - 1) * 1000 + z + 1), tmpObj)
                    tmpObj = Nothing
                Next z
                tmpCount = EllipseArray(i, j)
                tempAlbumEllipseArray(tmpTabIndex)(i)(j) = tmpCount
                For z As Integer = 0 To tmpCount - 1
                    tmpObj = m_colEllipse(i).Item(CStr((j - 1) * 1000 + z + 1))
                    tempAlbumcolEllipse(tmpTabIndex)(i).Add(CStr((j - 1) * 1000 + z + 1), tmpObj)
                    tmpObj = Nothing
                Next z
                tmpCount = RectArray(i, j)
                tempAlbumRectArray(tmpTabIndex)(i)(j) = tmpCount
                For z As Integer = 0 To tmpCount - 1
                    tmpObj = m_colRect(i).Item(CStr((j - 1) * 1000 + z + 1))
                    tempAlbumcolRect(tmpTabIndex)(i).Add(CStr((j - 1) * 1000 + z + 1), tmpObj)
                    tmpObj = Nothing
                Next z
                tmpCount = LineArray(i, j)
                tempAlbumLineArray(tmpTabIndex)(i)(j) = tmpCount
                For z As Integer = 0 To tmpCount - 1
                    tmpObj = m_colLine(i).Item(CStr((j - 1) * 1000 + z + 1))
                    tempAlbumcolLine(tmpTabIndex)(i).Add(CStr((j - 1) * 1000 + z + 1), tmpObj)
                    tmpObj = Nothing
                Next z
                tmpCount = BracketsArray(i, j)
                tempAlbumBracketsArray(tmpTabIndex)(i)(j) = tmpCount
                For z As Integer = 0 To tmpCount - 1
                    tmpObj = m_colBrackets(i).Item(CStr((j - 1) * 1000 + z + 1))
                    tempAlbumcolBrackets(tmpTabIndex)(i).Add(CStr((j - 1) * 1000 + z + 1), tmpObj)
                    tmpObj = Nothing
                Next z
                tmpCount = CurlyBraceArray(i, j)
                tempAlbumCurlyBraceArray(tmpTabIndex)(i)(j) = tmpCount
                For z As Integer = 0 To tmpCount - 1
                    tmpObj = m_colCurlyBrace(i).Item(CStr((j - 1) * 1000 + z + 1))
                    tempAlbumcolCurlyBrace(tmpTabIndex)(i).Add(CStr((j - 1) * 1000 + z + 1), tmpObj)
                    tmpObj = Nothing
                Next z
                tmpCount = LeftBracketArray(i, j)
                tempAlbumLeftBracketArray(tmpTabIndex)(i)(j) = tmpCount
                For z As Integer = 0 To tmpCount - 1
                    tmpObj = m_colLeftBracket(i).Item(CStr((j - 1) * 1000 + z + 1))
                    tempAlbumcolLeftBracket(tmpTabIndex)(i).Add(CStr((j - 1) * 1000 + z + 1), tmpObj)
                    tmpObj = Nothing
                Next z
                tmpCount = ClipPicArray(i, j)
                tempAlbumClipPicArray(tmpTabIndex)(i)(j) = tmpCount
                For z As Integer = 0 To tmpCount - 1
                    tmpObj = m_colClipPic(i).Item(CStr((j - 1) * 1000 + z + 1))
                    tempAlbumcolClipPic(tmpTabIndex)(i).Add(CStr((j - 1) * 1000 + z + 1), tmpObj)
                    tmpObj = Nothing
                Next z
                tmpCount = PolygonArray(i, j)
                tempAlbumPolygonArray(tmpTabIndex)(i)(j) = tmpCount
                For z As Integer = 0 To tmpCount - 1
                    tmpObj = m_colPolygon(i).Item(CStr((j - 1) * 1000 + z + 1))
                    tempAlbumcolPolygon(tmpTabIndex)(i).Add(CStr((j - 1) * 1000 + z + 1), tmpObj)
                    tmpObj = Nothing
                Next z
                tmpCount = PoleArray(i, j)
                tempAlbumPoleArray(tmpTabIndex)(i)(j) = tmpCount
                For z As Integer = 0 To tmpCount - 1
                    tmpObj = m_colPole(i).Item(CStr((j - 1) * 1000 + z + 1))
                    tempAlbumcolPole(tmpTabIndex)(i).Add(CStr((j - 1) * 1000 + z + 1), tmpObj)
                    tmpObj = Nothing
                Next z
                tmpCount = GroupArray(i, j)
                tempAlbumGroupArray(tmpTabIndex)(i)(j) = tmpCount
                For z As Integer = 0 To tmpCount - 1
                    tmpObj = m_colGroup(i).Item(CStr((j - 1) * 1000 + z + 1))
                    tempAlbumcolGroup(tmpTabIndex)(i).Add(CStr((j - 1) * 1000 + z + 1), tmpObj)
                    tmpObj = Nothing
                Next z
                tmpCount = MeasureArray(i, j)
                tempAlbumMeasureArray(tmpTabIndex)(i)(j) = tmpCount
                For z As Integer = 0 To tmpCount - 1
                    tmpObj = m_colMeasure(i).Item(CStr((j - 1) * 1000 + z + 1))
                    tempAlbumcolMeasure(tmpTabIndex)(i).Add(CStr((j - 1) * 1000 + z + 1), tmpObj)
                    tmpObj = Nothing
                Next z
                tmpCount = LeadArray(i, j)
                tempAlbumLeadArray(tmpTabIndex)(i)(j) = tmpCount
                For z As Integer = 0 To tmpCount - 1
                    tmpObj = m_colLead(i).Item(CStr((j - 1) * 1000 + z + 1))
                    tempAlbumcolLead(tmpTabIndex)(i).Add(CStr((j - 1) * 1000 + z + 1), tmpObj)
                    tmpObj = Nothing
                Next z
                ' This is the last kind for page j. After it the loop moves to the next page, and
                ' after the last page it repeats everything for index 1.
                tmpCount = AddLineArray(i, j)
                tempAlbumAddLineArray(tmpTabIndex)(i)(j) = tmpCount
                For z As Integer = 0 To tmpCount - 1
                    tmpObj = m_colAddLine(i).Item(CStr((j - 1) * 1000 + z + 1))
                    tempAlbumcolAddLine(tmpTabIndex)(i).Add(CStr((j - 1) * 1000 + z + 1), tmpObj)
                    tmpObj = Nothing
                Next z
            Next j
        Next i


    End Sub

End Module
