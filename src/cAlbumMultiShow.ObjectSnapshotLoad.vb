' Rebuilds the working drawing collections for a two-part album view from the copies saved for one
' tab, and answers page-layout questions for a tab's album from its saved page info and style
' table. SetObject replaces the seventeen per-type Hashtables in cAlbumObjectDraw and the matching
' count arrays in cAlbumObjectArray, then copies every saved object across under the same
' slot-based key. The page helpers share one lookup: a page's entry in tempAlbumPageInfo picks a
' style in tempAlbumStyles by layout style, sheet number, paper flag and tab index, and that
' style's tmTatenum times tmYokonum gives the pictures per page. Page numbers past the last stored
' page fall back to the last stored page's style. The logo and Kosu getters read page 0 as page 1.
Option Strict Off
Option Explicit On

Partial Module cAlbumMultiShow
	
	'・アルバム見開き時の描画処理
	Public Sub SetObject(ByVal tmpTabIndex As Integer)
		' Loads tab tmpTabIndex's saved objects into the working collections for both indices 0
		' and 1, together with the per-slot object counts that go with them.
		Dim i As Integer
		Dim j As Integer
		Dim cnt As Integer
		Dim moveCount As Integer
		Dim tmpObject As Object
		
		Dim tmpKosuNum As Integer
		
		' Every failing statement below is skipped and the next one runs, so a missing saved
		' object or a failed Add leaves that one entry out without stopping the copy. If GetUbound
		' fails, tmpKosuNum keeps its initial 0, the arrays are sized (1, 0) and no slot is
		' copied.
		On Error Resume Next
		' The slot count comes from index 0's Yoko text box counts only, and the same upper bound
		' is then used for index 1 and for every object type.
		tmpKosuNum = GetUbound(tempAlbumYokoTextBoxArray(tmpTabIndex)(0), 0)
		For i = 0 To 1
			Call cAlbumObjectDraw.m_colYokoTextBox(i).Clear()
			Call cAlbumObjectDraw.m_colTateTextBox(i).Clear()
			Call cAlbumObjectDraw.m_colArrow(i).Clear()
			Call cAlbumObjectDraw.m_colEllipse(i).Clear()
			Call cAlbumObjectDraw.m_colRect(i).Clear()
			Call cAlbumObjectDraw.m_colLine(i).Clear()
			Call cAlbumObjectDraw.m_colBrackets(i).Clear()
			Call cAlbumObjectDraw.m_colCurlyBrace(i).Clear()
			Call cAlbumObjectDraw.m_colLeftBracket(i).Clear()
			Call cAlbumObjectDraw.m_colClipPic(i).Clear()
			Call cAlbumObjectDraw.m_colLineBalloon(i).Clear()
			Call cAlbumObjectDraw.m_colPolygon(i).Clear()
			Call cAlbumObjectDraw.m_colPole(i).Clear()
			Call cAlbumObjectDraw.m_colGroup(i).Clear()
			Call cAlbumObjectDraw.m_colMeasure(i).Clear()
			Call cAlbumObjectDraw.m_colLead(i).Clear()
			Call cAlbumObjectDraw.m_colAddLine(i).Clear()
			
			' Each collection is cleared, released and replaced by a new empty Hashtable. Nothing
			' from the previously loaded tab survives, and the Add calls below start from empty
			' tables.
			cAlbumObjectDraw.m_colYokoTextBox(i) = Nothing
			cAlbumObjectDraw.m_colTateTextBox(i) = Nothing
			cAlbumObjectDraw.m_colArrow(i) = Nothing
			cAlbumObjectDraw.m_colEllipse(i) = Nothing
			cAlbumObjectDraw.m_colRect(i) = Nothing
			cAlbumObjectDraw.m_colLine(i) = Nothing
			cAlbumObjectDraw.m_colBrackets(i) = Nothing
			cAlbumObjectDraw.m_colCurlyBrace(i) = Nothing
			cAlbumObjectDraw.m_colLeftBracket(i) = Nothing
			cAlbumObjectDraw.m_colClipPic(i) = Nothing
			cAlbumObjectDraw.m_colLineBalloon(i) = Nothing
			cAlbumObjectDraw.m_colPolygon(i) = Nothing
			cAlbumObjectDraw.m_colPole(i) = Nothing
			cAlbumObjectDraw.m_colGroup(i) = Nothing
			cAlbumObjectDraw.m_colMeasure(i) = Nothing
			cAlbumObjectDraw.m_colLead(i) = Nothing
			cAlbumObjectDraw.m_colAddLine(i) = Nothing
			
			cAlbumObjectDraw.m_colYokoTextBox(i) = New Hashtable
			cAlbumObjectDraw.m_colTateTextBox(i) = New Hashtable
			cAlbumObjectDraw.m_colArrow(i) = New Hashtable
			cAlbumObjectDraw.m_colEllipse(i) = New Hashtable
			cAlbumObjectDraw.m_colRect(i) = New Hashtable
			cAlbumObjectDraw.m_colLine(i) = New Hashtable
			cAlbumObjectDraw.m_colBrackets(i) = New Hashtable
			cAlbumObjectDraw.m_colCurlyBrace(i) = New Hashtable
			cAlbumObjectDraw.m_colLeftBracket(i) = New Hashtable
			cAlbumObjectDraw.m_colClipPic(i) = New Hashtable
			cAlbumObjectDraw.m_colLineBalloon(i) = New Hashtable
			cAlbumObjectDraw.m_colPolygon(i) = New Hashtable
			cAlbumObjectDraw.m_colPole(i) = New Hashtable
			cAlbumObjectDraw.m_colGroup(i) = New Hashtable
			cAlbumObjectDraw.m_colMeasure(i) = New Hashtable
			cAlbumObjectDraw.m_colLead(i) = New Hashtable
			cAlbumObjectDraw.m_colAddLine(i) = New Hashtable
		Next 
		'アルバムオブジェクト数
		ReDim cAlbumObjectArray.YokoTextBoxArray(1, tmpKosuNum)
		ReDim cAlbumObjectArray.TateTextBoxArray(1, tmpKosuNum)
		ReDim cAlbumObjectArray.ArrowArray(1, tmpKosuNum)
		ReDim cAlbumObjectArray.EllipseArray(1, tmpKosuNum)
		ReDim cAlbumObjectArray.RectArray(1, tmpKosuNum)
		ReDim cAlbumObjectArray.LineArray(1, tmpKosuNum)
		ReDim cAlbumObjectArray.BracketsArray(1, tmpKosuNum)
		ReDim cAlbumObjectArray.CurlyBraceArray(1, tmpKosuNum)
		ReDim cAlbumObjectArray.LeftBracketArray(1, tmpKosuNum)
		ReDim cAlbumObjectArray.ClipPicArray(1, tmpKosuNum)
		ReDim cAlbumObjectArray.LineBalloonArray(1, tmpKosuNum)
		ReDim cAlbumObjectArray.PolygonArray(1, tmpKosuNum)
		ReDim cAlbumObjectArray.PoleArray(1, tmpKosuNum)
		ReDim cAlbumObjectArray.GroupArray(1, tmpKosuNum)
		ReDim cAlbumObjectArray.MeasureArray(1, tmpKosuNum)
		ReDim cAlbumObjectArray.LeadArray(1, tmpKosuNum)
		ReDim cAlbumObjectArray.AddLineArray(1, tmpKosuNum)
		
		' The ReDims above run without Preserve, so every count starts at 0 before being filled.
		' Column 0 is never written, because slots are numbered from 1.
		For i = 0 To 1
			' j is the slot number. Every object type is copied slot by slot, and each type's keys
			' are unique only while a slot holds fewer than 1000 objects of that type.
			For j = 1 To tmpKosuNum
				' cnt is the number of saved objects of this type in slot j. It is stored as the
				' new count, and the copy loop runs zero times when it is 0.
				cnt = tempAlbumYokoTextBoxArray(tmpTabIndex)(i)(j)
				cAlbumObjectArray.YokoTextBoxArray(i, j) = cnt
				For moveCount = 0 To cnt - 1
					' The key is (j - 1) * 1000 + moveCount + 1, so slot 1 uses "1", "2", … and
					' slot 3's second object uses "2002". The source and the target share the key,
					' so a drawing routine that rebuilds keys from the counts finds each object.
					tmpObject = tempAlbumcolYokoTextBox(tmpTabIndex)(i).Item(CStr(((j - 1) * 1000) + moveCount + 1))
					cAlbumObjectDraw.m_colYokoTextBox(i).Add(CStr(((j - 1) * 1000) + moveCount + 1), tmpObject)
					tmpObject = Nothing
				Next 
				
				' The remaining types follow the same count-then-copy pattern. The order differs
				' from the clearing order above, but each type has its own table and count array,
				' so the order does not change the result.
				cnt = tempAlbumLineBalloonArray(tmpTabIndex)(i)(j)
				cAlbumObjectArray.LineBalloonArray(i, j) = cnt
				For moveCount = 0 To cnt - 1
					tmpObject = tempAlbumcolLineBalloon(tmpTabIndex)(i).Item(CStr(((j - 1) * 1000) + moveCount + 1))
					cAlbumObjectDraw.m_colLineBalloon(i).Add(CStr(((j - 1) * 1000) + moveCount + 1), tmpObject)
					tmpObject = Nothing
				Next 
				
				cnt = tempAlbumTateTextBoxArray(tmpTabIndex)(i)(j)
				cAlbumObjectArray.TateTextBoxArray(i, j) = cnt
				For moveCount = 0 To cnt - 1
					tmpObject = tempAlbumcolTateTextBox(tmpTabIndex)(i).Item(CStr(((j - 1) * 1000) + moveCount + 1))
					cAlbumObjectDraw.m_colTateTextBox(i).Add(CStr(((j - 1) * 1000) + moveCount + 1), tmpObject)
					tmpObject = Nothing
				Next 
				
				cnt = tempAlbumArrowArray(tmpTabIndex)(i)(j)
				cAlbumObjectArray.ArrowArray(i, j) = cnt
				For moveCount = 0 To cnt - 1
					tmpObject = tempAlbumcolArrow(tmpTabIndex)(i).Item(CStr(((j - 1) * 1000) + moveCount + 1))
					cAlbumObjectDraw.m_colArrow(i).Add(CStr(((j - 1) * 1000) + moveCount + 1), tmpObject)
					tmpObject = Nothing
				Next 
				
				cnt = tempAlbumEllipseArray(tmpTabIndex)(i)(j)
				cAlbumObjectArray.EllipseArray(i, j) = cnt
				For moveCount = 0 To cnt - 1
					tmpObject = tempAlbumcolEllipse(tmpTabIndex)(i).Item(CStr(((j - 1) * 1000) + moveCount + 1))
					cAlbumObjectDraw.m_colEllipse(i).Add(CStr(((j - 1) * 1000) + moveCount + 1), tmpObject)
					tmpObject = Nothing
				Next 
				
				cnt = tempAlbumRectArray(tmpTabIndex)(i)(j)
				cAlbumObjectArray.RectArray(i, j) = cnt
				For moveCount = 0 To cnt - 1
					tmpObject = tempAlbumcolRect(tmpTabIndex)(i).Item(CStr(((j - 1) * 1000) + moveCount + 1))
					cAlbumObjectDraw.m_colRect(i).Add(CStr(((j - 1) * 1000) + moveCount + 1), tmpObject)
					tmpObject = Nothing
				Next 
				
				cnt = tempAlbumLineArray(tmpTabIndex)(i)(j)
				cAlbumObjectArray.LineArray(i, j) = cnt
				For moveCount = 0 To cnt - 1
					tmpObject = tempAlbumcolLine(tmpTabIndex)(i).Item(CStr(((j - 1) * 1000) + moveCount + 1))
					cAlbumObjectDraw.m_colLine(i).Add(CStr(((j - 1) * 1000) + moveCount + 1), tmpObject)
					tmpObject = Nothing
				Next 
				
				cnt = tempAlbumBracketsArray(tmpTabIndex)(i)(j)
				cAlbumObjectArray.BracketsArray(i, j) = cnt
				For moveCount = 0 To cnt - 1
					tmpObject = tempAlbumcolBrackets(tmpTabIndex)(i).Item(CStr(((j - 1) * 1000) + moveCount + 1))
					cAlbumObjectDraw.m_colBrackets(i).Add(CStr(((j - 1) * 1000) + moveCount + 1), tmpObject)
					tmpObject = Nothing
				Next 
				
				cnt = tempAlbumCurlyBraceArray(tmpTabIndex)(i)(j)
				cAlbumObjectArray.CurlyBraceArray(i, j) = cnt
				For moveCount = 0 To cnt - 1
					tmpObject = tempAlbumcolCurlyBrace(tmpTabIndex)(i).Item(CStr(((j - 1) * 1000) + moveCount + 1))
					cAlbumObjectDraw.m_colCurlyBrace(i).Add(CStr(((j - 1) * 1000) + moveCount + 1), tmpObject)
					tmpObject = Nothing
				Next 
				
				cnt = tempAlbumLeftBracketArray(tmpTabIndex)(i)(j)
				cAlbumObjectArray.LeftBracketArray(i, j) = cnt
				For moveCount = 0 To cnt - 1
					tmpObject = tempAlbumcolLeftBracket(tmpTabIndex)(i).Item(CStr(((j - 1) * 1000) + moveCount + 1))
					cAlbumObjectDraw.m_colLeftBracket(i).Add(CStr(((j - 1) * 1000) + moveCount + 1), tmpObject)
					tmpObject = Nothing
				Next 
				
				cnt = tempAlbumClipPicArray(tmpTabIndex)(i)(j)
				cAlbumObjectArray.ClipPicArray(i, j) = cnt
				For moveCount = 0 To cnt - 1
					tmpObject = tempAlbumcolClipPic(tmpTabIndex)(i).Item(CStr(((j - 1) * 1000) + moveCount + 1))
					cAlbumObjectDraw.m_colClipPic(i).Add(CStr(((j - 1) * 1000) + moveCount + 1), tmpObject)
					tmpObject = Nothing
				Next 
				
				cnt = tempAlbumPolygonArray(tmpTabIndex)(i)(j)
				cAlbumObjectArray.PolygonArray(i, j) = cnt
				For moveCount = 0 To cnt - 1
					tmpObject = tempAlbumcolPolygon(tmpTabIndex)(i).Item(CStr(((j - 1) * 1000) + moveCount + 1))
					cAlbumObjectDraw.m_colPolygon(i).Add(CStr(((j - 1) * 1000) + moveCount + 1), tmpObject)
					tmpObject = Nothing
				Next 
				
				cnt = tempAlbumPoleArray(tmpTabIndex)(i)(j)
				cAlbumObjectArray.PoleArray(i, j) = cnt
				For moveCount = 0 To cnt - 1
					tmpObject = tempAlbumcolPole(tmpTabIndex)(i).Item(CStr(((j - 1) * 1000) + moveCount + 1))
					cAlbumObjectDraw.m_colPole(i).Add(CStr(((j - 1) * 1000) + moveCount + 1), tmpObject)
					tmpObject = Nothing
				Next 
				
				cnt = tempAlbumGroupArray(tmpTabIndex)(i)(j)
				cAlbumObjectArray.GroupArray(i, j) = cnt
				For moveCount = 0 To cnt - 1
					tmpObject = tempAlbumcolGroup(tmpTabIndex)(i).Item(CStr(((j - 1) * 1000) + moveCount + 1))
					cAlbumObjectDraw.m_colGroup(i).Add(CStr(((j - 1) * 1000) + moveCount + 1), tmpObject)
					tmpObject = Nothing
				Next 
				
				cnt = tempAlbumMeasureArray(tmpTabIndex)(i)(j)
				cAlbumObjectArray.MeasureArray(i, j) = cnt
				For moveCount = 0 To cnt - 1
					tmpObject = tempAlbumcolMeasure(tmpTabIndex)(i).Item(CStr(((j - 1) * 1000) + moveCount + 1))
					cAlbumObjectDraw.m_colMeasure(i).Add(CStr(((j - 1) * 1000) + moveCount + 1), tmpObject)
					tmpObject = Nothing
				Next 
				
				cnt = tempAlbumLeadArray(tmpTabIndex)(i)(j)
				cAlbumObjectArray.LeadArray(i, j) = cnt
				For moveCount = 0 To cnt - 1
					tmpObject = tempAlbumcolLead(tmpTabIndex)(i).Item(CStr(((j - 1) * 1000) + moveCount + 1))
					cAlbumObjectDraw.m_colLead(i).Add(CStr(((j - 1) * 1000) + moveCount + 1), tmpObject)
					tmpObject = Nothing
				Next 
				
				cnt = tempAlbumAddLineArray(tmpTabIndex)(i)(j)
				cAlbumObjectArray.AddLineArray(i, j) = cnt
				For moveCount = 0 To cnt - 1
					tmpObject = tempAlbumcolAddLine(tmpTabIndex)(i).Item(CStr(((j - 1) * 1000) + moveCount + 1))
					cAlbumObjectDraw.m_colAddLine(i).Add(CStr(((j - 1) * 1000) + moveCount + 1), tmpObject)
					tmpObject = Nothing
				Next 
			Next 
		Next 
	End Sub
	
	''' <summary>
	''' Returns True when no page of the tab's album holds content, as judged page by page by
	''' IsAlbumPageBlank.
	''' </summary>
	Public Function IsAlbumGroupBlank(ByVal tmpTabIndex As Integer) As Boolean
		Dim i As Integer
		
		Dim tmpAlbumIndex As Integer
		Dim tmpCurrentAlbumIndex As Integer
		Dim tmpAlbumTotalPage As Integer
		
		tmpAlbumIndex = GetAlbumIndex(tmpTabIndex)
		tmpCurrentAlbumIndex = GetAlbumIndex(m_AlbumTabIndex)
		
		tmpAlbumTotalPage = GetAlbumTotalpageNum(tmpTabIndex)
		' When the tab belongs to the same album as the currently shown tab m_AlbumTabIndex, the
		' live page count cPublicVar.m_TotalpageNum is used instead of the stored total.
		If tmpAlbumIndex <> tmpCurrentAlbumIndex Then
			tmpAlbumTotalPage = GetAlbumTotalpageNum(tmpTabIndex)
		Else
			tmpAlbumTotalPage = cPublicVar.m_TotalpageNum
		End If
		' Stops at the first non-blank page. With a page count of 0 the loop does not run and the
		' album counts as blank.
		For i = 1 To tmpAlbumTotalPage
			If IsAlbumPageBlank(tmpTabIndex, i) = False Then
				Return False
			End If
		Next 
		Return True
	End Function
	
	'----2005.02.08
	'選択された用紙の枚数を差し引いた値を返す
	Private Function tempAlbumGetOnCaseOfInvalidPageNum(ByVal Index As Integer, ByVal PageNum As Integer) As Integer
		' Ignores PageNum and returns the upper bound of the tab's stored pages, which is the last
		' stored page. With pages stored up to 5, any PageNum gives 5.
		tempAlbumGetOnCaseOfInvalidPageNum = GetUbound(tempAlbumPageInfo(Index), 0)
		
	End Function
	'【タブ】「レイアウト」
	'--- ヘッダーロゴの表示/非表示を返す
	Public Function tempGetHeaderLogoFlagShow(ByVal Index As Integer, ByVal PageNum As Integer) As Boolean
		' Page 0 is read as page 1.
		If PageNum = 0 Then
			PageNum = 1
		End If
		
		' A page past the last stored one is clamped to it. With pages stored up to 3, page 7
		' reads page 3's style.
		If GetUbound(tempAlbumPageInfo(Index), 0) < PageNum Then
			PageNum = tempAlbumGetOnCaseOfInvalidPageNum(Index, PageNum)
		End If
		
		' The page's layout style, sheet number and paper flag, together with the tab index,
		' select the style whose header logo setting is returned.
		With tempAlbumStyles(tempAlbumPageInfo(Index)(PageNum).tmLayoutStyle, tempAlbumPageInfo(Index)(PageNum).tmSelectedPicSheetNum, tempAlbumPageInfo(Index)(PageNum).tmFlagSelectedPaper, Index).tmHeaderLogoinfo
			tempGetHeaderLogoFlagShow = .FlagShow
		End With
	End Function
	'--- フッターロゴの表示/非表示を返す
	Public Function tempGetFooterLogoFlagShow(ByVal Index As Integer, ByVal PageNum As Integer) As Boolean
		If PageNum = 0 Then
			PageNum = 1
		End If
		
		' Same clamping as the header getter; only the footer logo setting is read.
		If GetUbound(tempAlbumPageInfo(Index), 0) < PageNum Then
			PageNum = tempAlbumGetOnCaseOfInvalidPageNum(Index, PageNum)
		End If
		With tempAlbumStyles(tempAlbumPageInfo(Index)(PageNum).tmLayoutStyle, tempAlbumPageInfo(Index)(PageNum).tmSelectedPicSheetNum, tempAlbumPageInfo(Index)(PageNum).tmFlagSelectedPaper, Index).tmFooterLogoinfo
			tempGetFooterLogoFlagShow = .FlagShow
		End With
	End Function
	
	'--- 用紙分割用のマクロ
	Public Function tempAlbumGetKosu(ByVal Index As Integer, ByVal PageNum As Integer) As Integer
		' Returns the number of pictures on a single page, with the same page-0 and past-the-end
		' handling as the logo getters.
		If PageNum = 0 Then
			PageNum = 1
		End If
		
		If GetUbound(tempAlbumPageInfo(Index), 0) < PageNum Then
			PageNum = tempAlbumGetOnCaseOfInvalidPageNum(Index, PageNum)
		End If
		With tempAlbumStyles(tempAlbumPageInfo(Index)(PageNum).tmLayoutStyle, tempAlbumPageInfo(Index)(PageNum).tmSelectedPicSheetNum, tempAlbumPageInfo(Index)(PageNum).tmFlagSelectedPaper, Index)
			' tmTatenum 2 and tmYokonum 3 give 6 pictures on this page.
			tempAlbumGetKosu = .tmTatenum * .tmYokonum
		End With
	End Function
	'--- 用紙分割用のマクロ
	Public Function tempAlbumGetTotalKosu(ByVal Index As Integer, ByVal PageNum As Integer) As Integer
		Dim i As Integer
		Dim Kosu As Integer
		Dim LastStoredPage As Integer
		
		'ページ数が0ページ以下の時
		If PageNum <= 0 Then
			tempAlbumGetTotalKosu = 0
			Exit Function
		End If
		
		LastStoredPage = GetUbound(tempAlbumPageInfo(Index), 0)
		
		Kosu = 0
		' Sums the per-page picture counts of pages 1 to PageNum. With stored pages of 4 and 6 and
		' PageNum 3, the result is 4 + 6 + cPublicVar.GetAddKosu(3).
		For i = 1 To PageNum
			If i <= LastStoredPage Then
				With tempAlbumStyles(tempAlbumPageInfo(Index)(i).tmLayoutStyle, tempAlbumPageInfo(Index)(i).tmSelectedPicSheetNum, tempAlbumPageInfo(Index)(i).tmFlagSelectedPaper, Index)
					Kosu = .tmTatenum * .tmYokonum
				End With
			Else
				' Pages beyond the stored ones take their size from cPublicVar.GetAddKosu, not
				' from this tab's style table.
				Kosu = cPublicVar.GetAddKosu(i)
			End If
			' The return variable starts at 0 and is used as the running total.
			tempAlbumGetTotalKosu = tempAlbumGetTotalKosu + Kosu
		Next 
	End Function
	'--- 用紙分割用のマクロ
	'--- 2006.02.13
	Public Function tempAlbumGetPicPageNum(ByVal Index As Integer, ByVal tmpPicNum As Integer) As Integer
		Dim i As Integer
		Dim Kosu As Integer
		Dim PageKosu As Integer
		Dim tmpPageNum As Integer
		
		' Picture number 0 is placed on page 1 without reading any page info.
		If tmpPicNum = 0 Then
			tempAlbumGetPicPageNum = 1
			Exit Function
		End If
		
		Kosu = 0
		tmpPageNum = 1
		' tmpPageNum moves with i, so on early exit it is the first page whose running total reaches
		' tmpPicNum. With pages holding 4 and 6, picture 7 gives page 2, since 4 < 7 and 10 >= 7.
		For i = 1 To tempAlbumTotalpageNum(Index)
			With tempAlbumStyles(tempAlbumPageInfo(Index)(i).tmLayoutStyle, tempAlbumPageInfo(Index)(i).tmSelectedPicSheetNum, tempAlbumPageInfo(Index)(i).tmFlagSelectedPaper, Index)
				PageKosu = .tmTatenum * .tmYokonum
				Kosu = Kosu + PageKosu
			End With
			If Kosu >= tmpPicNum Then
				Exit For
			Else
				tmpPageNum = tmpPageNum + 1
			End If
		Next 
		' Past the stored pages, each further page is counted with page tmpPageNum's size. Beyond the last
		' stored page that is the last page's size. The loop ends only if that size is above zero.
		If i > tempAlbumTotalpageNum(Index) Then
			' When tempAlbumTotalpageNum is 0, the For loop does not run and i is 1, so the
			' extension starts from page 1's size, or from the last stored page if page 1 is not
			' stored.
			PageKosu = tempAlbumGetAddKosu(Index, tmpPageNum)
			Do 
				Kosu = Kosu + PageKosu
				If Kosu >= tmpPicNum Then
					Exit Do
				Else
					tmpPageNum = tmpPageNum + 1
				End If
			Loop 
		End If
		' The result counts from 1 and can exceed the stored page total when the picture lies past
		' the stored pages.
		tempAlbumGetPicPageNum = tmpPageNum
	End Function
	
	''' <summary>
	''' Reads entry 0 of the tab's page info, which holds the initial paper setting, and maps its
	''' paper flag to 0 or 1. Flags 0, 2, 4, 6 and 8 give 0; any other value, such as 5 or 10, gives
	''' 1.
	''' </summary>
	Public Function tempAlbumGetDefaultFlagTY(ByVal Index As Integer) As Integer
		Dim retValue As Integer
		
		'用紙サイズ初期設定を反映
		With tempAlbumPageInfo(Index)(0)
			Select Case .tmFlagSelectedPaper
				Case 0, 2, 4, 6, 8
					retValue = 0
				Case Else
					retValue = 1
			End Select
		End With
		
		tempAlbumGetDefaultFlagTY = retValue
	End Function
	
	Public Function tempAlbumGetAddKosu(ByVal Index As Integer, ByVal PageNum As Integer) As Integer
		' A page within the stored range uses its own style. There is no page-0 remapping here, so
		' page 0 reads entry 0.
		If GetUbound(tempAlbumPageInfo(Index), 0) >= PageNum Then
			With tempAlbumStyles(tempAlbumPageInfo(Index)(PageNum).tmLayoutStyle, tempAlbumPageInfo(Index)(PageNum).tmSelectedPicSheetNum, tempAlbumPageInfo(Index)(PageNum).tmFlagSelectedPaper, Index)
				tempAlbumGetAddKosu = .tmTatenum * .tmYokonum
			End With
		Else
			' Past the stored range, the last stored page's style gives the size. The helper is
			' called three times, and each call returns the same upper bound.
			With tempAlbumStyles(tempAlbumPageInfo(Index)(tempAlbumGetOnCaseOfInvalidPageNum(Index, PageNum)).tmLayoutStyle, tempAlbumPageInfo(Index)(tempAlbumGetOnCaseOfInvalidPageNum(Index, PageNum)).tmSelectedPicSheetNum, tempAlbumPageInfo(Index)(tempAlbumGetOnCaseOfInvalidPageNum(Index, PageNum)).tmFlagSelectedPaper, Index)
				tempAlbumGetAddKosu = .tmTatenum * .tmYokonum
			End With
		End If
	End Function
End Module
