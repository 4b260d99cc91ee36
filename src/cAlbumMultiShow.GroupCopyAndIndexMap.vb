' Copies the per-page drawing objects of one album into another, and translates between tab
' positions and album storage indexes through the table mP. CopyAlbumGroupObject works on
' seventeen parallel families of module-level data. Each family has a count array indexed by
' album, a two-entry second index and page, plus a Hashtable of objects keyed by page and order
' within the page. It empties the destination tables, resizes the destination count arrays, then
' clones each object with the copy routine for its class. GetAlbumIndex maps a tab position to a
' storage index, GetArcAlbumIndex searches the other way, and GetCutNum picks a page count from
' the album mode and the tab count.
Partial Module cAlbumMultiShow

    '   基本パレットに表示させるアルバムのタブ数
'   相対チェックテーブル用マップ


'アルバムモードでのグループオブジェクトのコピー
    Private Sub CopyAlbumGroupObject(ByVal SrcIndex As Integer, ByVal DestIndex As Integer, ByVal TotalKosu As Integer)
        ' Makes the album at DestIndex hold its own copies of every object at SrcIndex for pages 1
        ' to TotalKosu, in both entries 0 and 1 of the second index. Each object is rebuilt as a
        ' new instance through its copy routine, so the destination tables hold new instances
        ' rather than the source's objects. SrcIndex must differ from DestIndex, because the
        ' destination tables are cleared before anything is read from the source. Any exception
        ' stops the copy where it is and shows its message.
        Dim tmpNewObj As Object = Nothing
        Dim tmpCount As Integer
        Dim tmpObjNo As Integer
        Dim i As Integer, j As Integer

        Dim tmpSrcObj As Object = Nothing

        Try
            ' Starts the destination from empty: each of the seventeen Hashtables for both entries
            ' is created if it is Nothing and cleared otherwise, so the Add calls below never meet
            ' a key left over from an earlier copy. The outer arrays for DestIndex must already
            ' exist with at least two entries, or this step throws.
            For j = 0 To 1
                If tempAlbumcolYokoTextBox(DestIndex)(j) Is Nothing Then
                    tempAlbumcolYokoTextBox(DestIndex)(j) = New Collections.Hashtable
                Else
                    tempAlbumcolYokoTextBox(DestIndex)(j).Clear()
                End If

                If tempAlbumcolTateTextBox(DestIndex)(j) Is Nothing Then
                    tempAlbumcolTateTextBox(DestIndex)(j) = New Collections.Hashtable
                Else
                    tempAlbumcolTateTextBox(DestIndex)(j).Clear()
                End If

                If tempAlbumcolArrow(DestIndex)(j) Is Nothing Then
                    tempAlbumcolArrow(DestIndex)(j) = New Collections.Hashtable
                Else
                    tempAlbumcolArrow(DestIndex)(j).Clear()
                End If

                If tempAlbumcolEllipse(DestIndex)(j) Is Nothing Then
                    tempAlbumcolEllipse(DestIndex)(j) = New Collections.Hashtable
                Else
                    tempAlbumcolEllipse(DestIndex)(j).Clear()
                End If

                If tempAlbumcolRect(DestIndex)(j) Is Nothing Then
                    tempAlbumcolRect(DestIndex)(j) = New Collections.Hashtable
                Else
                    tempAlbumcolRect(DestIndex)(j).Clear()
                End If

                If tempAlbumcolLine(DestIndex)(j) Is Nothing Then
                    tempAlbumcolLine(DestIndex)(j) = New Collections.Hashtable
                Else
                    tempAlbumcolLine(DestIndex)(j).Clear()
                End If

                If tempAlbumcolBrackets(DestIndex)(j) Is Nothing Then
                    tempAlbumcolBrackets(DestIndex)(j) = New Collections.Hashtable
                Else
                    tempAlbumcolBrackets(DestIndex)(j).Clear()
                End If

                If tempAlbumcolCurlyBrace(DestIndex)(j) Is Nothing Then
                    tempAlbumcolCurlyBrace(DestIndex)(j) = New Collections.Hashtable
                Else
                    tempAlbumcolCurlyBrace(DestIndex)(j).Clear()
                End If

                If tempAlbumcolLeftBracket(DestIndex)(j) Is Nothing Then
                    tempAlbumcolLeftBracket(DestIndex)(j) = New Collections.Hashtable
                Else
                    tempAlbumcolLeftBracket(DestIndex)(j).Clear()
                End If

                If tempAlbumcolClipPic(DestIndex)(j) Is Nothing Then
                    tempAlbumcolClipPic(DestIndex)(j) = New Collections.Hashtable
                Else
                    tempAlbumcolClipPic(DestIndex)(j).Clear()
                End If

                If tempAlbumcolLineBalloon(DestIndex)(j) Is Nothing Then
                    tempAlbumcolLineBalloon(DestIndex)(j) = New Collections.Hashtable
                Else
                    tempAlbumcolLineBalloon(DestIndex)(j).Clear()
                End If

                If tempAlbumcolPolygon(DestIndex)(j) Is Nothing Then
                    tempAlbumcolPolygon(DestIndex)(j) = New Collections.Hashtable
                Else
                    tempAlbumcolPolygon(DestIndex)(j).Clear()
                End If

                If tempAlbumcolPole(DestIndex)(j) Is Nothing Then
                    tempAlbumcolPole(DestIndex)(j) = New Collections.Hashtable
                Else
                    tempAlbumcolPole(DestIndex)(j).Clear()
                End If

                If tempAlbumcolGroup(DestIndex)(j) Is Nothing Then
                    tempAlbumcolGroup(DestIndex)(j) = New Collections.Hashtable
                Else
                    tempAlbumcolGroup(DestIndex)(j).Clear()
                End If

                If tempAlbumcolMeasure(DestIndex)(j) Is Nothing Then
                    tempAlbumcolMeasure(DestIndex)(j) = New Collections.Hashtable
                Else
                    tempAlbumcolMeasure(DestIndex)(j).Clear()
                End If

                If tempAlbumcolLead(DestIndex)(j) Is Nothing Then
                    tempAlbumcolLead(DestIndex)(j) = New Collections.Hashtable
                Else
                    tempAlbumcolLead(DestIndex)(j).Clear()
                End If

                If tempAlbumcolAddLine(DestIndex)(j) Is Nothing Then
                    tempAlbumcolAddLine(DestIndex)(j) = New Collections.Hashtable
                Else
                    tempAlbumcolAddLine(DestIndex)(j).Clear()
                End If
            Next

            ' ReDim Preserve sets each destination count array's upper bound to TotalKosu, keeping
            ' counts already stored and dropping any beyond it when the array shrinks. Element 0
            ' exists but is never written by the copy loop, which starts at page 1. The source
            ' count arrays need an upper bound of at least TotalKosu, or the reads below throw and
            ' the copy stops.
            For i = 0 To 1
                ReDim Preserve tempAlbumYokoTextBoxArray(DestIndex)(i)(TotalKosu)
                ReDim Preserve tempAlbumTateTextBoxArray(DestIndex)(i)(TotalKosu)
                ReDim Preserve tempAlbumArrowArray(DestIndex)(i)(TotalKosu)
                ReDim Preserve tempAlbumEllipseArray(DestIndex)(i)(TotalKosu)
                ReDim Preserve tempAlbumRectArray(DestIndex)(i)(TotalKosu)
                ReDim Preserve tempAlbumLineArray(DestIndex)(i)(TotalKosu)
                ReDim Preserve tempAlbumBracketsArray(DestIndex)(i)(TotalKosu)
                ReDim Preserve tempAlbumCurlyBraceArray(DestIndex)(i)(TotalKosu)
                ReDim Preserve tempAlbumLeftBracketArray(DestIndex)(i)(TotalKosu)
                ReDim Preserve tempAlbumClipPicArray(DestIndex)(i)(TotalKosu)
                ReDim Preserve tempAlbumLineBalloonArray(DestIndex)(i)(TotalKosu)
                ReDim Preserve tempAlbumPolygonArray(DestIndex)(i)(TotalKosu)
                ReDim Preserve tempAlbumPoleArray(DestIndex)(i)(TotalKosu)
                ReDim Preserve tempAlbumGroupArray(DestIndex)(i)(TotalKosu)
                ReDim Preserve tempAlbumMeasureArray(DestIndex)(i)(TotalKosu)
                ReDim Preserve tempAlbumLeadArray(DestIndex)(i)(TotalKosu)
                ReDim Preserve tempAlbumAddLineArray(DestIndex)(i)(TotalKosu)
            Next

            ' Walks both entries and every page, and for each object kind copies the page's count
            ' first, then that many objects. Objects are fetched by key rather than enumerated, so
            ' the source count must agree with the keys actually present for that page.
            For j = 0 To 1
                For i = 1 To TotalKosu  'ページ数
                    '========================================
                    '横テキストの処理
                    '========================================
                    tmpCount = tempAlbumYokoTextBoxArray(SrcIndex)(j)(i)
                    ' The count is written before its objects are added, so if a later clone or
                    ' Add throws, the destination count can claim more objects than its table
                    ' holds.
                    tempAlbumYokoTextBoxArray(DestIndex)(j)(i) = tmpCount
                    For tmpObjNo = 0 To tmpCount - 1
                        'コレクションにそのページに配置されたデータがあったならコピーを行う
                        'コレクション内に前回のテキストボックス管理番号を元にオブジェクトテーブルから
                        '実態を呼び出し、そこから値をコピーし新しくオブジェクトを作成する
                        tmpSrcObj = tempAlbumcolYokoTextBox(SrcIndex)(j).Item(CStr((i - 1) * 1000 + tmpObjNo + 1))
                        tmpNewObj = New cTextBox
                        cTextBoxCopy(tmpSrcObj, tmpNewObj)
                        ' Adding under the same key as the source keeps the page-and-order layout
                        ' identical, so code that reads either album with the same key formula
                        ' finds matching objects.
                        tempAlbumcolYokoTextBox(DestIndex)(j).Add(CStr((i - 1) * 1000 + tmpObjNo + 1), tmpNewObj)
                        tmpNewObj = Nothing
                        tmpSrcObj = Nothing
                    Next
                    '========================================
                    '吹き出し
                    '========================================
                    tmpCount = tempAlbumLineBalloonArray(SrcIndex)(j)(i)
                    tempAlbumLineBalloonArray(DestIndex)(j)(i) = tmpCount
                    For tmpObjNo = 0 To tmpCount - 1
                        ' Balloons use the same key scheme; the order in which kinds are processed
                        ' does not change the result, because each kind has its own Hashtable and
                        ' its own count array.
                        tmpSrcObj = tempAlbumcolLineBalloon(SrcIndex)(j).Item(CStr((i - 1) * 1000 + tmpObjNo + 1))
                        tmpNewObj = New cLineBalloon
                        cLineBalloonCopy(tmpSrcObj, tmpNewObj)
                        tempAlbumcolLineBalloon(DestIndex)(j).Add(CStr((i - 1) * 1000 + tmpObjNo + 1), tmpNewObj)
                        tmpNewObj = Nothing
                        tmpSrcObj = Nothing
                    Next
                    '========================================
                    '縦テキストの処理
                    '========================================
                    tmpCount = tempAlbumTateTextBoxArray(SrcIndex)(j)(i)
                    tempAlbumTateTextBoxArray(DestIndex)(j)(i) = tmpCount
                    For tmpObjNo = 0 To tmpCount - 1
                        tmpSrcObj = tempAlbumcolTateTextBox(SrcIndex)(j).Item(CStr((i - 1) * 1000 + tmpObjNo + 1))
                        tmpNewObj = New cTextBox
                        cTextBoxCopy(tmpSrcObj, tmpNewObj)
                        tempAlbumcolTateTextBox(DestIndex)(j).Add(CStr((i - 1) * 1000 + tmpObjNo + 1), tmpNewObj)
                        tmpNewObj = Nothing
                        tmpSrcObj = Nothing
                    Next
                    '=======================================
                    '矢印の処理
                    '=======================================
                    tmpCount = tempAlbumArrowArray(SrcIndex)(j)(i)
                    tempAlbumArrowArray(DestIndex)(j)(i) = tmpCount
                    For tmpObjNo = 0 To tmpCount - 1
                        tmpSrcObj = tempAlbumcolArrow(SrcIndex)(j).Item(CStr((i - 1) * 1000 + tmpObjNo + 1))
                        ' Arrows are cloned as cLine with cLineCopy, the same class and routine
                        ' used for straight lines and added lines, but they are stored in their
                        ' own table with their own counts.
                        tmpNewObj = New cLine
                        cLineCopy(tmpSrcObj, tmpNewObj)
                        tempAlbumcolArrow(DestIndex)(j).Add(CStr((i - 1) * 1000 + tmpObjNo + 1), tmpNewObj)
                        tmpNewObj = Nothing
                        tmpSrcObj = Nothing
                    Next
                    '=======================================
                    '円の処理
                    '=======================================
                    tmpCount = tempAlbumEllipseArray(SrcIndex)(j)(i)
                    tempAlbumEllipseArray(DestIndex)(j)(i) = tmpCount
                    For tmpObjNo = 0 To tmpCount - 1
                        tmpSrcObj = tempAlbumcolEllipse(SrcIndex)(j).Item(CStr((i - 1) * 1000 + tmpObjNo + 1))
                        tmpNewObj = New cEllipse
                        cEllipseCopy(tmpSrcObj, tmpNewObj)
                        tempAlbumcolEllipse(DestIndex)(j).Add(CStr((i - 1) * 1000 + tmpObjNo + 1), tmpNewObj)
                        tmpNewObj = Nothing
                        tmpSrcObj = Nothing
                    Next
                    '=======================================
                    '四角の処理
                    '=======================================
                    tmpCount = tempAlbumRectArray(SrcIndex)(j)(i)
                    tempAlbumRectArray(DestIndex)(j)(i) = tmpCount
                    For tmpObjNo = 0 To tmpCount - 1
                        tmpSrcObj = tempAlbumcolRect(SrcIndex)(j).Item(CStr((i - 1) * 1000 + tmpObjNo + 1))
                        tmpNewObj = New cRect
                        cRectCopy(tmpSrcObj, tmpNewObj)
                        tempAlbumcolRect(DestIndex)(j).Add(CStr((i - 1) * 1000 + tmpObjNo + 1), tmpNewObj)
                        tmpNewObj = Nothing
                        tmpSrcObj = Nothing
                    Next
                    '=======================================
                    '直線の処理
                    '=======================================
                    tmpCount = tempAlbumLineArray(SrcIndex)(j)(i)
                    tempAlbumLineArray(DestIndex)(j)(i) = tmpCount
                    For tmpObjNo = 0 To tmpCount - 1
                        tmpSrcObj = tempAlbumcolLine(SrcIndex)(j).Item(CStr((i - 1) * 1000 + tmpObjNo + 1))
                        tmpNewObj = New cLine
                        cLineCopy(tmpSrcObj, tmpNewObj)
                        tempAlbumcolLine(DestIndex)(j).Add(CStr((i - 1) * 1000 + tmpObjNo + 1), tmpNewObj)
                        tmpNewObj = Nothing
                    Next
                    '=======================================
                    '角カッコの処理
                    '=======================================
                    tmpCount = tempAlbumBracketsArray(SrcIndex)(j)(i)
                    tempAlbumBracketsArray(DestIndex)(j)(i) = tmpCount
                    For tmpObjNo = 0 To tmpCount - 1
                        tmpSrcObj = tempAlbumcolBrackets(SrcIndex)(j).Item(CStr((i - 1) * 1000 + tmpObjNo + 1))
                        ' Square brackets, curly braces and left brackets are all cloned as cRect
                        ' through cRectCopy, each into a separate table with a separate count
                        ' array.
                        tmpNewObj = New cRect
                        cRectCopy(tmpSrcObj, tmpNewObj)
                        tempAlbumcolBrackets(DestIndex)(j).Add(CStr((i - 1) * 1000 + tmpObjNo + 1), tmpNewObj)
                        tmpNewObj = Nothing
                        tmpSrcObj = Nothing
                    Next
                    '=======================================
                    '中カッコの処理
                    '=======================================
                    tmpCount = tempAlbumCurlyBraceArray(SrcIndex)(j)(i)
                    tempAlbumCurlyBraceArray(DestIndex)(j)(i) = tmpCount
                    For tmpObjNo = 0 To tmpCount - 1
                        tmpSrcObj = tempAlbumcolCurlyBrace(SrcIndex)(j).Item(CStr((i - 1) * 1000 + tmpObjNo + 1))
                        tmpNewObj = New cRect
                        cRectCopy(tmpSrcObj, tmpNewObj)
                        tempAlbumcolCurlyBrace(DestIndex)(j).Add(CStr((i - 1) * 1000 + tmpObjNo + 1), tmpNewObj)
                        tmpNewObj = Nothing
                        tmpSrcObj = Nothing
                    Next
                    '=======================================
                    '左カッコの処理
                    '=======================================
                    tmpCount = tempAlbumLeftBracketArray(SrcIndex)(j)(i)
                    tempAlbumLeftBracketArray(DestIndex)(j)(i) = tmpCount
                    For tmpObjNo = 0 To tmpCount - 1
                        tmpSrcObj = tempAlbumcolLeftBracket(SrcIndex)(j).Item(CStr((i - 1) * 1000 + tmpObjNo + 1))
                        tmpNewObj = New cRect
                        cRectCopy(tmpSrcObj, tmpNewObj)
                        tempAlbumcolLeftBracket(DestIndex)(j).Add(CStr((i - 1) * 1000 + tmpObjNo + 1), tmpNewObj)
                        tmpNewObj = Nothing
                        tmpSrcObj = Nothing
                    Next
                    '=======================================
                    '画像の処理
                    '=======================================
                    tmpCount = tempAlbumClipPicArray(SrcIndex)(j)(i)
                    tempAlbumClipPicArray(DestIndex)(j)(i) = tmpCount
                    For tmpObjNo = 0 To tmpCount - 1
                        tmpSrcObj = tempAlbumcolClipPic(SrcIndex)(j).Item(CStr((i - 1) * 1000 + tmpObjNo + 1))
                        tmpNewObj = New cClipPic
                        cClipPicCopy(tmpSrcObj, tmpNewObj)
                        tempAlbumcolClipPic(DestIndex)(j).Add(CStr((i - 1) * 1000 + tmpObjNo + 1), tmpNewObj)
                        tmpNewObj = Nothing
                        tmpSrcObj = Nothing
                    Next

                    '=======================================
                    '多角形の処理
                    '=======================================
                    tmpCount = tempAlbumPolygonArray(SrcIndex)(j)(i)
                    tempAlbumPolygonArray(DestIndex)(j)(i) = tmpCount
                    For tmpObjNo = 0 To tmpCount - 1
                        tmpSrcObj = tempAlbumcolPolygon(SrcIndex)(j).Item(CStr((i - 1) * 1000 + tmpObjNo + 1))
                        tmpNewObj = New cPolygon
                        cPolygonCopy(tmpSrcObj, tmpNewObj)
                        tempAlbumcolPolygon(DestIndex)(j).Add(CStr((i - 1) * 1000 + tmpObjNo + 1), tmpNewObj)
                        tmpNewObj = Nothing
                        tmpSrcObj = Nothing
                    Next

                    '=======================================
                    '棒の処理
                    '=======================================
                    tmpCount = tempAlbumPoleArray(SrcIndex)(j)(i)
                    tempAlbumPoleArray(DestIndex)(j)(i) = tmpCount
                    For tmpObjNo = 0 To tmpCount - 1
                        tmpSrcObj = tempAlbumcolPole(SrcIndex)(j).Item(CStr((i - 1) * 1000 + tmpObjNo + 1))
                        tmpNewObj = New cPole
                        cPoleCopy(tmpSrcObj, tmpNewObj)
                        tempAlbumcolPole(DestIndex)(j).Add(CStr((i - 1) * 1000 + tmpObjNo + 1), tmpNewObj)
                        tmpNewObj = Nothing
                        tmpSrcObj = Nothing
                    Next

                    '=======================================
                    'グループの処理
                    '=======================================
                    tmpCount = tempAlbumGroupArray(SrcIndex)(j)(i)
                    tempAlbumGroupArray(DestIndex)(j)(i) = tmpCount
                    For tmpObjNo = 0 To tmpCount - 1
                        tmpSrcObj = tempAlbumcolGroup(SrcIndex)(j).Item(CStr((i - 1) * 1000 + tmpObjNo + 1))
                        ' Groups follow the same per-page pattern as the other kinds, with
                        ' cGroupCopy filling the new cGroup from the source object.
                        tmpNewObj = New cGroup
                        cGroupCopy(tmpSrcObj, tmpNewObj)
                        tempAlbumcolGroup(DestIndex)(j).Add(CStr((i - 1) * 1000 + tmpObjNo + 1), tmpNewObj)
                        tmpNewObj = Nothing
                        tmpSrcObj = Nothing
                    Next

                    '=======================================
                    '計測の処理
                    '=======================================
                    tmpCount = tempAlbumMeasureArray(SrcIndex)(j)(i)
                    tempAlbumMeasureArray(DestIndex)(j)(i) = tmpCount
                    For tmpObjNo = 0 To tmpCount - 1
                        tmpSrcObj = tempAlbumcolMeasure(SrcIndex)(j).Item(CStr((i - 1) * 1000 + tmpObjNo + 1))
                        tmpNewObj = New cMeasure
                        cMeasureCopy(tmpSrcObj, tmpNewObj)
                        tempAlbumcolMeasure(DestIndex)(j).Add(CStr((i - 1) * 1000 + tmpObjNo + 1), tmpNewObj)
                        tmpNewObj = Nothing
                        tmpSrcObj = Nothing
                    Next

                    '=======================================
                    'リードの処理
                    '=======================================
                    tmpCount = tempAlbumLeadArray(SrcIndex)(j)(i)
                    tempAlbumLeadArray(DestIndex)(j)(i) = tmpCount
                    For tmpObjNo = 0 To tmpCount - 1
                        tmpSrcObj = tempAlbumcolLead(SrcIndex)(j).Item(CStr((i - 1) * 1000 + tmpObjNo + 1))
                        tmpNewObj = New cLead
                        cLeadCopy(tmpSrcObj, tmpNewObj)
                        tempAlbumcolLead(DestIndex)(j).Add(CStr((i - 1) * 1000 + tmpObjNo + 1), tmpNewObj)
                        tmpNewObj = Nothing
                        tmpSrcObj = Nothing
                    Next


                    '=======================================
                    '追加直線の処理
                    '=======================================
                    tmpCount = tempAlbumAddLineArray(SrcIndex)(j)(i)
                    tempAlbumAddLineArray(DestIndex)(j)(i) = tmpCount
                    For tmpObjNo = 0 To tmpCount - 1
                        tmpSrcObj = tempAlbumcolAddLine(SrcIndex)(j).Item(CStr((i - 1) * 1000 + tmpObjNo + 1))
                        ' Added lines, the last kind copied for each page, again reuse cLine and
                        ' cLineCopy.
                        tmpNewObj = New cLine
                        cLineCopy(tmpSrcObj, tmpNewObj)
                        tempAlbumcolAddLine(DestIndex)(j).Add(CStr((i - 1) * 1000 + tmpObjNo + 1), tmpNewObj)
                        tmpNewObj = Nothing
                        tmpSrcObj = Nothing
                    Next

                Next
            Next
        Catch ex As Exception
            ' Any failure lands here, for example a missing source Hashtable, a count array that
            ' is too short or a duplicate key in Add. The loops do not resume, so objects copied
            ' before the failure stay in the destination and the rest are absent.
            MessageBox.Show(ex.Message, "アルバムデータコンバータ", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    '必要なアルバムインデックスを取得-------------------------
    Public Function GetAlbumIndex(ByVal Index As Integer) As Integer
        ' Returns the storage index held at position Index of mP. If the lookup throws, for
        ' example because Index is outside mP, the exception is discarded and the function returns
        ' 0, the default for an Integer result, so callers get index 0 instead of an error.
        Try
            GetAlbumIndex = cAlbumMultiShow.mP(Index)
        Catch ex As Exception
        End Try
    End Function

    'アルバムの新規設定時、相対チェックテーブルから実際のアルバムコレクション番号を探し読み込む
    '引数：Index (Integer)
    '戻り値：読み込めたときにその配列番号を、読み込めない場合には0を返す
    Public Function GetArcAlbumIndex(ByVal Index As Integer) As Integer
        ' Searches mP in reverse: scans positions 0 to m_AlbumTabNum - 1 and returns the first
        ' position whose entry equals Index. With mP = {2, 0, 1} and m_AlbumTabNum = 3, Index 1 is
        ' found at position 2, so the result is 2, and GetAlbumIndex(2) gives 1 back. When no
        ' position matches, the loop ends without Return and the default 0 is returned; positions
        ' from m_AlbumTabNum onward are never searched.
        Dim p As Integer
        For p = 0 To cAlbumMultiShow.m_AlbumTabNum - 1 Step 1
            If cAlbumMultiShow.mP(p) = Index Then
                Return p
            End If
        Next p
    End Function

    '表示するページ数を取得
    Private Function GetCutNum(ByVal tmpFlagMode As cPublicVar.AlbumModeSelection) As Integer

        ' Returns 8 for the standard, thumbnail, album and folder-thumbnail up-down modes. For the
        ' album-only and split modes the result follows the tab count: 10 when m_AlbumTabNum is
        ' exactly 10, and 9 for any other count. A mode not listed in any Case leaves the result
        ' at 0.
        Select Case tmpFlagMode
            Case cPublicVar.AlbumModeSelection.StandardMode, cPublicVar.AlbumModeSelection.ThumbnailMode
                GetCutNum = 8
            Case cPublicVar.AlbumModeSelection.AlbumMode, cPublicVar.AlbumModeSelection.FolderThumbnailUpDownMode
                GetCutNum = 8
            Case cPublicVar.AlbumModeSelection.OnlyAlbumMode, cPublicVar.AlbumModeSelection.AlbumSplitMode
                If cAlbumMultiShow.m_AlbumTabNum = 10 Then
                    GetCutNum = 10
                Else
                    GetCutNum = 9
                End If
        End Select

    End Function

End Module
