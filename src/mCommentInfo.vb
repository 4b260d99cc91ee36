' Deletes drawing objects from a picture's working collections and keeps every cross-reference
' numbered consistently, and copies pictures between the album store and those collections. Each
' object type has one Hashtable per surface Index, keyed by a dense 1-based number whose count
' sits in a matching variable such as RectNum. The album keeps its own copies under keys (PicNum -
' 1) * 1000 + i, with per-picture counts in cAlbumObjectArray. DeleteMamezuBKBoard runs the full
' sequence: RegObjectFromAlbum loads a picture, SelectedObjectClass is filled and widened to
' board, group and measure members, DeleteSelectedObject removes and renumbers, and
' RegObjectToAlbum writes the result back. Each deletion shifts the later keys down by one. Group
' members, measure links, board members, pole start IDs, Zorders and pending selection entries are
' then lowered to match.
Option Strict Off
Option Explicit On


Module mCommentInfo

	''' <summary>
	''' Working list of cGroup entries that is consulted whenever an object is deleted.
	''' RemoveUnGroupObjectArrayMember strips the deleted object's membership and drops entries,
	''' shifting later ones down, and FreeCollection empties the list whenever a picture is
	''' reloaded. Positions are 0-based and compacted with ReDim Preserve, so an index into the list
	''' is valid only until the next removal.
	''' </summary>
	Private emUnGroupObjectArray() As cGroup

	'  *******************************************************************************
	'  Purpose  : オブジェクトの削除
	'
	'  Inputs   : PicNum - アルバムの図面番号
	'
	'  Outputs  : None
	'
	'  Comments : None
	'
	'  *******************************************************************************
	Public Sub DeleteMamezuBKBoard(ByVal PicNum As Integer)

		Dim Index As Integer
		Dim ClipNumIndex As Integer
		Dim j As Integer
		Dim i As Integer


		' Everything below works on the surface stored at MamezuIndex. The album counts, the album
		' keys and the working collections filled by RegObjectFromAlbum all use this same Index,
		' and PicNum picks the album picture.
		Index = MamezuIndex
		'オブジェクトの数
		Dim tempMaxClipNum As Integer
		' Number of clip pictures the album records for this picture. It bounds the search and is
		' also written into ClipPicNum, although RegObjectFromAlbum resets and refills that count
		' before any deletion happens.
		tempMaxClipNum = cAlbumObjectArray.ClipPicArray(Index, PicNum)
		ClipPicNum(Index) = tempMaxClipNum
		'オブジェクトの添字
		For i = 1 To tempMaxClipNum

			Dim objClass As cClipPic
			' Album entries sit in one table per surface under the key (PicNum - 1) * 1000 + i, so
			' each picture owns its own block of keys; for PicNum 3 and i 2 the key is "2002". An
			' absent key yields Nothing, which the next line skips.
			objClass = CType(cAlbumObjectDraw.m_colClipPic(Index).Item(CStr((PicNum - 1) * 1000 + i)), cClipPic)
			If objClass Is Nothing Then Continue For
			' Only the first clip that carries a board frame is acted on, because the branch ends
			' with Exit Sub; later board clips in the same picture stay in the album. A picture
			' with no board clip returns without touching either the album or the working
			' collections.
			If objClass.m_cBKBoard Is Nothing = False Then

				' オブジェクトの登録
				RegObjectFromAlbum(Index, PicNum)

				' add 1999.04.20 ----------------------------------------
				'選択bit フラグのクリア
				SelectedObjectClass = Nothing
				' -------------------------------------------------------

				ReDim SelectedObjectClass(1, 0)
				' SelectedObjectClass holds one column per selected entry, with row 0 the object
				' type and row 1 its number. Column 0 is set to the board clip itself. Its number
				' i matches the working key because RegObjectFromAlbum adds each clip under its
				' album position i.
				SelectedObjectClass(0, 0) = EnumObjectSelect.mm_ClipPic
				SelectedObjectClass(1, 0) = i

				' Appends every existing board member to the selection and then widens it to whole
				' groups and measures, so one DeleteSelectedObject pass removes the clip and all
				' listed members. It must run after RegObjectFromAlbum, since the member lookups
				' read the freshly loaded working collections.
				SelectAllBKMemberAutoShape(objClass)


				' オブジェクトの削除
				DeleteSelectedObject(Index)

				' add 1999.04.20 ----------------------------------------
				'選択bit フラグのクリア
				SelectedObjectClass = Nothing
				' -------------------------------------------------------

				' add 1999.06.24 -------------------------------------------

				' オブジェクトの登録
				RegObjectToAlbum(Index, PicNum)

				' RegObjectToAlbum runs before the exit. It removes this picture's old album keys,
				' using the counts stored before the deletion, and then re-adds the smaller
				' working collections, so the album ends up holding the renumbered objects.
				objClass = Nothing
				Exit Sub
			End If
			objClass = Nothing

		Next i

	End Sub

	' add 2001.05.08 ----------------------------------------------------------
	'	Purpose  : オブジェクトの削除
	'
	'	Inputs   : Index - クリップボード/全面面指定
	'
	'	Outputs  : None
	'
	'	Comments : None
	' -------------------------------------------------------------------------
	Public Sub DeleteSelectedObject(ByVal Index As Integer)

		' Errors in any statement below are stepped over rather than raised. A failing late-bound
		' member access, or a Hashtable.Add with a key already present, skips only that statement
		' and the loop carries on; the count decrement that follows still runs.
		On Error Resume Next

		Dim objClass As Object
		Dim iObjNum As Integer
		Dim SelectedNum As Integer
		Dim j As Integer
		Dim i As Integer
		' add 1999.07.12 ------------------------
		Dim obj As Object
		' --------------------------------------
		Dim objType As EnumObjectSelect
		Dim hClipPic As Integer

		' Walks the selection columns in order; GetUbound is given 1 here for the column
		' dimension. After every deletion, ReArrangeSelectedObjectNum lowers the later numbers of
		' the same type, so a column processed later still names the object it was meant to.
		For SelectedNum = 0 To cPublicVar.GetUbound(SelectedObjectClass, 1)

			objType = SelectedObjectClass(0, SelectedNum)
			iObjNum = SelectedObjectClass(1, SelectedNum)
			' The live object is fetched before anything is removed, because its Zorder is needed
			' after the Select Case. A column that resolves to Nothing skips not only the removal
			' but also the Zorder, selection and ungroup adjustments.
			objClass = GetSelectedObjectClass(Index, SelectedNum)

			If objClass Is Nothing Then Continue For

			' Each case removes key iObjNum and closes the gap. Three steps then run for every
			' column that got this far. DecrementZorder lowers every larger Zorder, using the
			' deleted object's own Zorder still held in objClass. ReArrangeSelectedObjectNum
			' renumbers the rest of the selection. RemoveUnGroupObjectArrayMember updates the
			' ungroup list.
			Select Case objType

				Case EnumObjectSelect.mm_NonObject
					' Do Nothing

				Case EnumObjectSelect.mm_YokoTextBox
					'コレクションの削除
					colYokoTextBox(Index).Remove(CStr(iObjNum))
					' Keys stay dense from 1 to the count. With 4 boxes and box 2 deleted, key 3
					' moves to 2, key 4 moves to 3 and the count drops to 3, matching the For 1 To
					' count loops used throughout. DecrementObjectNum receives the old number i
					' and lowers group, measure and board references to it. The ascending order
					' matters because those helpers stop at their first match: a reference just
					' lowered from 3 to 2 is not hit again when 4 is looked up next.
					For i = iObjNum + 1 To YokoTextBoxNum(Index)
						obj = colYokoTextBox(Index).Item(CStr(i))
						If obj Is Nothing = False Then
							colYokoTextBox(Index).Remove(CStr(i))
							' Adding under i - 1 succeeds because that key was freed just before,
							' either by removing iObjNum or by the previous pass moving its object
							' down.
							colYokoTextBox(Index).Add((CStr(i - 1)), obj)

							'オブジェクト番号の操作
							DecrementObjectNum(Index, obj, i, objType)
							' add 2002.04.11 -----------------------------------------
							obj = Nothing
							' --------------------------------------------
						End If
					Next i

					'コレクションの数の減少
					YokoTextBoxNum(Index) = YokoTextBoxNum(Index) - 1


				Case EnumObjectSelect.mm_LineBalloon
					'コレクションの削除
					colLineBalloon(Index).Remove(CStr(iObjNum))
					For i = iObjNum + 1 To LineBalloonNum(Index)
						obj = colLineBalloon(Index).Item(CStr(i))
						If obj Is Nothing = False Then
							colLineBalloon(Index).Remove(CStr(i))
							colLineBalloon(Index).Add((CStr(i - 1)), obj)

							'オブジェクト番号の操作
							DecrementObjectNum(Index, obj, i, objType)
							' add 2002.04.11 -----------------------------------------
							obj = Nothing
							' --------------------------------------------
						End If
					Next i

					'コレクションの数の減少
					LineBalloonNum(Index) = LineBalloonNum(Index) - 1


				Case EnumObjectSelect.mm_TateTextBox

					'コレクションの削除
					colTateTextBox(Index).Remove(CStr(iObjNum))
					For i = iObjNum + 1 To TateTextBoxNum(Index)
						obj = colTateTextBox(Index).Item(CStr(i))
						If obj Is Nothing = False Then
							colTateTextBox(Index).Remove(CStr(i))
							colTateTextBox(Index).Add((CStr(i - 1)), obj)

							'オブジェクト番号の操作
							DecrementObjectNum(Index, obj, i, objType)
							' add 2002.04.11 -----------------------------------------
							obj = Nothing
							' --------------------------------------------
						End If
					Next i

					'コレクションの数の減少
					TateTextBoxNum(Index) = TateTextBoxNum(Index) - 1


				Case EnumObjectSelect.mm_Arrow

					'コレクションの削除
					colArrow(Index).Remove(CStr(iObjNum))
					' Arrows, like lines, may also be listed in a measure, and DecrementObjectNum
					' lowers those measure entries as well. For the other types, only group and
					' board references are renumbered.
					For i = iObjNum + 1 To ArrowNum(Index)
						obj = colArrow(Index).Item(CStr(i))
						If obj Is Nothing = False Then
							colArrow(Index).Remove(CStr(i))
							colArrow(Index).Add((CStr(i - 1)), obj)

							'オブジェクト番号の操作
							DecrementObjectNum(Index, obj, i, objType)
							' add 2002.04.11 -----------------------------------------
							obj = Nothing
							' --------------------------------------------
						End If
					Next i

					'コレクションの数の減少
					ArrowNum(Index) = ArrowNum(Index) - 1


				Case EnumObjectSelect.mm_Ellipse

					'コレクションの削除
					colEllipse(Index).Remove(CStr(iObjNum))
					For i = iObjNum + 1 To EllipseNum(Index)
						obj = colEllipse(Index).Item(CStr(i))
						If obj Is Nothing = False Then
							colEllipse(Index).Remove(CStr(i))
							colEllipse(Index).Add((CStr(i - 1)), obj)

							'オブジェクト番号の操作
							DecrementObjectNum(Index, obj, i, objType)
							' add 2002.04.11 -----------------------------------------
							obj = Nothing
							' --------------------------------------------
						End If
					Next i

					'コレクションの数の減少
					EllipseNum(Index) = EllipseNum(Index) - 1

				Case EnumObjectSelect.mm_Rect

					'コレクションの削除
					colRect(Index).Remove(CStr(iObjNum))
					For i = iObjNum + 1 To RectNum(Index)
						obj = colRect(Index).Item(CStr(i))
						If obj Is Nothing = False Then
							colRect(Index).Remove(CStr(i))
							colRect(Index).Add((CStr(i - 1)), obj)

							'オブジェクト番号の操作
							DecrementObjectNum(Index, obj, i, objType)
							' add 2002.04.11 -----------------------------------------
							obj = Nothing
							' --------------------------------------------
						End If
					Next i

					'コレクションの数の減少
					RectNum(Index) = RectNum(Index) - 1

				Case EnumObjectSelect.mm_Line

					'コレクションの削除
					colLine(Index).Remove(CStr(iObjNum))
					For i = iObjNum + 1 To LineNum(Index)
						obj = colLine(Index).Item(CStr(i))
						If obj Is Nothing = False Then
							colLine(Index).Remove(CStr(i))
							colLine(Index).Add((CStr(i - 1)), obj)

							'オブジェクト番号の操作
							DecrementObjectNum(Index, obj, i, objType)
							' add 2002.04.11 -----------------------------------------
							obj = Nothing
							' --------------------------------------------
						End If
					Next i

					'コレクションの数の減少
					LineNum(Index) = LineNum(Index) - 1

				Case EnumObjectSelect.mm_Brackets

					'コレクションの削除
					colBrackets(Index).Remove(CStr(iObjNum))
					For i = iObjNum + 1 To BracketsNum(Index)
						obj = colBrackets(Index).Item(CStr(i))
						If obj Is Nothing = False Then
							colBrackets(Index).Remove(CStr(i))
							colBrackets(Index).Add((CStr(i - 1)), obj)

							'オブジェクト番号の操作
							DecrementObjectNum(Index, obj, i, objType)
							' add 2002.04.11 -----------------------------------------
							obj = Nothing
							' --------------------------------------------
						End If
					Next i

					'コレクションの数の減少
					BracketsNum(Index) = BracketsNum(Index) - 1

				Case EnumObjectSelect.mm_CurlyBrace

					'コレクションの削除
					colCurlyBrace(Index).Remove(CStr(iObjNum))
					For i = iObjNum + 1 To CurlyBraceNum(Index)
						obj = colCurlyBrace(Index).Item(CStr(i))
						If obj Is Nothing = False Then
							colCurlyBrace(Index).Remove(CStr(i))
							colCurlyBrace(Index).Add((CStr(i - 1)), obj)

							'オブジェクト番号の操作
							DecrementObjectNum(Index, obj, i, objType)
							' add 2002.04.11 -----------------------------------------
							obj = Nothing
							' --------------------------------------------
						End If
					Next i

					'コレクションの数の減少
					CurlyBraceNum(Index) = CurlyBraceNum(Index) - 1

				Case EnumObjectSelect.mm_LeftBracket    'カッコ ADD 2002.01.30

					'コレクションの削除
					colLeftBracket(Index).Remove(CStr(iObjNum))
					For i = iObjNum + 1 To LeftBracketNum(Index)
						obj = colLeftBracket(Index).Item(CStr(i))
						If obj Is Nothing = False Then
							colLeftBracket(Index).Remove(CStr(i))
							colLeftBracket(Index).Add((CStr(i - 1)), obj)

							'オブジェクト番号の操作
							DecrementObjectNum(Index, obj, i, objType)
							' add 2002.04.11 -----------------------------------------
							obj = Nothing
							' --------------------------------------------
						End If
					Next i

					'コレクションの数の減少
					LeftBracketNum(Index) = LeftBracketNum(Index) - 1

				Case EnumObjectSelect.mm_ClipPic

					' A non-zero handle is released through cAPIFunctions before the clip leaves
					' the collection: DeleteObject for a bitmap and DeleteEnhMetaFile for any
					' other picture type. Setting Handle to 0 afterwards prevents a second
					' release. A zero handle, as on clips loaded by RegObjectFromAlbum, releases
					' nothing.
					hClipPic = objClass.Handle
					If hClipPic <> 0 Then
						'メモリの解放
						If objClass.PicType = EnumPicType.MM_Bitmap Then
							cAPIFunctions.DeleteObject(hClipPic)
						Else
							cAPIFunctions.DeleteEnhMetaFile(hClipPic)
						End If
						objClass.Handle = 0
					End If

					'コレクションの削除
					colClipPic(Index).Remove(CStr(iObjNum))
					For i = iObjNum + 1 To ClipPicNum(Index)
						obj = colClipPic(Index).Item(CStr(i))
						If obj Is Nothing = False Then
							colClipPic(Index).Remove(CStr(i))
							colClipPic(Index).Add((CStr(i - 1)), obj)

							'オブジェクト番号の操作
							DecrementObjectNum(Index, obj, i, objType)

							' For each clip shifted down whose FlagBKBoard is set, the m_cBKBoard
							' reference is dropped after renumbering, so that shifted clip no
							' longer carries a board member list.
							If obj.FlagBKBoard Then
								'クリップに添付されていた黒板枠は削除
								obj.m_cBKBoard = Nothing
							End If

							' add 2002.04.11 -----------------------------------------
							obj = Nothing
							' --------------------------------------------
						End If
					Next i

					'コレクションの数の減少
					ClipPicNum(Index) = ClipPicNum(Index) - 1


				Case EnumObjectSelect.mm_Polygon

					'コレクションの削除
					colPolygon(Index).Remove(CStr(iObjNum))
					For i = iObjNum + 1 To PolygonNum(Index)
						obj = colPolygon(Index).Item(CStr(i))
						If obj Is Nothing = False Then
							colPolygon(Index).Remove(CStr(i))
							colPolygon(Index).Add((CStr(i - 1)), obj)

							'オブジェクト番号の操作
							DecrementObjectNum(Index, obj, i, objType)
							' add 2002.04.11 -----------------------------------------
							obj = Nothing
							' --------------------------------------------
						End If
					Next i

					'コレクションの数の減少
					PolygonNum(Index) = PolygonNum(Index) - 1

				' Poles refer to one another by StartID. Before the keys shift, DecrementStartID
				' lowers every StartID above the deleted number while the pole keys still have
				' their pre-deletion values.
				Case EnumObjectSelect.mm_Pole

					'コレクションの削除
					colPole(Index).Remove(CStr(iObjNum))

					' add 2002.05.22 -------------------------------------------------
					DecrementStartID(Index, iObjNum)
					' add end -------------------------------------------------------

					For i = iObjNum + 1 To PoleNum(Index)

						obj = colPole(Index).Item(CStr(i))
						If obj Is Nothing = False Then
							colPole(Index).Remove(CStr(i))
							colPole(Index).Add((CStr(i - 1)), obj)

							'オブジェクト番号の操作
							DecrementObjectNum(Index, obj, i, objType)
							' add 2002.04.11 -----------------------------------------
							obj = Nothing
							' --------------------------------------------
						End If
					Next i

					'コレクションの数の減少
					PoleNum(Index) = PoleNum(Index) - 1

				Case EnumObjectSelect.mm_Lead

					'コレクションの削除
					colLead(Index).Remove(CStr(iObjNum))
					For i = iObjNum + 1 To LeadNum(Index)
						obj = colLead(Index).Item(CStr(i))
						If obj Is Nothing = False Then
							colLead(Index).Remove(CStr(i))
							colLead(Index).Add((CStr(i - 1)), obj)

							'オブジェクト番号の操作
							DecrementObjectNum(Index, obj, i, objType)
							' add 2002.04.11 -----------------------------------------
							obj = Nothing
							' --------------------------------------------
						End If
					Next i

					'コレクションの数の減少
					LeadNum(Index) = LeadNum(Index) - 1

				Case EnumObjectSelect.mm_AddLine

					'コレクションの削除
					colAddLine(Index).Remove(CStr(iObjNum))
					' Add-lines are shifted like the other types but are not passed to
					' DecrementObjectNum. Group, measure and board entries that name an add-line
					' therefore keep their old numbers.
					For i = iObjNum + 1 To AddLineNum(Index)
						obj = colAddLine(Index).Item(CStr(i))
						If obj Is Nothing = False Then
							colAddLine(Index).Remove(CStr(i))
							colAddLine(Index).Add((CStr(i - 1)), obj)

							' add 2002.04.11 -----------------------------------------
							obj = Nothing
							' --------------------------------------------
						End If
					Next i

					'コレクションの数の減少
					AddLineNum(Index) = AddLineNum(Index) - 1

			End Select

			' add 2000.02.01 -------------------------------------------------------
			'コレクションのオーダー番号の操作
			DecrementZorder(Index, CInt(objClass.Zorder))
			' add 2000.02.01 -------------------------------------------------------

			' add 2000.02.01 -------------------------------------------------------
			ReArrangeSelectedObjectNum(objType, iObjNum)
			' add 2000.02.01 -------------------------------------------------------

			' add 2000.02.01 -------------------------------------------------------
			RemoveUnGroupObjectArrayMember(objType, iObjNum)
			' add 2000.02.01 -------------------------------------------------------

			' add 1999.07.12 --------------------------------------------------------------
			objClass = Nothing
			' -----------------------------------------------------------------------------

		Next SelectedNum

		' add end ------------------------------------------------------------------------

		'選択グループのオブジェクトの処理
		For SelectedNum = cPublicVar.GetUbound(m_FlagGroupSelected, 0) To 0 Step -1

			' Group flags are scanned from the top, because removing group s + 1 lowers every
			' higher group number. Going downward keeps the lower slots valid. With flags on slots
			' 0 and 2 of three groups, group 3 goes first with nothing to shift, then group 1 goes
			' and group 2 becomes 1. Scanning upward, group 3 would already have become 2 by the
			' time slot 2 was reached.
			If m_FlagGroupSelected(SelectedNum) = True Then
				'コレクションの削除
				colGroup(Index).Remove(CStr(SelectedNum + 1))
				' The count is read once for each removed group, before it is decremented, so the
				' shift covers every key above the deleted one.
				j = GroupNum(Index)
				' Each group moved down from key i to i - 1 has that number renamed in every
				' grouped object through SetGroupObjNum. This keeps each member's group reference
				' pointing at the moved group.
				For i = SelectedNum + 2 To j

					obj = colGroup(Index).Item(CStr(i))
					If obj Is Nothing = False Then
						colGroup(Index).Remove(CStr(i))
						colGroup(Index).Add((CStr(i - 1)), obj)
						' add 2002.04.11 -----------------------------------------
						obj = Nothing
						' --------------------------------------------
						SetGroupObjNum(Index, i, i - 1)
					End If
				Next i

				'コレクションの数の減少
				GroupNum(Index) = GroupNum(Index) - 1

			End If
		Next SelectedNum

		'選択計測オブジェクトの処理
		For SelectedNum = cPublicVar.GetUbound(m_FlagMeasureSelected, 0) To 0 Step -1

			' Measures are removed the same way, top slot first, with slot s standing for measure
			' s + 1. SetMeasureObjNum then renames the moved measure's number in the lines and
			' arrows that point to it.
			If m_FlagMeasureSelected(SelectedNum) = True Then
				'コレクションの削除
				colMeasure(Index).Remove(CStr(SelectedNum + 1))
				j = MeasureNum(Index)
				For i = SelectedNum + 2 To j

					obj = colMeasure(Index).Item(CStr(i))
					If obj Is Nothing = False Then
						colMeasure(Index).Remove(CStr(i))
						colMeasure(Index).Add((CStr(i - 1)), obj)
						' add 2002.04.11 -----------------------------------------
						obj = Nothing
						' --------------------------------------------
						SetMeasureObjNum(Index, i, i - 1)
					End If
				Next i

				'コレクションの数の減少
				MeasureNum(Index) = MeasureNum(Index) - 1

			End If
		Next SelectedNum

		'選択bit フラグのクリア
		SelectedObjectClass = Nothing
		'選択グループ Bit の配列の解放
		m_FlagGroupSelected = Nothing
		'選択計測 Bit の配列の解放
		m_FlagMeasureSelected = Nothing

	End Sub

	' ADD START 2002.05.22
	Private Sub DecrementStartID(ByVal Index As Integer, ByVal DeletedObjNum As Integer)

		Dim PoleObj As cPole
		Dim i As Integer

		' Runs after the deleted pole's key has been removed but before the others shift. Keys 1
		' to PoleNum still carry their pre-deletion numbers, and the deleted key reads as Nothing
		' and is skipped. Deleting pole 2 turns a StartID of 4 into 3, while StartIDs of 1 and 2
		' stay as they are.
		For i = 1 To PoleNum(Index)
			PoleObj = CType(colPole(Index).Item(CStr(i)), cPole)
			If PoleObj Is Nothing = False Then
				If PoleObj.StartID > DeletedObjNum Then
					'始点 ID 番号の変更
					PoleObj.StartID = PoleObj.StartID - 1
				End If
			End If
		Next i

	End Sub
	' ADD END 2002.05.22
	' -----------------------------------------------------------------------------------

	' add 2000.02.01 --------------------------------------------------------------------
	' Update 2002.02.08 シンボルに対応 -------------------------------------------------
	'	Purpose  : DecrementObjectNum:
	'              オブジェクト数の繰り下げ
	'
	'	Inputs   : Index - Clip/全面の図面番号
	'              objClass - オブジェクトコレクション
	'              objNum  - コレクション番号
	' -----------------------------------------------------------------------------------
	Private Sub DecrementObjectNum(ByVal Index As Integer, ByVal objClass As Object, _
								    ByVal objNum As Integer, ByVal objType As EnumObjectSelect)

		'グルーピングされている場合
		'オブジェクト数の繰り下げ
		DecrementGroupedObjectNum(Index, objClass, objNum, objType)

		'計測オブジェクトとの関連の繰り下げ
		DecrementMeasuredObjectNum(Index, objClass, objNum, objType)

		'黒板枠に含まれているオブジェクトの繰り下げ
		DecrementClipPicObjectNum(Index, objClass, objNum, objType)

	End Sub

	' add 2000.02.01 --------------------------------------------------------------------
	' Update 2002.02.08 シンボルに対応 -------------------------------------------------
	'	Purpose  : DecrementGroupedObjectNum:
	'              オブジェクト数の繰り下げ
	'
	'	Inputs   : Index - Clip/全面の図面番号
	'              objClass - オブジェクトコレクション
	'              objNum  - コレクション番号
	' -----------------------------------------------------------------------------------
	Private Sub DecrementGroupedObjectNum(ByVal Index As Integer, ByVal objClass As Object, _
								    ByVal objNum As Integer, ByVal objType As EnumObjectSelect)

		Dim i As Integer
		Dim GrClass As cGroup

		'グルーピングされている場合
		If objClass.FlagGrouped Then

			'グループコレクション内のオブジェクト数の繰り下げ
			GrClass = CType(colGroup(Index).Item(CStr(objClass.GroupObjNum)), cGroup)
			' The group is found through the object's own GroupObjNum, so only the group that
			' object belongs to is searched. If that group is missing, the update ends without
			' changes.
			If GrClass Is Nothing Then Exit Sub

			' オブジェクト数の繰り下げ
			For i = 0 To GrClass.MemberNum - 1
				' GrClass(i) is the group's default indexed member and is compared with the type,
				' so a number matches only within the same object type. The first matching member
				' is lowered and the search stops, which relies on DeleteSelectedObject passing
				' numbers in rising order.
				If GrClass(i) = objType And GrClass.MemberObjNum(i) = objNum Then
					GrClass.MemberObjNum(i) = GrClass.MemberObjNum(i) - 1
					Exit Sub
				End If
			Next i
		End If

	End Sub

	' add 2000.02.01 --------------------------------------------------------------------
	' Update 2002.02.08 シンボルに対応 -------------------------------------------------
	'	Purpose  : DecrementMeasuredObjectNum:
	'              計測されているオブジェクトの繰り下げ
	'
	'	Inputs   : Index - Clip/全面の図面番号
	'              objClass - オブジェクトコレクション
	'              objNum  - コレクション番号
	' -----------------------------------------------------------------------------------
	Private Sub DecrementMeasuredObjectNum(ByVal Index As Integer, ByVal objClass As Object, _
												ByVal objNum As Integer, ByVal objType As EnumObjectSelect)

		Dim i As Integer
		Dim msClass As cMeasure

		'列挙型の型によって処理を分ける
		If objType = EnumObjectSelect.mm_Line Then
			'計測されている場合は
			If objClass.FlagMeasured Then

				'関連する計測オブジェクトの取得
				msClass = CType(colMeasure(Index).Item(CStr(objClass.MeasureObjNum)), cMeasure)
				' Only lines and arrows are handled here. The object's MeasureObjNum is the key of
				' its measure, and the measure's LineObjNum array is 0-based with LineNum entries.
				If msClass Is Nothing Then Exit Sub

				' オブジェクト数の繰り下げ
				For i = 0 To msClass.LineNum - 1
					If msClass.LineObjNum(i) = objNum Then
						msClass.LineObjNum(i) = msClass.LineObjNum(i) - 1
						Exit Sub
					End If
				Next i
			End If
		ElseIf objType = EnumObjectSelect.mm_Arrow Then
			'矢印は
			If objClass.FlagMeasured Then

				'関連する計測オブジェクトの取得
				msClass = CType(colMeasure(Index).Item(CStr(objClass.MeasureObjNum)), cMeasure)
				' Arrows use the separate ArrowObjNum list, so a line and an arrow with the same
				' number never disturb each other's entries.
				If msClass Is Nothing Then Exit Sub

				' オブジェクト数の繰り下げ
				For i = 0 To msClass.ArrowNum - 1
					If msClass.ArrowObjNum(i) = objNum Then
						msClass.ArrowObjNum(i) = msClass.ArrowObjNum(i) - 1
						Exit Sub
					End If
				Next i
			End If
		End If

	End Sub
	' add end 2000.02.01 --------------------------------------------------------------

	Private Function GetBKBoardObject(ByVal Index As Integer) As cClipPic
		' Returns the first clip carrying a board frame. Index -1 accepts either surface and
		' checks AlbumIndex first. AlbumIndex or MamezuIndex restricts the result to that surface,
		' and any other value returns Nothing. Clips on the surface that was not requested are
		' still scanned but never returned.
		Dim i As Integer
		Dim objClass As cClipPic

		'クリップからBK枠を取り出す
		For i = 1 To ClipPicNum(AlbumIndex)
			objClass = CType(colClipPic(AlbumIndex).Item(CStr(i)), cClipPic)
			If objClass Is Nothing Then
				Continue For
			Else
				If objClass.m_cBKBoard Is Nothing = False Then
					If Index = -1 Then
						Return objClass
					ElseIf Index = AlbumIndex Then
						Return objClass
					End If
				End If
			End If
			objClass = Nothing
		Next i

		For i = 1 To ClipPicNum(MamezuIndex)
			objClass = CType(colClipPic(MamezuIndex).Item(CStr(i)), cClipPic)
			If objClass Is Nothing Then
				Continue For
			Else
				If objClass.m_cBKBoard Is Nothing = False Then
					If Index = -1 Then
						Return objClass
					ElseIf Index = MamezuIndex Then
						Return objClass
					End If
				End If
			End If
			objClass = Nothing
		Next i

		Return Nothing

	End Function

	' add 2000.02.01 --------------------------------------------------------------------
	' Update 2002.02.08 シンボルに対応 -------------------------------------------------
	'	Purpose  : DecrementClipPicObjectNum:
	'              黒板枠に含まれるオブジェクトの繰り下げ
	'
	'	Inputs   : Index - Clip/全面の図面番号
	'              objClass - オブジェクトコレクション
	'              objNum  - コレクション番号
	' -----------------------------------------------------------------------------------
	Private Sub DecrementClipPicObjectNum(ByVal Index As Integer, ByVal objClass As Object, _
												   ByVal objNum As Integer, ByVal objType As EnumObjectSelect)
		' Lowers an object's entry in the member list of the board that GetBKBoardObject finds for
		' Index, which is not necessarily a board tied to the object itself. Objects without
		' FlagBKBoard are left alone.
		Dim BKClass As cClipPic
		Dim i As Integer

		'黒板枠オブジェクトの取得
		BKClass = GetBKBoardObject(Index)
		If BKClass Is Nothing Then Exit Sub

		If BKClass.m_cBKBoard Is Nothing Then Exit Sub

		'板書きに含まれているオブジェクトの場合
		If objClass.FlagBKBoard Then
			'オブジェクトの繰り下げ
			For i = 0 To BKClass.m_cBKBoard.MemberNum - 1
				' A member matches on both MemberClass and MemberObjNum. Only the first match is
				' lowered, consistent with the rising-order calls made by DeleteSelectedObject.
				If BKClass.m_cBKBoard.MemberClass(i) = objType And BKClass.m_cBKBoard.MemberObjNum(i) = objNum Then
					BKClass.m_cBKBoard.MemberObjNum(i) = BKClass.m_cBKBoard.MemberObjNum(i) - 1
					Exit Sub
				End If
			Next i
		End If

	End Sub

	' 	Purpose  : UnGroupされていないオブジェクト配列の取得
	'
	'	Inputs   : ObjType -  オブジェクトタイプ
	'              ObjNum  - オブジェクト番号
	'              GroupedIndexArray - オブジェクトの存在する配列（グルーピング）要素番号格納配列
	'
	Private Sub GetUnGroupedObjectArray(ByVal ObjType As EnumObjectSelect, ByVal ObjNum As Integer, _
										  ByRef GroupedIndexArray() As Integer)

		Dim GrClass As cGroup
		Dim i, j As Integer
		Dim ArrayNum As Integer
		Dim ArrayCount As Integer

		ArrayNum = 1
		ArrayCount = -1
		' Scans the ungroup list from its last entry down to 0 and records every entry that has a
		' member with this type and number. The recorded indices therefore come out in falling
		' order, which RemoveUnGroupObjectArrayMember depends on when it compacts the list.
		For i = cPublicVar.GetUbound(emUnGroupObjectArray, 0) To 0 Step -1
			GrClass = emUnGroupObjectArray(i)
			If GrClass Is Nothing Then Continue For
			For j = 0 To GrClass.MemberNum - 1
				If GrClass(j) = ObjType And GrClass.MemberObjNum(j) = ObjNum Then
					ArrayCount = ArrayCount + 1
					' The ByRef array grows by one slot for each matching entry. When nothing
					' matches, the array is never dimensioned and the caller sees it as empty.
					ReDim Preserve GroupedIndexArray(ArrayCount)
					GroupedIndexArray(ArrayCount) = i
					Exit For
				End If
			Next j
		Next i

	End Sub

	' 	Purpose  : ObjType と ObjNum で指定されたオブジェクトタイプと番号をとるメンバーを
	'              UnGroup配列から削除します。
	'
	'	Inputs   : ObjType - オブジェクトタイプ
	'              ObjNum - 番号
	' -------------------------------------------------------------------------------------
	Private Sub RemoveUnGroupObjectArrayMember(ByVal ObjType As EnumObjectSelect, ByVal ObjNum As Integer)

		Dim GroupedIndexArray() As Integer
		Dim i, j, ArrayIndex, ArrayNum, MemberIndex As Integer

		GetUnGroupedObjectArray(ObjType, ObjNum, GroupedIndexArray)
		' GetUbound reporting -1 means no entry holds the object, so there is nothing to remove.
		If cPublicVar.GetUbound(GroupedIndexArray, 0) = -1 Then Exit Sub

		' Entries are handled highest index first. Dropping one entry and shifting the later ones
		' down therefore never moves an entry whose index is still waiting in GroupedIndexArray.
		For i = 0 To cPublicVar.GetUbound(GroupedIndexArray, 0)
			'対象オブジェクトのIndex
			ArrayIndex = GroupedIndexArray(i)

			'メンバー削除
			MemberIndex = emUnGroupObjectArray(ArrayIndex).RemoveMember(ObjType, ObjNum)

			' When RemoveMember returns -1, the whole entry is dropped. Otherwise the entry stays,
			' and its same-type members numbered above the deleted object are lowered by one to
			' follow the key shift.
			If MemberIndex = -1 Then
				'グループオブジェクトの削除
				'オブジェクト UnGroup配列の削除
				emUnGroupObjectArray(ArrayIndex) = Nothing

				' Compaction example: with entries 0 to 2 and entry 0 dropped, entry 1 moves to 0,
				' entry 2 moves to 1, and ReDim Preserve shrinks the list to entries 0 and 1. A
				' list whose last index is 0 cannot shrink that way, so it is set to Nothing
				' instead.
				ArrayNum = cPublicVar.GetUbound(emUnGroupObjectArray, 0)
				If ArrayNum > 0 Then
					For j = ArrayIndex To ArrayNum - 1
						emUnGroupObjectArray(j) = emUnGroupObjectArray(j + 1)
					Next j
					ReDim Preserve emUnGroupObjectArray(ArrayNum - 1)
				Else
					emUnGroupObjectArray = Nothing
				End If
			Else
				'オブジェクト数の減少
				For j = 0 To CInt(emUnGroupObjectArray(ArrayIndex).MemberNum - 1)
					If emUnGroupObjectArray(ArrayIndex)(j) = ObjType And _
						emUnGroupObjectArray(ArrayIndex).MemberObjNum(j) > ObjNum Then
						'オブジェクト数の操作
						emUnGroupObjectArray(ArrayIndex).MemberObjNum(j) = _
										emUnGroupObjectArray(ArrayIndex).MemberObjNum(j) - 1
					End If
				Next j

			End If
		Next i

	End Sub

	' add 1999.06.24 --------------------------------------------------------------------
	'	Purpose  : ReArrangeSelectedObjectNum:
	'              選択配列オブジェクト数の繰り下げ
	'
	'	Inputs   : objType - オブジェクトタイプ
	'              DeletedObjNum - オブジェクト番号
	' -----------------------------------------------------------------------------------
	Private Sub ReArrangeSelectedObjectNum(ByVal objType As EnumObjectSelect, ByVal DeletedObjNum As Integer)

		Dim i As Integer
		Dim ObjNum() As Integer
		Dim SelObjType As EnumObjectSelect
		'対象オブジェクト番号の保存
		ReDim ObjNum(cPublicVar.GetUbound(SelectedObjectClass, 1))
		For i = 0 To cPublicVar.GetUbound(SelectedObjectClass, 1)
			ObjNum(i) = SelectedObjectClass(1, i)
		Next i

		For i = 0 To cPublicVar.GetUbound(SelectedObjectClass, 1)

			SelObjType = SelectedObjectClass(0, i)

			'対象オブジェクトの中で、削除されたオブジェクトよりNoの高いものは繰り下げる
			If objType = SelObjType Then
				' Only same-type entries above the deleted number drop by one. With Rect 2 and
				' Rect 4 selected and Rect 2 just deleted, the second entry becomes 3, which is
				' the key the old Rect 4 now has. The deleted entry is equal to the deleted
				' number, not above it, so it keeps its number.
				If ObjNum(i) > DeletedObjNum Then
					SelectedObjectClass(1, i) = SelectedObjectClass(1, i) - 1
				End If
			End If

		Next i

	End Sub

	' add 2000.02.01 --------------------------------------------------------------------
	'	Purpose  : SetGroupObjNum:
	'              オブジェクト数の変更
	'
	'	Inputs   : Index - Clip/全面の図面番号
	'              OldGroupObjNum - 古いグループオブジェクト番号
	'              NewGroupObjNum - 新しいグループオブジェクト番号
	' -----------------------------------------------------------------------------------
	Private Sub SetGroupObjNum(ByVal Index As Integer, ByVal OldGroupObjNum As Integer, _
							    ByVal NewGroupObjNum As Integer)

		Dim i As Integer
		Dim obj As Object
		Dim j As Integer

		'矩形オブジェクト
		j = -1
		' Every grouped object of the fourteen types scanned here is told, through the late-bound
		' ExchangeGroupObjNum, to swap OldGroupObjNum for NewGroupObjNum. That method decides what
		' happens when an object holds neither number. Add-lines are not scanned.
		For i = 1 To RectNum(Index)
			obj = colRect(Index).Item(CStr(i))
			If obj Is Nothing = False Then

				'グループNo.の変更
				If obj.FlagGrouped Then
					obj.ExchangeGroupObjNum(OldGroupObjNum, NewGroupObjNum)
				End If
				obj = Nothing
			End If
		Next i

		'カッコ
		For i = 1 To BracketsNum(Index)
			obj = colBrackets(Index).Item(CStr(i))
			If obj Is Nothing = False Then

				'グループNo.の変更
				If obj.FlagGrouped Then
					obj.ExchangeGroupObjNum(OldGroupObjNum, NewGroupObjNum)
				End If
				obj = Nothing
			End If
		Next i

		'中かげ
		For i = 1 To CurlyBraceNum(Index)
			obj = colCurlyBrace(Index).Item(CStr(i))
			If obj Is Nothing = False Then

				'グループNo.の変更
				If obj.FlagGrouped Then
					obj.ExchangeGroupObjNum(OldGroupObjNum, NewGroupObjNum)
				End If
				obj = Nothing
			End If
		Next i

		'囲み
		For i = 1 To LeftBracketNum(Index)
			obj = colLeftBracket(Index).Item(CStr(i))      '  ADD 2002.01.30
			If obj Is Nothing = False Then

				'グループNo.の変更
				If obj.FlagGrouped Then
					obj.ExchangeGroupObjNum(OldGroupObjNum, NewGroupObjNum)
				End If
				obj = Nothing
			End If
		Next i

		'直筆書き
		For i = 1 To LineNum(Index)
			obj = colLine(Index).Item(CStr(i))
			If obj Is Nothing = False Then

				'グループNo.の変更
				If obj.FlagGrouped Then
					obj.ExchangeGroupObjNum(OldGroupObjNum, NewGroupObjNum)
				End If
				obj = Nothing
			End If
		Next i

		'矢印
		For i = 1 To ArrowNum(Index)
			obj = colArrow(Index).Item(CStr(i))
			If obj Is Nothing = False Then

				'グループNo.の変更
				If obj.FlagGrouped Then
					obj.ExchangeGroupObjNum(OldGroupObjNum, NewGroupObjNum)
				End If
				obj = Nothing
			End If
		Next i

		'精円
		For i = 1 To EllipseNum(Index)
			obj = colEllipse(Index).Item(CStr(i))
			If obj Is Nothing = False Then

				'グループNo.の変更
				If obj.FlagGrouped Then
					obj.ExchangeGroupObjNum(OldGroupObjNum, NewGroupObjNum)
				End If
				obj = Nothing
			End If
		Next i

		'縦書
		For i = 1 To TateTextBoxNum(Index)
			obj = colTateTextBox(Index).Item(CStr(i))
			If obj Is Nothing = False Then

				'グループNo.の変更
				If obj.FlagGrouped Then
					obj.ExchangeGroupObjNum(OldGroupObjNum, NewGroupObjNum)
				End If
				obj = Nothing
			End If
		Next i

		'横書
		For i = 1 To YokoTextBoxNum(Index)
			obj = colYokoTextBox(Index).Item(CStr(i))
			If obj Is Nothing = False Then

				'グループNo.の変更
				If obj.FlagGrouped Then
					obj.ExchangeGroupObjNum(OldGroupObjNum, NewGroupObjNum)
				End If
				obj = Nothing
			End If
		Next i

		'引き出し
		For i = 1 To LineBalloonNum(Index)
			obj = colLineBalloon(Index).Item(CStr(i))
			If obj Is Nothing = False Then

				'グループNo.の変更
				If obj.FlagGrouped Then
					obj.ExchangeGroupObjNum(OldGroupObjNum, NewGroupObjNum)
				End If
				obj = Nothing
			End If
		Next i

		'ClipPic
		j = -1
		For i = 1 To ClipPicNum(Index)
			obj = colClipPic(Index).Item(CStr(i))
			If obj Is Nothing = False Then

				'グループNo.の変更
				If obj.FlagGrouped Then
					obj.ExchangeGroupObjNum(OldGroupObjNum, NewGroupObjNum)
				End If
				obj = Nothing
			End If
		Next i

		'Polygon
		For i = 1 To PolygonNum(Index)
			obj = colPolygon(Index).Item(CStr(i))
			If obj Is Nothing = False Then

				'グループNo.の変更
				If obj.FlagGrouped Then
					obj.ExchangeGroupObjNum(OldGroupObjNum, NewGroupObjNum)
				End If
				obj = Nothing
			End If
		Next i

		'Pole
		For i = 1 To PoleNum(Index)
			obj = colPole(Index).Item(CStr(i))
			If obj Is Nothing = False Then

				'グループNo.の変更
				If obj.FlagGrouped Then
					obj.ExchangeGroupObjNum(OldGroupObjNum, NewGroupObjNum)
				End If
				obj = Nothing
			End If
		Next i

		'引き出し
		For i = 1 To LeadNum(Index)
			obj = colLead(Index).Item(CStr(i))
			If obj Is Nothing = False Then

				'グループNo.の変更
				If obj.FlagGrouped Then
					obj.ExchangeGroupObjNum(OldGroupObjNum, NewGroupObjNum)
				End If
				obj = Nothing
			End If
		Next i

	End Sub

	' add 2000.02.01 --------------------------------------------------------------------
	'	Purpose  : SetMeasureObjNum:
	'              オブジェクト数の変更
	'
	'	Inputs   : Index - Clip/全面の図面番号
	'              OldMeasureObjNum - 古い計測オブジェクト番号
	'              NewMeasureObjNum - 新しい計測オブジェクト番号
	' -----------------------------------------------------------------------------------
	Private Sub SetMeasureObjNum(ByVal Index As Integer, ByVal OldMeasureObjNum As Integer, _
								ByVal NewMeasureObjNum As Integer)

		Dim i As Integer
		Dim obj As cLine

		'直筆書き
		For i = 1 To LineNum(Index)
			' Lines and arrows are both read as cLine. A link is changed only when the object is
			' measured and points exactly at the old measure number.
			obj = CType(colLine(Index).Item(CStr(i)), cLine)
			If obj Is Nothing = False Then

				'計測オブジェクト番号の変更
				If obj.FlagMeasured = True Then
					If obj.MeasureObjNum = OldMeasureObjNum Then
						obj.MeasureObjNum = NewMeasureObjNum
					End If
				End If
				obj = Nothing
			End If
		Next i

		'矢印
		For i = 1 To ArrowNum(Index)
			obj = CType(colArrow(Index).Item(CStr(i)), cLine)
			If obj Is Nothing = False Then

				'計測オブジェクト番号の変更
				If obj.FlagMeasured = True Then
					If obj.MeasureObjNum = OldMeasureObjNum Then
						obj.MeasureObjNum = NewMeasureObjNum
					End If
				End If
				obj = Nothing
			End If
		Next i

	End Sub

	' add 2000.02.01 --------------------------------------------------------------------
	'	Purpose  : DecrementZorder:
	'              Zorderの操作
	'
	'	Inputs   : Index - Clip/全面の図面番号
	'              OrderNum - オーダー番号
	' -----------------------------------------------------------------------------------
	Private Sub DecrementZorder(ByVal Index As Integer, ByVal OrderNum As Integer)

		' The loops below read Zorder without checking for Nothing. If a key is missing, the
		' member access fails and On Error Resume Next steps over that statement instead of
		' stopping the scan.
		On Error Resume Next

		Dim i As Integer
		Dim obj As Object
		Dim Num As Integer

		'矩形オブジェクト
		Num = RectNum(Index)
		' Every object whose Zorder is above the deleted one moves down by one, closing the gap.
		' With Zorders 1 to 5 and 3 deleted, 4 becomes 3, 5 becomes 4, and MaxZorder at the end
		' goes from 5 to 4. Each bound Num is read before its loop, and add-lines are not scanned.
		For i = 1 To Num
			obj = colRect(Index).Item(CStr(i))  ' UPDATE 2002.01.31
			If obj.Zorder > OrderNum Then
				obj.Zorder = obj.Zorder - 1
			End If
			obj = Nothing
		Next i

		'カッコ
		Num = BracketsNum(Index)
		For i = 1 To Num
			obj = colBrackets(Index).Item(CStr(i))
			If obj.Zorder > OrderNum Then
				obj.Zorder = obj.Zorder - 1
			End If
			obj = Nothing
		Next i

		'中かげ
		Num = CurlyBraceNum(Index)
		For i = 1 To Num
			obj = colCurlyBrace(Index).Item(CStr(i))  '  UPDATE 2002.01.31
			If obj.Zorder > OrderNum Then
				obj.Zorder = obj.Zorder - 1
			End If
			obj = Nothing
		Next i

		'囲み
		Num = LeftBracketNum(Index)
		For i = 1 To Num
			obj = colLeftBracket(Index).Item(CStr(i))      '  ADD 2002.01.30
			If obj.Zorder > OrderNum Then
				obj.Zorder = obj.Zorder - 1
			End If
			obj = Nothing
		Next i

		'直筆書き
		Num = LineNum(Index)
		For i = 1 To Num
			obj = colLine(Index).Item(CStr(i))
			If obj.Zorder > OrderNum Then
				obj.Zorder = obj.Zorder - 1
			End If
			obj = Nothing
		Next i

		'矢印
		Num = ArrowNum(Index)
		For i = 1 To Num
			obj = colArrow(Index).Item(CStr(i))
			If obj.Zorder > OrderNum Then
				obj.Zorder = obj.Zorder - 1
			End If
			obj = Nothing
		Next i

		'精円
		Num = EllipseNum(Index)
		For i = 1 To Num
			obj = colEllipse(Index).Item(CStr(i))
			If obj.Zorder > OrderNum Then
				obj.Zorder = obj.Zorder - 1
			End If
			obj = Nothing
		Next i

		'縦書
		Num = TateTextBoxNum(Index)
		For i = 1 To Num
			obj = colTateTextBox(Index).Item(CStr(i))
			If obj.Zorder > OrderNum Then
				obj.Zorder = obj.Zorder - 1
			End If
			obj = Nothing
		Next i

		'横書
		Num = YokoTextBoxNum(Index)
		For i = 1 To Num
			obj = colYokoTextBox(Index).Item(CStr(i))
			If obj.Zorder > OrderNum Then
				obj.Zorder = obj.Zorder - 1
			End If
			obj = Nothing
		Next i

		'引き出し
		Num = LineBalloonNum(Index)
		For i = 1 To Num
			obj = colLineBalloon(Index).Item(CStr(i))
			If obj.Zorder > OrderNum Then
				obj.Zorder = obj.Zorder - 1
			End If
			obj = Nothing
		Next i

		'クリップ Pic
		Num = ClipPicNum(Index)
		For i = 1 To Num
			obj = colClipPic(Index).Item(CStr(i))
			If obj.Zorder > OrderNum Then
				obj.Zorder = obj.Zorder - 1
			End If
			obj = Nothing
		Next i

		'Polygon
		Num = PolygonNum(Index)
		For i = 1 To Num
			obj = colPolygon(Index).Item(CStr(i))
			If obj.Zorder > OrderNum Then
				obj.Zorder = obj.Zorder - 1
			End If
			obj = Nothing
		Next i

		'Pole
		Num = PoleNum(Index)
		For i = 1 To Num
			obj = colPole(Index).Item(CStr(i))
			If obj.Zorder > OrderNum Then
				obj.Zorder = obj.Zorder - 1
			End If
			obj = Nothing
		Next i

		'引き出し
		Num = LeadNum(Index)
		For i = 1 To Num
			obj = colLead(Index).Item(CStr(i))
			If obj.Zorder > OrderNum Then
				obj.Zorder = obj.Zorder - 1
			End If
			obj = Nothing
		Next i

		'Zorder の最大値を１つ減らす
		MaxZorder(Index) = MaxZorder(Index) - 1

	End Sub

	' add 1999.06.24 --------------------------------------------------------------------
	' Update 2002.02.08 シンボルに対応
	'	Purpose  : SelectAllBKMemberAutoShape:
	'              黒板枠に含まれる全てのオブジェクトをセレクト
	'
	'	Inputs   : objClass - BKboard をもつオブジェクト
	' -----------------------------------------------------------------------------------
	Private Sub SelectAllBKMemberAutoShape(ByVal objClass As cClipPic)
		Dim i, index, j As Integer
		Dim obj As Object

		' add 2002.01.31 -----------------------------------------
		Dim k As Integer
		' --------------------------------------------------------

		j = cPublicVar.GetUbound(SelectedObjectClass, 1)

		' The member lookups use the clip's own Index property rather than a surface passed by the
		' caller. The same value is passed on to the group and measure expansion.
		index = objClass.Index

		With objClass.m_cBKBoard

			' j starts at the last existing column, so members are appended after the entry the
			' caller already placed. Members whose object no longer exists are skipped and leave
			' no column.
			For i = 0 To CInt(.MemberNum - 1)

				obj = GetObjectClass(index, .MemberClass(i), .MemberObjNum(i))
				If obj Is Nothing Then Continue For

				' ReDim Preserve can change only the last dimension. This is why entries are
				' columns, with the two rows fixed as type and number.
				ReDim Preserve SelectedObjectClass(1, j + 1)
				SelectedObjectClass(0, j + 1) = .MemberClass(i)
				SelectedObjectClass(1, j + 1) = .MemberObjNum(i)
				j = j + 1
				obj = Nothing

			Next i
		End With

		'選択グループオブジェクトの制御
		SetFlagGroup_MeasureSelected(index)

	End Sub

	' add 1999.06.24 --------------------------------------------------------------------
	'	Purpose  : GetObjectClass:
	'              オブジェクトクラスの返還
	'
	'	Inputs   : Index - Clip/全面の図面番号
	'              objType - オブジェクトタイプ
	'              objNum  - オブジェクト番号
	' -----------------------------------------------------------------------------------
	Private Function GetObjectClass(ByVal Index As Integer, ByVal objType As EnumObjectSelect, _
									 ByVal objNum As Integer) As Object

		GetObjectClass = Nothing

		' Numbers are 1-based keys, so zero or a negative number yields Nothing. A type without a
		' case, or an absent key, also yields Nothing.
		If objNum <= 0 Then Exit Function

		Select Case objType

			Case EnumObjectSelect.mm_YokoTextBox
				GetObjectClass = colYokoTextBox(Index).Item(CStr(objNum))

			Case EnumObjectSelect.mm_TateTextBox
				GetObjectClass = colTateTextBox(Index).Item(CStr(objNum))

			Case EnumObjectSelect.mm_Arrow
				GetObjectClass = colArrow(Index).Item(CStr(objNum))

			Case EnumObjectSelect.mm_Ellipse
				GetObjectClass = colEllipse(Index).Item(CStr(objNum))

			Case EnumObjectSelect.mm_Rect
				GetObjectClass = colRect(Index).Item(CStr(objNum))

			Case EnumObjectSelect.mm_Line
				GetObjectClass = colLine(Index).Item(CStr(objNum))

			Case EnumObjectSelect.mm_Brackets
				GetObjectClass = colBrackets(Index).Item(CStr(objNum))

			Case EnumObjectSelect.mm_CurlyBrace
				GetObjectClass = colCurlyBrace(Index).Item(CStr(objNum))

			Case EnumObjectSelect.mm_LeftBracket   'カッコ ADD 2002.01.30
				GetObjectClass = colLeftBracket(Index).Item(CStr(objNum))

			Case EnumObjectSelect.mm_ClipPic
				GetObjectClass = colClipPic(Index).Item(CStr(objNum))

			Case EnumObjectSelect.mm_LineBalloon
				GetObjectClass = colLineBalloon(Index).Item(CStr(objNum))

			Case EnumObjectSelect.mm_Polygon
				GetObjectClass = colPolygon(Index).Item(CStr(objNum))

			Case EnumObjectSelect.mm_Pole
				GetObjectClass = colPole(Index).Item(CStr(objNum))

			Case EnumObjectSelect.mm_Lead
				GetObjectClass = colLead(Index).Item(CStr(objNum))

			Case EnumObjectSelect.mm_AddLine
				GetObjectClass = colAddLine(Index).Item(CStr(objNum))

		End Select

	End Function

	' add 1999.06.24 --------------------------------------------------------------------
	'	Purpose  : SetFlagGroup_MeasureSelected:
	'              オブジェクトクラスのグループフラグ、計測フラグのオン
	'
	'	Inputs   : Index - インデックス
	' -----------------------------------------------------------------------------------
	Private Sub SetFlagGroup_MeasureSelected(ByVal Index)

		' Group expansion runs first and appends the remaining members of each touched group to
		' the selection, so the measure check that follows sees the widened selection. Index
		' arrives untyped and is converted with CInt.
		SetFlagGroupSelected(CInt(Index))
		SetFlagMeasureSelected(CInt(Index))

	End Sub


	' 	Purpose  : 計測選択の制御
	'
	'	Inputs   : Index - インデックス
	' Update 2002.07.04 ----------------------------------------------------------------
	Private Sub SetFlagMeasureSelected(ByVal Index As Integer)
		Dim FlagMeasureChecked() As Boolean
		Dim i, j, ObjNum As Integer
		Dim MeasureIndex As Integer
		Dim MeasureClass As cMeasure
		Dim obj As Object
		Dim iCount As Integer

		' FlagMeasureChecked has slots 0 to MeasureNum, so a 1-based measure number indexes it
		' directly and slot 0 goes unused. It only keeps the same measure from being judged twice
		' in one call.
		If MeasureNum(Index) >= 0 Then
			ReDim FlagMeasureChecked(MeasureNum(Index))
		End If

		For i = 0 To cPublicVar.GetUbound(FlagMeasureChecked, 0)
			FlagMeasureChecked(i) = False
		Next i

		' Only line and arrow columns can link to a measure; every other column is passed over.
		For i = 0 To cPublicVar.GetUbound(SelectedObjectClass, 1)
			'全ての線、矢印に関してチェック
			If SelectedObjectClass(0, i) = EnumObjectSelect.mm_Line Or SelectedObjectClass(0, i) = EnumObjectSelect.mm_Arrow Then
				'選択クラス
				obj = GetSelectedObjectClass(Index, i)
				If obj Is Nothing = False Then
					'計測されている場合
					If obj.FlagMeasured Then
						MeasureIndex = obj.MeasureObjNum

						' m_FlagMeasureSelected is 0-based, with slot M - 1 standing for measure
						' M. It grows with ReDim Preserve, so flags set by earlier calls survive.
						If MeasureIndex - 1 > cPublicVar.GetUbound(m_FlagMeasureSelected, 0) Then
							ReDim Preserve m_FlagMeasureSelected(MeasureIndex - 1)
						End If

						If FlagMeasureChecked(MeasureIndex) = False Then
							MeasureClass = CType(colMeasure(Index).Item(CStr(MeasureIndex)), cMeasure)
							If MeasureClass Is Nothing Then Continue For
							'計測に含まれる線と矢印が全て選択されているのかどうか
							If IsAllMeasureMemberGrouped(Index, MeasureClass) = True Then
								' A measure is flagged only when every arrow and line it lists
								' exists on this surface and has FlagGrouped set. A measure with
								' no lines or arrows counts as fully grouped.
								m_FlagMeasureSelected(MeasureIndex - 1) = True
							Else
								m_FlagMeasureSelected(MeasureIndex - 1) = False
							End If
							FlagMeasureChecked(MeasureIndex) = True
						End If
					End If
					obj = Nothing
				End If
			End If

		Next i

		' Counts flagged measures across the whole flag array, remembering the last one found.
		' Exactly one makes that measure SelectedMeasureClass and sets TargetMeasureClass. Zero or
		' several clear SelectedMeasureClass and leave TargetMeasureClass untouched.
		iCount = 0
		For j = 0 To cPublicVar.GetUbound(m_FlagMeasureSelected, 0)
			If m_FlagMeasureSelected(j) = True Then
				iCount = iCount + 1
				MeasureIndex = j + 1
			End If
		Next j

		'選択配列オブジェクトが１つである場合は 
		If iCount = 1 Then
			SelectedMeasureClass = CType(colMeasure(Index).Item(CStr(MeasureIndex)), cMeasure)
			TargetMeasureClass = EnumTargetMeasureClass.MM_SelectedMeasureClass
		Else
			SelectedMeasureClass = Nothing
		End If

	End Sub


	' 	Purpose  : GetSelectedObjectClass:
	'              選択されたオブジェクトのクラスを返します
	'
	'	Inputs   : Index  -インデックス
	'              SelectedNum - 選択クラス配列の添字
	' -----------------------------------------------------------------------------------
	Private Function GetSelectedObjectClass(ByVal Index As Integer, _
											 ByVal SelectedNum As Integer) As Object

		' SelectedNum is a column of SelectedObjectClass, not an object number. A type without a case
		' here, mm_NonObject included, yields Nothing. DeleteSelectedObject skips such columns, so
		' a type missing here is never deleted.
		Dim objType As EnumObjectSelect
		Dim obj As Object
		Dim ObjNum As Integer

		GetSelectedObjectClass = Nothing
		obj = Nothing

		' Row 1 supplies the object number and row 0 the type, and the type decides which table
		' the number is looked up in.
		ObjNum = SelectedObjectClass(1, SelectedNum)

		If SelectedNum > cPublicVar.GetUbound(SelectedObjectClass, 1) Then
			SelectedNum = cPublicVar.GetUbound(SelectedObjectClass, 1)
		End If

		objType = SelectedObjectClass(0, SelectedNum)

		' add -------------------------------------------------------
		' Select case の追加はオブジェクトを追加した場合以下に追加する
		' -----------------------------------------------------------

		Select Case objType

			Case EnumObjectSelect.mm_YokoTextBox

				obj = colYokoTextBox(Index).Item(CStr(ObjNum))

			Case EnumObjectSelect.mm_TateTextBox

				obj = colTateTextBox(Index).Item(CStr(ObjNum))

			Case EnumObjectSelect.mm_Arrow

				obj = colArrow(Index).Item(CStr(ObjNum))

			Case EnumObjectSelect.mm_Ellipse

				obj = colEllipse(Index).Item(CStr(ObjNum))

			Case EnumObjectSelect.mm_Rect

				obj = colRect(Index).Item(CStr(ObjNum))

			Case EnumObjectSelect.mm_Line

				obj = colLine(Index).Item(CStr(ObjNum))

			Case EnumObjectSelect.mm_Brackets

				obj = colBrackets(Index).Item(CStr(ObjNum))

			Case EnumObjectSelect.mm_CurlyBrace

				obj = colCurlyBrace(Index).Item(CStr(ObjNum))

			Case EnumObjectSelect.mm_LeftBracket    'カッコ ADD 2002.01.30

				obj = colLeftBracket(Index).Item(CStr(ObjNum))

			Case EnumObjectSelect.mm_ClipPic

				obj = colClipPic(Index).Item(CStr(ObjNum))

			Case EnumObjectSelect.mm_LineBalloon

				obj = colLineBalloon(Index).Item(CStr(ObjNum))

			Case EnumObjectSelect.mm_Polygon

				obj = colPolygon(Index).Item(CStr(ObjNum))

			Case EnumObjectSelect.mm_Pole

				obj = colPole(Index).Item(CStr(ObjNum))

			Case EnumObjectSelect.mm_Lead

				obj = colLead(Index).Item(CStr(ObjNum))

			Case EnumObjectSelect.mm_AddLine

				obj = colAddLine(Index).Item(CStr(ObjNum))

		End Select

		GetSelectedObjectClass = obj

	End Function


	''' <summary>
	''' Returns False at the first listed arrow or line that is missing from its collection or not
	''' grouped, checking arrows before lines. The member arrays are 0-based, hence the i - 1.
	''' </summary>
	Private Function IsAllMeasureMemberGrouped(ByVal Index As Integer, ByVal MeasureObject As cMeasure) As Boolean
		Dim i As Integer
		Dim LineArrowClass As cLine

		'矢印
		For i = 1 To MeasureObject.ArrowNum
			LineArrowClass = colArrow(Index).Item(CStr(MeasureObject.ArrowObjNum(i - 1)))
			If LineArrowClass Is Nothing Then
				Return False
			End If
			If LineArrowClass.FlagGrouped = False Then
				Return False
			End If
		Next i

		'線
		For i = 1 To MeasureObject.LineNum
			LineArrowClass = colLine(Index).Item(CStr(MeasureObject.LineObjNum(i - 1)))
			If LineArrowClass Is Nothing Then
				Return False
			End If
			If LineArrowClass.FlagGrouped = False Then
				Return False
			End If
		Next i

		Return True

	End Function

	' 	Purpose  : グループ選択の制御
	'
	'	Inputs   : Index - インデックス
	Public Sub SetFlagGroupSelected(ByVal Index As Integer)
		Dim i As Integer
		Dim obj As Object
		Dim GrClass As cGroup
		Dim grObjNum As Integer

		' The For bound is taken once, so columns appended by SelectGroupAllMember during this
		' loop are not examined in this pass.
		For i = 0 To cPublicVar.GetUbound(SelectedObjectClass, 1)

			obj = GetSelectedObjectClass(Index, i)
			If obj Is Nothing = False Then
				If obj.FlagGrouped Then

					'グループ番号の取り出し
					grObjNum = obj.GroupObjNum

					' Flag slot grObjNum - 1 stands for group grObjNum. The array grows with ReDim
					' Preserve, and new slots start as False.
					If grObjNum - 1 > cPublicVar.GetUbound(m_FlagGroupSelected, 0) Then
						ReDim Preserve m_FlagGroupSelected(grObjNum - 1)
					End If

					' A group is expanded only the first time one of its members is met, so later
					' columns from the same group do not trigger another expansion.
					If m_FlagGroupSelected(grObjNum - 1) = False Then
						m_FlagGroupSelected(grObjNum - 1) = True

						'クラスの取り出し
						GrClass = CType(colGroup(Index).Item(CStr(grObjNum)), cGroup)
						If GrClass Is Nothing = False Then
							'グループの全てのオブジェクトの選択
							SelectGroupAllMember(GrClass)
						End If

					End If
				End If
			End If
		Next i

	End Sub

	' add 1999.06.24 --------------------------------------------------------------------
	'	Purpose  : SelectGroupAllMember:
	'              メンバー全てをセレクト配列に設定
	'
	'	Inputs   : objClass - グループコレクション
	' -----------------------------------------------------------------------------------
	Private Sub SelectGroupAllMember(ByVal objClass As cGroup)
		Dim i, j As Integer
		Dim objType As EnumObjectSelect
		Dim ObjNum As Integer

		For i = 0 To objClass.MemberNum - 1

			'メンバーのオブジェクトタイプとオブジェクト番号の取り出し
			objType = objClass(i)
			ObjNum = objClass.MemberObjNum(i)

			'既に選択されているか
			If SelectedObjectClassIncludeThisAutoShape(objType, ObjNum) = True Then Continue For

			' Members already present are skipped through SelectedObjectClassIncludeThisAutoShape,
			' so a group whose members are all selected adds nothing. Each missing member becomes
			' a new last column.
			j = cPublicVar.GetUbound(SelectedObjectClass, 1)
			j = j + 1
			ReDim Preserve SelectedObjectClass(1, j)
			SelectedObjectClass(0, j) = objType
			SelectedObjectClass(1, j) = ObjNum

		Next i

	End Sub

	' add 1999.06.18 --------------------------------------------------------------------
	'	Purpose  : SelectedObjectClassIncludeThisAutoShape:
	'              指定されているオブジェクトは選択オブジェクトに既に含まれているか
	'
	'	Inputs   : ObjType -  オブジェクトタイプ
	'              ObjNum - オブジェクト番号
	' -----------------------------------------------------------------------------------
	Private Function SelectedObjectClassIncludeThisAutoShape(ByVal ObjType As EnumObjectSelect, ByVal ObjNum As Integer) As Boolean
		Dim i As Integer

		' Linear scan over all columns, matching both type and number; an empty selection returns
		' False.
		For i = 0 To cPublicVar.GetUbound(SelectedObjectClass, 1)
			If SelectedObjectClass(0, i) = ObjType And SelectedObjectClass(1, i) = ObjNum Then
				Return True
			End If
		Next i

		Return False

	End Function

	' add 1999.06.24 --------------------------------------------------------------------
	'	Purpose  : SetFlagBKBoardSelected:
	'              黒板枠内に含まれるオブジェクトを選択中にする
	'
	'	Inputs   : objClass - BKBoard クラス
	' -----------------------------------------------------------------------------------
	Private Sub SetFlagBKBoardSelected(ByVal objClass As cClipPic)
		Dim i, j As Integer

		' Appends every board member as a new column, without the existence check used by
		' SelectAllBKMemberAutoShape and without looking for duplicates. A clip without a board
		' adds nothing.
		If objClass Is Nothing Then Exit Sub

		With objClass.m_cBKBoard
			If objClass.m_cBKBoard Is Nothing = False Then

				'板書きに含まれていれば、それを選択
				For i = 0 To CInt(.MemberNum - 1)
					j = cPublicVar.GetUbound(SelectedObjectClass, 1)
					ReDim Preserve SelectedObjectClass(1, j + 1)
					' update 1999.06.29
					SelectedObjectClass(0, j + 1) = .MemberClass(i)
					SelectedObjectClass(1, j + 1) = .MemberObjNum(i)

				Next i

			End If
		End With

	End Sub

	' add 1999.06.24 --------------------------------------------------------------------
	'	Purpose  : RegObjectFromAlbum:
	'              アルバムからのオブジェクトの登録
	'
	'	Inputs   : Index - Clip/全面の図面番号
	'              PicNum - アルバムの図面番号
	' -----------------------------------------------------------------------------------
	Private Sub RegObjectFromAlbum(ByVal Index As Integer, ByVal PicNum As Integer)

		Dim TempObjectNum As Integer
		Dim tempobjClass As Object
		Dim objClass As Object
		Dim i As Integer
		Dim TempMaxZorder As Integer

		' GroupedObject 配列の解放
		FreeCollection(Index)

		' Zorder の最大値の初期化
		TempMaxZorder = 0

		' For each type, the album count is copied into the working count. Each album entry at key
		' (PicNum - 1) * 1000 + i is then cloned into a new object by the matching copy routine
		' and stored under key i. Changes made to the working objects reach the album only through
		' RegObjectToAlbum.
		TempObjectNum = cAlbumObjectArray.YokoTextBoxArray(Index, PicNum)
		YokoTextBoxNum(Index) = TempObjectNum
		For i = 1 To TempObjectNum
			tempobjClass = cAlbumObjectDraw.m_colYokoTextBox(Index).Item(CStr((PicNum - 1) * 1000 + i))    'UPDATE 2002.04.23 シンボルに対応
			If tempobjClass Is Nothing = False Then

				objClass = New cTextBox
				cAlbumObjectArray.cTextBoxCopy(CType(tempobjClass, cTextBox), CType(objClass, cTextBox))
				colYokoTextBox(Index).Add(CStr(i), objClass)

				' Zorder の最大値
				If objClass.Zorder > TempMaxZorder Then
					' TempMaxZorder collects the largest Zorder over every loaded type except
					' groups, measures and add-lines, and becomes MaxZorder(Index) at the end.
					' With no objects it stays 0.
					TempMaxZorder = objClass.Zorder
				End If

				objClass = Nothing
				tempobjClass = Nothing
			Else
				' A missing album entry lowers the count, but the key stays i. With a count of 3
				' and entry 2 absent, the collection holds keys 1 and 3 with a count of 2.
				YokoTextBoxNum(Index) = YokoTextBoxNum(Index) - 1
			End If
		Next i

		TempObjectNum = cAlbumObjectArray.LineBalloonArray(Index, PicNum)
		LineBalloonNum(Index) = TempObjectNum
		For i = 1 To TempObjectNum
			tempobjClass = cAlbumObjectDraw.m_colLineBalloon(Index).Item(CStr((PicNum - 1) * 1000 + i))    'UPDATE 2002.04.23 シンボルに対応
			If tempobjClass Is Nothing = False Then

				objClass = New cLineBalloon
				cAlbumObjectArray.cLineBalloonCopy(CType(tempobjClass, cLineBalloon), CType(objClass, cLineBalloon))
				colLineBalloon(Index).Add(CStr(i), objClass)
				' Zorder の最大値
				If objClass.Zorder > TempMaxZorder Then
					TempMaxZorder = objClass.Zorder
				End If

				objClass = Nothing
				tempobjClass = Nothing
			Else
				LineBalloonNum(Index) = LineBalloonNum(Index) - 1
			End If
		Next i

		TempObjectNum = cAlbumObjectArray.TateTextBoxArray(Index, PicNum)
		TateTextBoxNum(Index) = TempObjectNum
		For i = 1 To TempObjectNum
			tempobjClass = cAlbumObjectDraw.m_colTateTextBox(Index).Item(CStr((PicNum - 1) * 1000 + i))    'UPDATE 2002.04.23 シンボルに対応
			If tempobjClass Is Nothing = False Then

				objClass = New cTextBox
				cAlbumObjectArray.cTextBoxCopy(CType(tempobjClass, cTextBox), CType(objClass, cTextBox))
				colTateTextBox(Index).Add(CStr(i), objClass)
				' Zorder の最大値
				If objClass.Zorder > TempMaxZorder Then
					TempMaxZorder = objClass.Zorder
				End If

				objClass = Nothing
				tempobjClass = Nothing
			Else
				TateTextBoxNum(Index) = TateTextBoxNum(Index) - 1
			End If
		Next i

		TempObjectNum = cAlbumObjectArray.ArrowArray(Index, PicNum)
		ArrowNum(Index) = TempObjectNum
		For i = 1 To TempObjectNum
			tempobjClass = cAlbumObjectDraw.m_colArrow(Index).Item(CStr((PicNum - 1) * 1000 + i))    'UPDATE 2002.04.23 シンボルに対応
			If tempobjClass Is Nothing = False Then

				' Arrows are stored as cLine objects, the same class as lines, which is what
				' SetMeasureObjNum and IsAllMeasureMemberGrouped cast them to.
				objClass = New cLine
				cAlbumObjectArray.cLineCopy(CType(tempobjClass, cLine), CType(objClass, cLine))
				colArrow(Index).Add(CStr(i), objClass)
				' Zorder の最大値
				If objClass.Zorder > TempMaxZorder Then
					TempMaxZorder = objClass.Zorder
				End If

				objClass = Nothing
				tempobjClass = Nothing
			Else
				ArrowNum(Index) = ArrowNum(Index) - 1
			End If
		Next i

		TempObjectNum = cAlbumObjectArray.EllipseArray(Index, PicNum)
		EllipseNum(Index) = TempObjectNum
		For i = 1 To TempObjectNum
			tempobjClass = cAlbumObjectDraw.m_colEllipse(Index).Item(CStr((PicNum - 1) * 1000 + i))    'UPDATE 2002.04.23 シンボルに対応
			If tempobjClass Is Nothing = False Then
				objClass = New cEllipse
				cAlbumObjectArray.cEllipseCopy(CType(tempobjClass, cEllipse), CType(objClass, cEllipse))
				colEllipse(Index).Add(CStr(i), objClass)
				' Zorder の最大値
				If objClass.Zorder > TempMaxZorder Then
					TempMaxZorder = objClass.Zorder
				End If

				objClass = Nothing
				tempobjClass = Nothing
			Else
				EllipseNum(Index) = EllipseNum(Index) - 1
			End If
		Next i

		'Pole, Rect, SquareFlame, Lead,, Seme, Ball
		TempObjectNum = cAlbumObjectArray.RectArray(Index, PicNum)
		RectNum(Index) = TempObjectNum
		For i = 1 To TempObjectNum
			tempobjClass = cAlbumObjectDraw.m_colRect(Index).Item(CStr((PicNum - 1) * 1000 + i))    'UPDATE 2002.04.23 シンボルに対応
			If tempobjClass Is Nothing = False Then
				objClass = New cRect
				cAlbumObjectArray.cRectCopy(CType(tempobjClass, cRect), CType(objClass, cRect))
				colRect(Index).Add(CStr(i), objClass)

				' Zorder の最大値
				If objClass.Zorder > TempMaxZorder Then
					TempMaxZorder = objClass.Zorder
				End If
				objClass = Nothing
				tempobjClass = Nothing
			Else
				RectNum(Index) = RectNum(Index) - 1
			End If
		Next i

		'Line
		TempObjectNum = cAlbumObjectArray.LineArray(Index, PicNum)
		LineNum(Index) = TempObjectNum
		For i = 1 To TempObjectNum
			tempobjClass = cAlbumObjectDraw.m_colLine(Index).Item(CStr((PicNum - 1) * 1000 + i))    'UPDATE 2002.04.23 シンボルに対応
			If tempobjClass Is Nothing = False Then

				objClass = New cLine
				cAlbumObjectArray.cLineCopy(CType(tempobjClass, cLine), CType(objClass, cLine))
				colLine(Index).Add(CStr(i), objClass)

				' Zorder の最大値
				If objClass.Zorder > TempMaxZorder Then
					TempMaxZorder = objClass.Zorder
				End If
				objClass = Nothing
				tempobjClass = Nothing
			Else
				LineNum(Index) = LineNum(Index) - 1
			End If
		Next i

		TempObjectNum = cAlbumObjectArray.BracketsArray(Index, PicNum)
		BracketsNum(Index) = TempObjectNum
		For i = 1 To TempObjectNum
			tempobjClass = cAlbumObjectDraw.m_colBrackets(Index).Item(CStr((PicNum - 1) * 1000 + i))    'UPDATE 2002.04.23 シンボルに対応
			If tempobjClass Is Nothing = False Then

				' Brackets, curly braces and left brackets are all cRect objects, copied through
				' cRectCopy like rectangles.
				objClass = New cRect
				cAlbumObjectArray.cRectCopy(CType(tempobjClass, cRect), CType(objClass, cRect))
				colBrackets(Index).Add(CStr(i), objClass)

				' Zorder の最大値
				If objClass.Zorder > TempMaxZorder Then
					TempMaxZorder = objClass.Zorder
				End If
				objClass = Nothing
				tempobjClass = Nothing
			Else
				BracketsNum(Index) = BracketsNum(Index) - 1
			End If
		Next i

		TempObjectNum = cAlbumObjectArray.CurlyBraceArray(Index, PicNum)
		CurlyBraceNum(Index) = TempObjectNum
		For i = 1 To TempObjectNum
			tempobjClass = cAlbumObjectDraw.m_colCurlyBrace(Index).Item(CStr((PicNum - 1) * 1000 + i))
			If tempobjClass Is Nothing = False Then

				objClass = New cRect
				cAlbumObjectArray.cRectCopy(CType(tempobjClass, cRect), CType(objClass, cRect))
				colCurlyBrace(Index).Add(CStr(i), objClass)

				' Zorder の最大値
				If objClass.Zorder > TempMaxZorder Then
					TempMaxZorder = objClass.Zorder
				End If
				objClass = Nothing
				tempobjClass = Nothing
			Else
				CurlyBraceNum(Index) = CurlyBraceNum(Index) - 1
			End If
		Next i

		' ADD START 2002.01.31 -------------------------- カッコ
		TempObjectNum = cAlbumObjectArray.LeftBracketArray(Index, PicNum)
		LeftBracketNum(Index) = TempObjectNum
		For i = 1 To TempObjectNum
			tempobjClass = cAlbumObjectDraw.m_colLeftBracket(Index).Item(CStr((PicNum - 1) * 1000 + i))      ' UPDATE 2002.02.04
			If tempobjClass Is Nothing = False Then

				objClass = New cRect
				cAlbumObjectArray.cRectCopy(CType(tempobjClass, cRect), CType(objClass, cRect))
				colLeftBracket(Index).Add(CStr(i), objClass)

				' Zorder の最大値
				If objClass.Zorder > TempMaxZorder Then
					TempMaxZorder = objClass.Zorder
				End If

				objClass = Nothing
				tempobjClass = Nothing
			Else
				LeftBracketNum(Index) = LeftBracketNum(Index) - 1
			End If
		Next i
		' ADD END 2002.01.31 ---------------------------- カッコ（左）

		'Polygon
		TempObjectNum = cAlbumObjectArray.PolygonArray(Index, PicNum)
		PolygonNum(Index) = TempObjectNum
		For i = 1 To TempObjectNum
			tempobjClass = cAlbumObjectDraw.m_colPolygon(Index).Item(CStr((PicNum - 1) * 1000 + i))    'UPDATE 2002.04.23 シンボルに対応
			If tempobjClass Is Nothing = False Then

				objClass = New cPolygon
				cAlbumObjectArray.cPolygonCopy(CType(tempobjClass, cPolygon), CType(objClass, cPolygon))
				colPolygon(Index).Add(CStr(i), objClass)

				' Zorder の最大値
				If objClass.Zorder > TempMaxZorder Then
					TempMaxZorder = objClass.Zorder
				End If
				objClass = Nothing
				tempobjClass = Nothing
			Else
				PolygonNum(Index) = PolygonNum(Index) - 1
			End If
		Next i

		'Pole
		TempObjectNum = cAlbumObjectArray.PoleArray(Index, PicNum)
		PoleNum(Index) = TempObjectNum
		For i = 1 To TempObjectNum
			tempobjClass = cAlbumObjectDraw.m_colPole(Index).Item(CStr((PicNum - 1) * 1000 + i))
			If tempobjClass Is Nothing = False Then

				objClass = New cPole
				cAlbumObjectArray.cPoleCopy(CType(tempobjClass, cPole), CType(objClass, cPole))
				colPole(Index).Add(CStr(i), objClass)

				' Zorder の最大値
				If objClass.Zorder > TempMaxZorder Then
					TempMaxZorder = objClass.Zorder
				End If
				objClass = Nothing
				tempobjClass = Nothing
			Else
				PoleNum(Index) = PoleNum(Index) - 1
			End If
		Next i

		' Group Object 
		TempObjectNum = cAlbumObjectArray.GroupArray(Index, PicNum)
		GroupNum(Index) = TempObjectNum
		For i = 1 To TempObjectNum
			tempobjClass = cAlbumObjectDraw.m_colGroup(Index).Item(CStr((PicNum - 1) * 1000 + i))    'UPDATE 2002.04.23 シンボルに対応
			If tempobjClass Is Nothing = False Then
				' Groups and measures carry no Zorder, so they do not feed TempMaxZorder.
				objClass = New cGroup
				cAlbumObjectArray.cGroupCopy(CType(tempobjClass, cGroup), CType(objClass, cGroup))
				colGroup(Index).Add(CStr(i), objClass)
				objClass = Nothing
				tempobjClass = Nothing
			Else
				GroupNum(Index) = GroupNum(Index) - 1
			End If
		Next i

		' Measure Object
		TempObjectNum = cAlbumObjectArray.MeasureArray(Index, PicNum)
		MeasureNum(Index) = TempObjectNum
		For i = 1 To TempObjectNum
			tempobjClass = cAlbumObjectDraw.m_colMeasure(Index).Item(CStr((PicNum - 1) * 1000 + i))    'UPDATE 2002.04.23 シンボルに対応
			If tempobjClass Is Nothing = False Then
				objClass = New cMeasure
				cAlbumObjectArray.cMeasureCopy(CType(tempobjClass, cMeasure), CType(objClass, cMeasure))
				colMeasure(Index).Add(CStr(i), objClass)
				objClass = Nothing
				tempobjClass = Nothing
			Else
				MeasureNum(Index) = MeasureNum(Index) - 1
			End If
		Next i

		'Lead
		TempObjectNum = cAlbumObjectArray.LeadArray(Index, PicNum)
		LeadNum(Index) = TempObjectNum
		For i = 1 To TempObjectNum
			tempobjClass = cAlbumObjectDraw.m_colLead(Index).Item(CStr((PicNum - 1) * 1000 + i))    'UPDATE 2002.04.23 シンボルに対応
			If tempobjClass Is Nothing = False Then

				objClass = New cLead
				cAlbumObjectArray.cLeadCopy(CType(tempobjClass, cLead), CType(objClass, cLead))
				colLead(Index).Add(CStr(i), objClass)
				' Zorder の最大値
				If objClass.Zorder > TempMaxZorder Then
					TempMaxZorder = objClass.Zorder
				End If
				objClass = Nothing
				tempobjClass = Nothing
			Else
				LeadNum(Index) = LeadNum(Index) - 1
			End If
		Next i

		'ClipPic
		TempObjectNum = cAlbumObjectArray.ClipPicArray(Index, PicNum)
		ClipPicNum(Index) = TempObjectNum
		For i = 1 To TempObjectNum
			tempobjClass = cAlbumObjectDraw.m_colClipPic(Index).Item(CStr((PicNum - 1) * 1000 + i))
			If tempobjClass Is Nothing = False Then

				objClass = New cClipPic
				' When the album clip has a board, an empty cBKBoard is created first, so
				' cClipPicCopy has a board object on the target to copy into.
				If tempobjClass.m_cBKBoard Is Nothing = False Then
					objClass.m_cBKboard = New cBKBoard
				End If
				cAlbumObjectArray.cClipPicCopy(CType(tempobjClass, cClipPic), CType(objClass, cClipPic))

				' On the MamezuIndex surface, a clip with a board also has its FileName emptied.
				' In both branches Handle is zeroed, so the copy holds no handle and
				' DeleteSelectedObject releases nothing when such a clip is deleted.
				If Index = MamezuIndex And objClass.m_cBKboard Is Nothing = False Then
					' BOARD の場合、クリップにある黒板枠を図面に貼付けると、黒板枠がリンク
					' されないので、クリップにある黒板枠を流用して新規に作成

					objClass.Handle = 0
					objClass.FileName = String.Empty
					colClipPic(Index).Add(CStr(i), objClass)

					' Zorder の最大値
					If objClass.Zorder > TempMaxZorder Then
						TempMaxZorder = objClass.Zorder
					End If

				Else
					objClass.Handle = 0

					colClipPic(Index).Add(CStr(i), objClass)
					' Zorder の最大値
					If objClass.Zorder > TempMaxZorder Then
						TempMaxZorder = objClass.Zorder
					End If

				End If
				objClass = Nothing
				tempobjClass = Nothing

			Else
				ClipPicNum(Index) = ClipPicNum(Index) - 1
			End If
		Next i

		'AddLine
		TempObjectNum = cAlbumObjectArray.AddLineArray(Index, PicNum)
		AddLineNum(Index) = TempObjectNum
		For i = 1 To TempObjectNum
			tempobjClass = cAlbumObjectDraw.m_colAddLine(Index).Item(CStr((PicNum - 1) * 1000 + i))
			If tempobjClass Is Nothing = False Then

				objClass = New cLine
				cAlbumObjectArray.cLineCopy(CType(tempobjClass, cLine), CType(objClass, cLine))
				colAddLine(Index).Add(CStr(i), objClass)

				objClass = Nothing
				tempobjClass = Nothing
			Else
				AddLineNum(Index) = AddLineNum(Index) - 1
			End If
		Next i

		' Zorder の最大値
		MaxZorder(Index) = TempMaxZorder

	End Sub

	' add 1999.06.24 --------------------------------------------------------------------
	'	Purpose  : FreeCollection:
	'              オブジェクトコレクションの破棄
	'
	'	Inputs   : Index - Clip/全面の図面番号
	' -----------------------------------------------------------------------------------
	Public Sub FreeCollection(ByVal Index As Integer)

		'Grouped object コレクション
		If colYokoTextBox(Index) Is Nothing = False Then
			' Each existing table is emptied before being replaced, so any other reference still
			' held to an old table also sees it empty.
			colYokoTextBox(Index).Clear()
		End If
		If colTateTextBox(Index) Is Nothing = False Then
			colTateTextBox(Index).Clear()
		End If
		If colArrow(Index) Is Nothing = False Then
			colArrow(Index).Clear()
		End If
		If colEllipse(Index) Is Nothing = False Then
			colEllipse(Index).Clear()
		End If
		If colRect(Index) Is Nothing = False Then
			colRect(Index).Clear()
		End If
		If colLine(Index) Is Nothing = False Then
			colLine(Index).Clear()
		End If
		If colBrackets(Index) Is Nothing = False Then
			colBrackets(Index).Clear()
		End If
		If colCurlyBrace(Index) Is Nothing = False Then
			colCurlyBrace(Index).Clear()
		End If

		' ADD START 2002.01.31 ---------------------- カッコ
		If colLeftBracket(Index) Is Nothing = False Then
			colLeftBracket(Index).Clear()
		End If
		' ADD 2002.01.31 ---------------------------- カッコ（左）

		If colClipPic(Index) Is Nothing = False Then
			colClipPic(Index).Clear()
		End If
		If colLineBalloon(Index) Is Nothing = False Then
			colLineBalloon(Index).Clear()
		End If
		If colPolygon(Index) Is Nothing = False Then
			colPolygon(Index).Clear()
		End If
		If colPole(Index) Is Nothing = False Then
			colPole(Index).Clear()
		End If
		If colGroup(Index) Is Nothing = False Then
			colGroup(Index).Clear()
		End If

		If colMeasure(Index) Is Nothing = False Then
			colMeasure(Index).Clear()
		End If

		If colLead(Index) Is Nothing = False Then
			colLead(Index).Clear()
		End If

		If colAddLine(Index) Is Nothing = False Then
			colAddLine(Index).Clear()
		End If

		'Grouped オブジェクトコレクション
		colYokoTextBox(Index) = New Hashtable
		' Fresh Hashtables are installed for every type on this surface whether or not one
		' existed, so later Item, Add and Remove calls on this Index find a table.
		colTateTextBox(Index) = New Hashtable
		colArrow(Index) = New Hashtable
		colEllipse(Index) = New Hashtable
		colRect(Index) = New Hashtable
		colLine(Index) = New Hashtable

		colBrackets(Index) = New Hashtable
		colCurlyBrace(Index) = New Hashtable

		' ADD START 2002.01.31 -------------------------------- カッコ
		colLeftBracket(Index) = New Hashtable
		colClipPic(Index) = New Hashtable
		' ADD END 2002.01.31 ---------------------------------- カッコ（左）

		colLineBalloon(Index) = New Hashtable
		colPolygon(Index) = New Hashtable
		colPole(Index) = New Hashtable
		colGroup(Index) = New Hashtable
		' Measure Object コレクション
		colMeasure(Index) = New Hashtable
		colLead(Index) = New Hashtable
		colAddLine(Index) = New Hashtable

		'オブジェクト数の初期化
		YokoTextBoxNum(Index) = 0
		' All counts return to 0 to match the empty tables, so the For 1 To count loops then do
		' nothing.
		TateTextBoxNum(Index) = 0
		ArrowNum(Index) = 0
		EllipseNum(Index) = 0
		RectNum(Index) = 0
		LineNum(Index) = 0
		BracketsNum(Index) = 0
		CurlyBraceNum(Index) = 0
		LeftBracketNum(Index) = 0
		ClipPicNum(Index) = 0
		LineBalloonNum(Index) = 0
		PolygonNum(Index) = 0
		PoleNum(Index) = 0
		GroupNum(Index) = 0
		MeasureNum(Index) = 0
		LeadNum(Index) = 0
		AddLineNum(Index) = 0

		' The group and measure selection flags are single arrays with no surface index, so they
		' are dropped for every surface, not only this Index.
		m_FlagGroupSelected = Nothing
		m_FlagMeasureSelected = Nothing

		' add 1999.07.12 ----------------------------------------
		' UnGroup配列の開放
		Dim i As Integer

		' Each ungroup entry is released and the list itself is set to Nothing, so the next
		' GetUbound on it sees no entries.
		For i = 0 To cPublicVar.GetUbound(emUnGroupObjectArray, 0)
			emUnGroupObjectArray(i) = Nothing
		Next i
		emUnGroupObjectArray = Nothing
		' -------------------------------------------------------


	End Sub

	' update 1999.06.24
	'	Purpose  : RegObjectToAlbum:
	'              アルバムへのオブジェクトの登録
	'
	'	Inputs   : Index - Clip/全面の図面番号
	'              PicNum - アルバムの図面番号
	' Update 2000.02.01 ------------------------------------------------
	' Update 2000.03.06 --------------------------------------------
	' Update 2001.09.18 Err.Clear を移動
	' Update 2002.02.08 シンボルに対応 ---------------------------------------
	' Update 2002.04.23 Pen を対応する
	' ----------------------------------------------------------------
	Private Sub RegObjectToAlbum(ByVal Index As Integer, ByVal PicNum As Integer)

		' Album Remove and Add calls run with errors stepped over. A duplicate-key Add or a
		' failing copy skips only that statement, and the write-back continues with the next
		' object.
		On Error Resume Next

		Dim tempobjClass As Object
		Dim objClass As Object
		Dim TempObjectNum As Integer
		Dim i As Integer

		'アルバムに既に同じ図面番号が登録されている場合でも、オブジェクトコレクションを更新する
		TempObjectNum = cAlbumObjectArray.YokoTextBoxArray(Index, PicNum)
		' Stage one removes this picture's album keys using the counts the album still holds, so
		' it must come before those counts are overwritten below. With an old count of 4
		' rectangles for PicNum 3, keys 2001 to 2004 are removed even though only 3 will be
		' re-added, so no stale key 2004 is left behind.
		For i = 1 To TempObjectNum
			If cAlbumObjectDraw.m_colYokoTextBox(Index) Is Nothing = False Then
				cAlbumObjectDraw.m_colYokoTextBox(Index).Remove(CStr((PicNum - 1) * 1000 + i))    'UPDATE 2002.04.23 シンボルに対応
			End If
		Next i
		TempObjectNum = cAlbumObjectArray.LineBalloonArray(Index, PicNum)
		For i = 1 To TempObjectNum
			If cAlbumObjectDraw.m_colLineBalloon(Index) Is Nothing = False Then
				cAlbumObjectDraw.m_colLineBalloon(Index).Remove(CStr((PicNum - 1) * 1000 + i))    'UPDATE 2002.04.23 シンボルに対応
			End If
		Next i
		TempObjectNum = cAlbumObjectArray.TateTextBoxArray(Index, PicNum)
		For i = 1 To TempObjectNum
			If cAlbumObjectDraw.m_colTateTextBox(Index) Is Nothing = False Then
				cAlbumObjectDraw.m_colTateTextBox(Index).Remove(CStr((PicNum - 1) * 1000 + i))    'UPDATE 2002.04.23 シンボルに対応
			End If
		Next i
		TempObjectNum = cAlbumObjectArray.ArrowArray(Index, PicNum)
		For i = 1 To TempObjectNum
			If cAlbumObjectDraw.m_colArrow(Index) Is Nothing = False Then
				cAlbumObjectDraw.m_colArrow(Index).Remove(CStr((PicNum - 1) * 1000 + i))    'UPDATE 2002.04.23 シンボルに対応
			End If
		Next i
		TempObjectNum = cAlbumObjectArray.EllipseArray(Index, PicNum)
		For i = 1 To TempObjectNum
			If cAlbumObjectDraw.m_colEllipse(Index) Is Nothing = False Then
				cAlbumObjectDraw.m_colEllipse(Index).Remove(CStr((PicNum - 1) * 1000 + i))    'UPDATE 2002.04.23 シンボルに対応
			End If
		Next i
		TempObjectNum = cAlbumObjectArray.RectArray(Index, PicNum)
		For i = 1 To TempObjectNum
			If cAlbumObjectDraw.m_colRect(Index) Is Nothing = False Then
				cAlbumObjectDraw.m_colRect(Index).Remove(CStr((PicNum - 1) * 1000 + i))    'UPDATE 2002.04.23 シンボルに対応
			End If
		Next i
		TempObjectNum = cAlbumObjectArray.LineArray(Index, PicNum)
		For i = 1 To TempObjectNum
			If cAlbumObjectDraw.m_colLine(Index) Is Nothing = False Then
				cAlbumObjectDraw.m_colLine(Index).Remove(CStr((PicNum - 1) * 1000 + i))    'UPDATE 2002.04.23 シンボルに対応
			End If
		Next i
		TempObjectNum = cAlbumObjectArray.BracketsArray(Index, PicNum)
		For i = 1 To TempObjectNum
			If cAlbumObjectDraw.m_colBrackets(Index) Is Nothing = False Then
				cAlbumObjectDraw.m_colBrackets(Index).Remove(CStr((PicNum - 1) * 1000 + i))      'UPDATE 2002.04.23 シンボルに対応
			End If
		Next i
		TempObjectNum = cAlbumObjectArray.CurlyBraceArray(Index, PicNum)
		For i = 1 To TempObjectNum
			If cAlbumObjectDraw.m_colCurlyBrace(Index) Is Nothing = False Then
				cAlbumObjectDraw.m_colCurlyBrace(Index).Remove(CStr((PicNum - 1) * 1000 + i))    'UPDATE 2002.04.23 シンボルに対応
			End If
		Next i

		' ADD START 2002.01.31 ------------------------- カッコ
		TempObjectNum = cAlbumObjectArray.LeftBracketArray(Index, PicNum)
		For i = 1 To TempObjectNum
			If cAlbumObjectDraw.m_colLeftBracket(Index) Is Nothing = False Then
				cAlbumObjectDraw.m_colLeftBracket(Index).Remove(CStr((PicNum - 1) * 1000 + i))     'UPDATE 2002.04.23 シンボルに対応
			End If
		Next i
		' ADD 2002.01.31   --------------------------  カッコ（左）

		TempObjectNum = cAlbumObjectArray.PolygonArray(Index, PicNum)
		For i = 1 To TempObjectNum
			If cAlbumObjectDraw.m_colPolygon(Index) Is Nothing = False Then
				cAlbumObjectDraw.m_colPolygon(Index).Remove(CStr((PicNum - 1) * 1000 + i))    'UPDATE 2002.04.23 シンボルに対応
			End If
		Next i
		TempObjectNum = cAlbumObjectArray.PoleArray(Index, PicNum)
		For i = 1 To TempObjectNum
			If cAlbumObjectDraw.m_colPole(Index) Is Nothing = False Then
				cAlbumObjectDraw.m_colPole(Index).Remove(CStr((PicNum - 1) * 1000 + i))     'UPDATE 2002.04.23 シンボルに対応
			End If
		Next i
		TempObjectNum = cAlbumObjectArray.GroupArray(Index, PicNum)
		For i = 1 To TempObjectNum
			If cAlbumObjectDraw.m_colGroup(Index) Is Nothing = False Then
				cAlbumObjectDraw.m_colGroup(Index).Remove(CStr((PicNum - 1) * 1000 + i))     'UPDATE 2002.04.23 シンボルに対応
			End If
		Next i
		TempObjectNum = cAlbumObjectArray.MeasureArray(Index, PicNum)
		For i = 1 To TempObjectNum
			If cAlbumObjectDraw.m_colMeasure(Index) Is Nothing = False Then
				cAlbumObjectDraw.m_colMeasure(Index).Remove(CStr((PicNum - 1) * 1000 + i))    'UPDATE 2002.04.23 シンボルに対応
			End If
		Next i
		TempObjectNum = cAlbumObjectArray.LeadArray(Index, PicNum)
		For i = 1 To TempObjectNum
			If cAlbumObjectDraw.m_colLead(Index) Is Nothing = False Then
				cAlbumObjectDraw.m_colLead(Index).Remove(CStr((PicNum - 1) * 1000 + i))     'UPDATE 2002.04.23 シンボルに対応
			End If
		Next i

		' add 1999.09.16 --------------------------------------------------------------------
		TempObjectNum = cAlbumObjectArray.AddLineArray(Index, PicNum)
		For i = 1 To TempObjectNum
			If cAlbumObjectDraw.m_colAddLine(Index) Is Nothing = False Then
				cAlbumObjectDraw.m_colAddLine(Index).Remove(CStr((PicNum - 1) * 1000 + i))
			End If
		Next i
		' add 1999.09.16 --------------------------------------------------------------------

		' Pic の Clip
		TempObjectNum = cAlbumObjectArray.ClipPicArray(Index, PicNum)
		For i = 1 To TempObjectNum
			' Clip pictures are looked up first and removed only when present, unlike the other
			' types, whose Remove is called directly.
			tempobjClass = cAlbumObjectDraw.m_colClipPic(Index).Item(CStr((PicNum - 1) * 1000 + i))    'UPDATE 2002.04.23 シンボルに対応
			If tempobjClass Is Nothing = False Then
				cAlbumObjectDraw.m_colClipPic(Index).Remove(CStr((PicNum - 1) * 1000 + i))
				tempobjClass = Nothing
			End If
		Next i

		' Stage two stores the working counts as the new album counts for this picture. The copy
		' loops below lower them again for any working key that turns out to be missing.
		cAlbumObjectArray.YokoTextBoxArray(Index, PicNum) = YokoTextBoxNum(Index)
		cAlbumObjectArray.LineBalloonArray(Index, PicNum) = LineBalloonNum(Index)
		cAlbumObjectArray.TateTextBoxArray(Index, PicNum) = TateTextBoxNum(Index)
		cAlbumObjectArray.ArrowArray(Index, PicNum) = ArrowNum(Index)
		cAlbumObjectArray.EllipseArray(Index, PicNum) = EllipseNum(Index)
		cAlbumObjectArray.RectArray(Index, PicNum) = RectNum(Index)
		cAlbumObjectArray.LineArray(Index, PicNum) = LineNum(Index)
		cAlbumObjectArray.BracketsArray(Index, PicNum) = BracketsNum(Index)
		cAlbumObjectArray.CurlyBraceArray(Index, PicNum) = CurlyBraceNum(Index)
		cAlbumObjectArray.LeftBracketArray(Index, PicNum) = LeftBracketNum(Index)
		cAlbumObjectArray.ClipPicArray(Index, PicNum) = ClipPicNum(Index)
		cAlbumObjectArray.PolygonArray(Index, PicNum) = PolygonNum(Index)
		cAlbumObjectArray.PoleArray(Index, PicNum) = PoleNum(Index)
		cAlbumObjectArray.GroupArray(Index, PicNum) = GroupNum(Index)
		cAlbumObjectArray.MeasureArray(Index, PicNum) = MeasureNum(Index)
		cAlbumObjectArray.LeadArray(Index, PicNum) = LeadNum(Index)
		cAlbumObjectArray.AddLineArray(Index, PicNum) = AddLineNum(Index)

		' add 1999.07.03 オブジェクトコレクションが空の場合はコレクションを設定
		If cAlbumObjectDraw.m_colYokoTextBox(Index) Is Nothing Then cAlbumObjectDraw.m_colYokoTextBox(Index) = New Hashtable
		' Stage three makes sure every album table exists, so the adds below have a table to go
		' into even on a surface whose tables were never created.
		If cAlbumObjectDraw.m_colTateTextBox(Index) Is Nothing Then cAlbumObjectDraw.m_colTateTextBox(Index) = New Hashtable
		If cAlbumObjectDraw.m_colArrow(Index) Is Nothing Then cAlbumObjectDraw.m_colArrow(Index) = New Hashtable
		If cAlbumObjectDraw.m_colEllipse(Index) Is Nothing Then cAlbumObjectDraw.m_colEllipse(Index) = New Hashtable
		If cAlbumObjectDraw.m_colRect(Index) Is Nothing Then cAlbumObjectDraw.m_colRect(Index) = New Hashtable
		If cAlbumObjectDraw.m_colLine(Index) Is Nothing Then cAlbumObjectDraw.m_colLine(Index) = New Hashtable
		If cAlbumObjectDraw.m_colBrackets(Index) Is Nothing Then cAlbumObjectDraw.m_colBrackets(Index) = New Hashtable
		If cAlbumObjectDraw.m_colCurlyBrace(Index) Is Nothing Then cAlbumObjectDraw.m_colCurlyBrace(Index) = New Hashtable

		' ADD START 2002.01.30  -------------------------------------カッコ
		If cAlbumObjectDraw.m_colLeftBracket(Index) Is Nothing Then cAlbumObjectDraw.m_colLeftBracket(Index) = New Hashtable
		' ADD 2002.01.30  -------------------------------------カッコ

		If cAlbumObjectDraw.m_colClipPic(Index) Is Nothing Then cAlbumObjectDraw.m_colClipPic(Index) = New Hashtable
		If cAlbumObjectDraw.m_colLineBalloon(Index) Is Nothing Then cAlbumObjectDraw.m_colLineBalloon(Index) = New Hashtable
		If cAlbumObjectDraw.m_colPolygon(Index) Is Nothing Then cAlbumObjectDraw.m_colPolygon(Index) = New Hashtable
		If cAlbumObjectDraw.m_colPole(Index) Is Nothing Then cAlbumObjectDraw.m_colPole(Index) = New Hashtable
		If cAlbumObjectDraw.m_colGroup(Index) Is Nothing Then cAlbumObjectDraw.m_colGroup(Index) = New Hashtable
		If cAlbumObjectDraw.m_colMeasure(Index) Is Nothing Then cAlbumObjectDraw.m_colMeasure(Index) = New Hashtable
		If cAlbumObjectDraw.m_colLead(Index) Is Nothing Then cAlbumObjectDraw.m_colLead(Index) = New Hashtable
		If cAlbumObjectDraw.m_colAddLine(Index) Is Nothing Then cAlbumObjectDraw.m_colAddLine(Index) = New Hashtable
		'tempObjectClass オブジェクトコレクションの登録
		For i = 1 To YokoTextBoxNum(Index)
			' Stage four copies each working object into a new album object under key (PicNum - 1)
			' * 1000 + i. The old keys were removed in stage one, so these adds do not collide.
			' Renumbering done by DeleteSelectedObject reaches the album here, since working key i
			' maps back to album position i.
			tempobjClass = colYokoTextBox(Index).Item(CStr(i))
			If tempobjClass Is Nothing = False Then

				objClass = New cTextBox
				cAlbumObjectArray.cTextBoxCopy(CType(tempobjClass, cTextBox), CType(objClass, cTextBox))
				If cAlbumObjectDraw.m_colYokoTextBox(Index) Is Nothing = False Then _
					cAlbumObjectDraw.m_colYokoTextBox(Index).Add(CStr((PicNum - 1) * 1000 + i), objClass)    'UPDATE 2002.04.23 シンボルに対応
				objClass = Nothing
				tempobjClass = Nothing
			Else
				' A missing working key lowers the album count by one, but later objects still
				' take their key from i, so the album can end up with the same gap the working
				' collections had.
				cAlbumObjectArray.YokoTextBoxArray(Index, PicNum) = cAlbumObjectArray.YokoTextBoxArray(Index, PicNum) - 1
			End If
		Next i

		For i = 1 To LineBalloonNum(Index)
			tempobjClass = colLineBalloon(Index).Item(CStr(i))
			If tempobjClass Is Nothing = False Then

				objClass = New cLineBalloon
				cAlbumObjectArray.cLineBalloonCopy(CType(tempobjClass, cLineBalloon), CType(objClass, cLineBalloon))
				If cAlbumObjectDraw.m_colLineBalloon(Index) Is Nothing = False Then _
					cAlbumObjectDraw.m_colLineBalloon(Index).Add(CStr((PicNum - 1) * 1000 + i), objClass)    'UPDATE 2002.04.23 シンボルに対応
				objClass = Nothing
				tempobjClass = Nothing
			Else
				cAlbumObjectArray.LineBalloonArray(Index, PicNum) = cAlbumObjectArray.LineBalloonArray(Index, PicNum) - 1
			End If
		Next i

		For i = 1 To TateTextBoxNum(Index)
			tempobjClass = colTateTextBox(Index).Item(CStr(i))
			If tempobjClass Is Nothing = False Then

				objClass = New cTextBox
				cAlbumObjectArray.cTextBoxCopy(CType(tempobjClass, cTextBox), CType(objClass, cTextBox))
				If cAlbumObjectDraw.m_colTateTextBox(Index) Is Nothing = False Then _
					cAlbumObjectDraw.m_colTateTextBox(Index).Add(CStr((PicNum - 1) * 1000 + i), objClass)    'UPDATE 2002.04.23 シンボルに対応
				objClass = Nothing
				tempobjClass = Nothing
			Else
				cAlbumObjectArray.TateTextBoxArray(Index, PicNum) = cAlbumObjectArray.TateTextBoxArray(Index, PicNum) - 1
			End If
		Next i

		For i = 1 To ArrowNum(Index)
			tempobjClass = colArrow(Index).Item(CStr(i))
			If tempobjClass Is Nothing = False Then

				objClass = New cLine
				cAlbumObjectArray.cLineCopy(CType(tempobjClass, cLine), CType(objClass, cLine))
				If cAlbumObjectDraw.m_colArrow(Index) Is Nothing = False Then _
					cAlbumObjectDraw.m_colArrow(Index).Add(CStr((PicNum - 1) * 1000 + i), objClass)    'UPDATE 2002.04.23 シンボルに対応
				objClass = Nothing
				tempobjClass = Nothing
			Else
				cAlbumObjectArray.ArrowArray(Index, PicNum) = cAlbumObjectArray.ArrowArray(Index, PicNum) - 1
			End If
		Next i

		For i = 1 To EllipseNum(Index)
			tempobjClass = colEllipse(Index).Item(CStr(i))
			If tempobjClass Is Nothing = False Then
				objClass = New cEllipse
				cAlbumObjectArray.cEllipseCopy(CType(tempobjClass, cEllipse), CType(objClass, cEllipse))
				If cAlbumObjectDraw.m_colEllipse(Index) Is Nothing = False Then _
					cAlbumObjectDraw.m_colEllipse(Index).Add(CStr((PicNum - 1) * 1000 + i), objClass)    'UPDATE 2002.04.23 シンボルに対応
				objClass = Nothing
				tempobjClass = Nothing
			Else
				cAlbumObjectArray.EllipseArray(Index, PicNum) = cAlbumObjectArray.EllipseArray(Index, PicNum) - 1
			End If
		Next i

		'Pole, Rect, SquareFlame, Lead,, Seme, Ball
		For i = 1 To RectNum(Index)
			tempobjClass = colRect(Index).Item(CStr(i))
			If tempobjClass Is Nothing = False Then
				objClass = New cRect
				cAlbumObjectArray.cRectCopy(CType(tempobjClass, cRect), CType(objClass, cRect))
				If cAlbumObjectDraw.m_colRect(Index) Is Nothing = False Then _
					cAlbumObjectDraw.m_colRect(Index).Add(CStr((PicNum - 1) * 1000 + i), objClass)    'UPDATE 2002.04.23 シンボルに対応
				objClass = Nothing
				tempobjClass = Nothing
			Else
				cAlbumObjectArray.RectArray(Index, PicNum) = cAlbumObjectArray.RectArray(Index, PicNum) - 1
			End If
		Next i

		'Line
		For i = 1 To LineNum(Index)
			tempobjClass = colLine(Index).Item(CStr(i))
			If tempobjClass Is Nothing = False Then

				objClass = New cLine
				cAlbumObjectArray.cLineCopy(CType(tempobjClass, cLine), CType(objClass, cLine))
				' The line and add-line copies call Add without the Nothing guard the other types
				' use; stage three has already made sure the table exists.
				cAlbumObjectDraw.m_colLine(Index).Add(CStr((PicNum - 1) * 1000 + i), objClass)    'UPDATE 2002.04.23 シンボルに対応
				objClass = Nothing
				tempobjClass = Nothing
			Else
				cAlbumObjectArray.LineArray(Index, PicNum) = cAlbumObjectArray.LineArray(Index, PicNum) - 1
			End If
		Next i
		For i = 1 To BracketsNum(Index)
			tempobjClass = colBrackets(Index).Item(CStr(i))
			If tempobjClass Is Nothing = False Then

				objClass = New cRect
				cAlbumObjectArray.cRectCopy(CType(tempobjClass, cRect), CType(objClass, cRect))
				If cAlbumObjectDraw.m_colBrackets(Index) Is Nothing = False Then _
					cAlbumObjectDraw.m_colBrackets(Index).Add(CStr((PicNum - 1) * 1000 + i), objClass)    'UPDATE 2002.04.23 シンボルに対応
				objClass = Nothing
				tempobjClass = Nothing
			Else
				cAlbumObjectArray.BracketsArray(Index, PicNum) = cAlbumObjectArray.BracketsArray(Index, PicNum) - 1
			End If
		Next i
		For i = 1 To CurlyBraceNum(Index)
			tempobjClass = colCurlyBrace(Index).Item(CStr(i))
			If tempobjClass Is Nothing = False Then

				objClass = New cRect
				cAlbumObjectArray.cRectCopy(CType(tempobjClass, cRect), CType(objClass, cRect))
				If cAlbumObjectDraw.m_colCurlyBrace(Index) Is Nothing = False Then _
					cAlbumObjectDraw.m_colCurlyBrace(Index).Add(CStr((PicNum - 1) * 1000 + i), objClass)    'UPDATE 2002.04.23 シンボルに対応
				objClass = Nothing
				tempobjClass = Nothing
			Else
				cAlbumObjectArray.CurlyBraceArray(Index, PicNum) = cAlbumObjectArray.CurlyBraceArray(Index, PicNum) - 1
			End If
		Next i

		' ADD START 2002.01.30 ------------------- カッコ
		For i = 1 To LeftBracketNum(Index)
			tempobjClass = colLeftBracket(Index).Item(CStr(i))
			If tempobjClass Is Nothing = False Then

				objClass = New cRect
				cAlbumObjectArray.cRectCopy(CType(tempobjClass, cRect), CType(objClass, cRect))
				If cAlbumObjectDraw.m_colLeftBracket(Index) Is Nothing = False Then _
					cAlbumObjectDraw.m_colLeftBracket(Index).Add(CStr((PicNum - 1) * 1000 + i), objClass)     'UPDATE 2002.04.23 シンボルに対応
				objClass = Nothing
				tempobjClass = Nothing
			Else
				cAlbumObjectArray.LeftBracketArray(Index, PicNum) = cAlbumObjectArray.LeftBracketArray(Index, PicNum) - 1
			End If
		Next i
		' ADD END 2002.01.30

		'Clip Pic
		For i = 1 To ClipPicNum(Index)
			tempobjClass = colClipPic(Index).Item(CStr(i))
			If tempobjClass Is Nothing = False Then
				objClass = New cClipPic
				' As on loading, a board-carrying clip gets an empty cBKBoard before cClipPicCopy
				' fills it.
				If tempobjClass.m_cBKBoard Is Nothing = False Then
					objClass.m_cBKBoard = New cBKBoard
				End If
				cAlbumObjectArray.cClipPicCopy(CType(tempobjClass, cClipPic), CType(objClass, cClipPic))

				If cAlbumObjectDraw.m_colClipPic(Index) Is Nothing = False Then _
					cAlbumObjectDraw.m_colClipPic(Index).Add(CStr((PicNum - 1) * 1000 + i), objClass)    'UPDATE 2002.04.23 シンボルに対応

				objClass = Nothing
				tempobjClass = Nothing
			Else
				cAlbumObjectArray.ClipPicArray(Index, PicNum) = cAlbumObjectArray.ClipPicArray(Index, PicNum) - 1
			End If
		Next i

		'Polygon
		For i = 1 To PolygonNum(Index)
			tempobjClass = colPolygon(Index).Item(CStr(i))
			If tempobjClass Is Nothing = False Then

				objClass = New cPolygon
				cAlbumObjectArray.cPolygonCopy(CType(tempobjClass, cPolygon), CType(objClass, cPolygon))
				If cAlbumObjectDraw.m_colPolygon(Index) Is Nothing = False Then _
					cAlbumObjectDraw.m_colPolygon(Index).Add(CStr((PicNum - 1) * 1000 + i), objClass)    'UPDATE 2002.04.23 シンボルに対応
				objClass = Nothing
				tempobjClass = Nothing
			Else
				cAlbumObjectArray.PolygonArray(Index, PicNum) = cAlbumObjectArray.PolygonArray(Index, PicNum) - 1
			End If
		Next i

		'Pole
		For i = 1 To PoleNum(Index)
			tempobjClass = colPole(Index).Item(CStr(i))
			If tempobjClass Is Nothing = False Then

				objClass = New cPole
				cAlbumObjectArray.cPoleCopy(CType(tempobjClass, cPole), CType(objClass, cPole))
				If cAlbumObjectDraw.m_colPole(Index) Is Nothing = False Then _
					cAlbumObjectDraw.m_colPole(Index).Add(CStr((PicNum - 1) * 1000 + i), objClass)      'UPDATE 2002.04.23 シンボルに対応
				objClass = Nothing
				tempobjClass = Nothing
			Else
				cAlbumObjectArray.PoleArray(Index, PicNum) = cAlbumObjectArray.PoleArray(Index, PicNum) - 1
			End If
		Next i

		' Group 
		For i = 1 To GroupNum(Index)
			' Groups and measures are written back with the member numbers left by
			' DeleteSelectedObject, so the album keeps the renumbered links.
			tempobjClass = colGroup(Index).Item(CStr(i))
			If tempobjClass Is Nothing = False Then
				objClass = New cGroup
				cAlbumObjectArray.cGroupCopy(CType(tempobjClass, cGroup), CType(objClass, cGroup))
				If cAlbumObjectDraw.m_colGroup(Index) Is Nothing = False Then _
					cAlbumObjectDraw.m_colGroup(Index).Add(CStr((PicNum - 1) * 1000 + i), objClass)     'UPDATE 2002.04.23 シンボルに対応
				objClass = Nothing
				tempobjClass = Nothing
			Else
				cAlbumObjectArray.GroupArray(Index, PicNum) = cAlbumObjectArray.GroupArray(Index, PicNum) - 1
			End If
		Next i

		' Measure Object 
		For i = 1 To MeasureNum(Index)
			tempobjClass = colMeasure(Index).Item(CStr(i))
			If tempobjClass Is Nothing = False Then
				objClass = New cMeasure
				cAlbumObjectArray.cMeasureCopy(CType(tempobjClass, cMeasure), CType(objClass, cMeasure))
				If cAlbumObjectDraw.m_colMeasure(Index) Is Nothing = False Then _
					cAlbumObjectDraw.m_colMeasure(Index).Add(CStr((PicNum - 1) * 1000 + i), objClass)    'UPDATE 2002.04.23 シンボルに対応
				objClass = Nothing
				tempobjClass = Nothing
			Else
				cAlbumObjectArray.MeasureArray(Index, PicNum) = cAlbumObjectArray.MeasureArray(Index, PicNum) - 1
			End If
		Next i

		'Lead
		For i = 1 To LeadNum(Index)
			tempobjClass = colLead(Index).Item(CStr(i))
			If tempobjClass Is Nothing = False Then

				objClass = New cLead
				cAlbumObjectArray.cLeadCopy(CType(tempobjClass, cLead), CType(objClass, cLead))
				If cAlbumObjectDraw.m_colLead(Index) Is Nothing = False Then _
					cAlbumObjectDraw.m_colLead(Index).Add(CStr((PicNum - 1) * 1000 + i), objClass)    'UPDATE 2002.04.23 シンボルに対応
				objClass = Nothing
				tempobjClass = Nothing
			Else
				cAlbumObjectArray.LeadArray(Index, PicNum) = cAlbumObjectArray.LeadArray(Index, PicNum) - 1
			End If
		Next i

		' add 1999.09.16 --------------------------------------------------------------------
		'AddLine
		For i = 1 To AddLineNum(Index)
			tempobjClass = colAddLine(Index).Item(CStr(i))
			If tempobjClass Is Nothing = False Then

				objClass = New cLine
				cAlbumObjectArray.cLineCopy(CType(tempobjClass, cLine), CType(objClass, cLine))
				cAlbumObjectDraw.m_colAddLine(Index).Add(CStr((PicNum - 1) * 1000 + i), objClass)
				objClass = Nothing
				tempobjClass = Nothing
			Else
				cAlbumObjectArray.AddLineArray(Index, PicNum) = cAlbumObjectArray.AddLineArray(Index, PicNum) - 1
			End If
		Next i
		' add 1999.09.16 --------------------------------------------------------------------

	End Sub

End Module
