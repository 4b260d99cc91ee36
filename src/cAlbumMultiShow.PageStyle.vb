' Reads per-tab, per-page layout values for the album view and works out which page a given photo
' falls on. Each getter maps the tab index through GetAlbumIndex and passes the page number
' through GetOnCaseOfInvalidPageNum. It then uses the page's tmLayoutStyle, tmSelectedPicSheetNum
' and tmFlagSelectedPaper as the first three subscripts of tempAlbumStyles, with the mapped index
' as the fourth. GetAlbumPicPageNum adds up tmTatenum times tmYokonum page by page to place a
' photo, relying on GetAlbumTotalpageNum and GetAlbumAddKosu. The remaining routines read or reset
' tab-level state such as mP, and load display settings from RayoutSettings.ini into the m_
' fields.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module cAlbumMultiShow
	
	'-------------------------------------------------------------------
	'Albumのスタイルを記録
	
	'画面表示ON/OFF時の添え字制御変数
	
	Public Function GetAlbumPCH(ByVal Index As Integer, ByVal PageNum As Integer) As Integer
        ' The index is mapped before the page number is checked because GetOnCaseOfInvalidPageNum
        ' receives the mapped index; both adjusted values then address tempAlbumPageInfo.
        Index = GetAlbumIndex(Index)
        PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
        ' The page's own style record decides the result, so two pages of one tab can give
        ' different values when their layout style, sheet number or paper flag differ.
        GetAlbumPCH = tempAlbumStyles(tempAlbumPageInfo(Index)(PageNum).tmLayoutStyle, tempAlbumPageInfo(Index)(PageNum).tmSelectedPicSheetNum, tempAlbumPageInfo(Index)(PageNum).tmFlagSelectedPaper, Index).tmPCH
    End Function

    Public Function GetAlbumPCV(ByVal Index As Integer, ByVal PageNum As Integer) As Integer
        Index = GetAlbumIndex(Index)
        PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
        GetAlbumPCV = tempAlbumStyles(tempAlbumPageInfo(Index)(PageNum).tmLayoutStyle, tempAlbumPageInfo(Index)(PageNum).tmSelectedPicSheetNum, tempAlbumPageInfo(Index)(PageNum).tmFlagSelectedPaper, Index).tmPCV
	End Function
	
	Public Function GetAlbumPPH(ByVal Index As Integer, ByVal PageNum As Integer) As Integer
		
        Index = GetAlbumIndex(Index)
        PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
        GetAlbumPPH = tempAlbumStyles(tempAlbumPageInfo(Index)(PageNum).tmLayoutStyle, tempAlbumPageInfo(Index)(PageNum).tmSelectedPicSheetNum, tempAlbumPageInfo(Index)(PageNum).tmFlagSelectedPaper, Index).tmPPH
		
	End Function
	
	Public Function GetAlbumPPV(ByVal Index As Integer, ByVal PageNum As Integer) As Integer
		
        Index = GetAlbumIndex(Index)
        PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
        GetAlbumPPV = tempAlbumStyles(tempAlbumPageInfo(Index)(PageNum).tmLayoutStyle, tempAlbumPageInfo(Index)(PageNum).tmSelectedPicSheetNum, tempAlbumPageInfo(Index)(PageNum).tmFlagSelectedPaper, Index).tmPPV
		
	End Function
	
	Public Function GetAlbumFPV(ByVal Index As Integer, ByVal PageNum As Integer) As Integer
		
        Index = GetAlbumIndex(Index)
        PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
        GetAlbumFPV = tempAlbumStyles(tempAlbumPageInfo(Index)(PageNum).tmLayoutStyle, tempAlbumPageInfo(Index)(PageNum).tmSelectedPicSheetNum, tempAlbumPageInfo(Index)(PageNum).tmFlagSelectedPaper, Index).tmFPV
		
	End Function
	
	Public Function GetAlbumHPV(ByVal Index As Integer, ByVal PageNum As Integer) As Integer
		
        Index = GetAlbumIndex(Index)
        PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
        GetAlbumHPV = tempAlbumStyles(tempAlbumPageInfo(Index)(PageNum).tmLayoutStyle, tempAlbumPageInfo(Index)(PageNum).tmSelectedPicSheetNum, tempAlbumPageInfo(Index)(PageNum).tmFlagSelectedPaper, Index).tmHPV
		
	End Function
	
	''' <summary>
	''' The heights and widths below come from the same style record as the values above, so
	''' changing one page's layout style changes all of them together for that page.
	''' </summary>
	Public Function GetAlbumCommentH(ByVal Index As Integer, ByVal PageNum As Integer) As Integer
		
        Index = GetAlbumIndex(Index)
        PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
        GetAlbumCommentH = tempAlbumStyles(tempAlbumPageInfo(Index)(PageNum).tmLayoutStyle, tempAlbumPageInfo(Index)(PageNum).tmSelectedPicSheetNum, tempAlbumPageInfo(Index)(PageNum).tmFlagSelectedPaper, Index).tmCommentH
		
	End Function
	
	Public Function GetAlbumTitleH(ByVal Index As Integer, ByVal PageNum As Integer) As Integer
		
        Index = GetAlbumIndex(Index)
        PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
        GetAlbumTitleH = tempAlbumStyles(tempAlbumPageInfo(Index)(PageNum).tmLayoutStyle, tempAlbumPageInfo(Index)(PageNum).tmSelectedPicSheetNum, tempAlbumPageInfo(Index)(PageNum).tmFlagSelectedPaper, Index).tmTitleH
		
	End Function
	
	Public Function GetAlbumFootH(ByVal Index As Integer, ByVal PageNum As Integer) As Integer
		
        Index = GetAlbumIndex(Index)
        PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
        GetAlbumFootH = tempAlbumStyles(tempAlbumPageInfo(Index)(PageNum).tmLayoutStyle, tempAlbumPageInfo(Index)(PageNum).tmSelectedPicSheetNum, tempAlbumPageInfo(Index)(PageNum).tmFlagSelectedPaper, Index).tmFootH
		
	End Function
	
	Public Function GetAlbumHeadH(ByVal Index As Integer, ByVal PageNum As Integer) As Integer
		
        Index = GetAlbumIndex(Index)
        PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
        GetAlbumHeadH = tempAlbumStyles(tempAlbumPageInfo(Index)(PageNum).tmLayoutStyle, tempAlbumPageInfo(Index)(PageNum).tmSelectedPicSheetNum, tempAlbumPageInfo(Index)(PageNum).tmFlagSelectedPaper, Index).tmHeadH
		
	End Function
	
	Public Function GetAlbumCommentMaxW(ByVal Index As Integer, ByVal PageNum As Integer) As Integer
		
        Index = GetAlbumIndex(Index)
        PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
        GetAlbumCommentMaxW = tempAlbumStyles(tempAlbumPageInfo(Index)(PageNum).tmLayoutStyle, tempAlbumPageInfo(Index)(PageNum).tmSelectedPicSheetNum, tempAlbumPageInfo(Index)(PageNum).tmFlagSelectedPaper, Index).tmCommentMaxW
		
	End Function
	
	Public Function GetAlbumCommentMinW(ByVal Index As Integer, ByVal PageNum As Integer) As Integer
		
        Index = GetAlbumIndex(Index)
        PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
        GetAlbumCommentMinW = tempAlbumStyles(tempAlbumPageInfo(Index)(PageNum).tmLayoutStyle, tempAlbumPageInfo(Index)(PageNum).tmSelectedPicSheetNum, tempAlbumPageInfo(Index)(PageNum).tmFlagSelectedPaper, Index).tmCommentMinW
		
	End Function
	
	''' <summary>
	''' Margins are not part of the style record; they come from four separate arrays indexed by the
	''' page's paper flag and the mapped tab index, and are returned through the ByRef arguments.
	''' </summary>
	Public Sub GetAlbumMargin(ByVal Index As Integer, ByVal PageNum As Integer, ByRef sL As Single, ByRef sR As Single, ByRef sU As Single, ByRef sD As Single)
		
        Index = GetAlbumIndex(Index)
        PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
		Dim FlagSelectedPaper As Integer = tempAlbumPageInfo(Index)(PageNum).tmFlagSelectedPaper
        sL = tempAlbumLmargins(FlagSelectedPaper, Index)
		sR = tempAlbumRmargins(FlagSelectedPaper, Index)
		sU = tempAlbumUmargins(FlagSelectedPaper, Index)
		sD = tempAlbumDmargins(FlagSelectedPaper, Index)
		
	End Sub
	
	Public Function GetAlbumLayoutStyle(ByVal Index As Integer, ByVal PageNum As Integer) As Integer
		
        Index = GetAlbumIndex(Index)
        PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)
        ' Returns the stored style plus one, so a stored 0 is reported as 1, whereas the getters
        ' above use the stored value unchanged as a tempAlbumStyles subscript.
        GetAlbumLayoutStyle = tempAlbumPageInfo(Index)(PageNum).tmLayoutStyle + 1
		
	End Function
	
	''' <summary>
	''' Gives how many photos one page holds, the product of tmTatenum and tmYokonum in its style
	''' record; for example, 2 by 3 gives 6.
	''' </summary>
	Private Function GetAlbumAddKosu(ByVal Index As Integer, ByVal PageNum As Integer) As Integer
		
        Index = GetAlbumIndex(Index)
        PageNum = GetOnCaseOfInvalidPageNum(Index, PageNum)

        ' When PageNum is within the tab's page array, that page is read directly; otherwise the
        ' page is chosen by calling GetOnCaseOfInvalidPageNum again with the already adjusted
        ' values.
        If VB.UBound(tempAlbumPageInfo(Index), 1) >= PageNum Then
            GetAlbumAddKosu = tempAlbumStyles(tempAlbumPageInfo(Index)(PageNum).tmLayoutStyle, tempAlbumPageInfo(Index)(PageNum).tmSelectedPicSheetNum, tempAlbumPageInfo(Index)(PageNum).tmFlagSelectedPaper, Index).tmTatenum * tempAlbumStyles(tempAlbumPageInfo(Index)(PageNum).tmLayoutStyle, tempAlbumPageInfo(Index)(PageNum).tmSelectedPicSheetNum, tempAlbumPageInfo(Index)(PageNum).tmFlagSelectedPaper, Index).tmYokonum
            Exit Function
        End If
        With tempAlbumPageInfo(Index)(GetOnCaseOfInvalidPageNum(Index, PageNum))
            GetAlbumAddKosu = tempAlbumStyles(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper, Index).tmTatenum * tempAlbumStyles(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper, Index).tmYokonum
        End With
		
	End Function
	
	''' <summary>
	''' Walks the pages in order, adding each page's capacity until the running sum reaches
	''' tmpPicNum; for example, capacities 4 and 6 with tmpPicNum 7 give sums of 4 and then 10, so
	''' the result is page 2.
	''' </summary>
	Public Function GetAlbumPicPageNum(ByVal Index As Integer, ByVal tmpPicNum As Integer) As Integer
		'タブごとのpicを何枚目でページを変えるか

        Dim tmpIndex As Integer

        ' tmpIndex keeps the unmapped value because GetAlbumTotalpageNum and GetAlbumAddKosu map
        ' their argument with GetAlbumIndex themselves.
        tmpIndex = Index
		
		'アルバムページではpicの総数は取得できない。
		'よってdimentionより写真数を確認する。
		'その上で、ページNoをしてしているので、前もって求めておく
		'DiscriptionコントロールのジオメトリーよりPage内に格納されている枚数は分かっている。
		
		'Index(何番目のボタンが押されているか)
		'描画枚数から、ページNoを決定する
		
		
        If tmpPicNum = 0 Then
            ' Photo number 0 is placed on the first page without reading any page data.
            GetAlbumPicPageNum = 1
            Exit Function
        End If
		
		Dim i, tmpAddKosu, tmpPageNum, tmpKosu, tmpSum As Integer
		
		' An Integer set to Nothing is 0, so any exception caught below makes the function return
		' 0.
		GetAlbumPicPageNum = Nothing
		
		Try
		
		tmpSum = 0
		tmpPageNum = 1
		Index = GetAlbumIndex(Index)
		For i = 1 To GetAlbumTotalpageNum(tmpIndex)
			' Pages that fail this check are skipped and do not advance tmpPageNum, so the result
			' counts only pages that were summed.
			If GetUbound(tempAlbumPageInfo(Index), 0) >= i Then ' 全ての配列が存在している場合
                tmpKosu = tempAlbumStyles(tempAlbumPageInfo(Index)(i).tmLayoutStyle, tempAlbumPageInfo(Index)(i).tmSelectedPicSheetNum, tempAlbumPageInfo(Index)(i).tmFlagSelectedPaper, Index).tmTatenum * tempAlbumStyles(tempAlbumPageInfo(Index)(i).tmLayoutStyle, tempAlbumPageInfo(Index)(i).tmSelectedPicSheetNum, tempAlbumPageInfo(Index)(i).tmFlagSelectedPaper, Index).tmYokonum
				tmpSum = tmpSum + tmpKosu
				' Exit For leaves i at the current page, which keeps the test after the loop false
				' and makes the page found here the answer.
				If tmpSum >= tmpPicNum Then
					Exit For
				End If
				tmpPageNum = tmpPageNum + 1
			End If
		Next 
        ' The pages ran out before the sum reached tmpPicNum, so further pages are counted with
        ' the capacity of page tmpPageNum. For example, two pages of 4 and tmpPicNum 13 give a sum
        ' of 8 at page 3; adding 4 per page then gives 12 and 16, ending at page 4.
        If i > GetAlbumTotalpageNum(tmpIndex) Then
            ' Here tmpPageNum is one past the last page summed, so GetAlbumAddKosu takes its else
            ' branch if that page lies past the array's upper bound.
            tmpAddKosu = GetAlbumAddKosu(tmpIndex, tmpPageNum)

            tmpSum = tmpSum + tmpAddKosu
            Do While tmpSum < tmpPicNum
                tmpPageNum = tmpPageNum + 1
                tmpSum = tmpSum + tmpAddKosu
            Loop
        End If

        GetAlbumPicPageNum = tmpPageNum

		Catch
		End Try

    End Function

    Public Function GetAlbumTempDataFolderPath(ByVal Index As Integer) As String
        ' An Index from 0 to m_AlbumTabNum - 1 is mapped through GetAlbumIndex; any other value
        ' reads element 0 directly, without mapping.
        If Index >= 0 And Index <= m_AlbumTabNum - 1 Then
            GetAlbumTempDataFolderPath = tempAlbumTempDataFolderPath(GetAlbumIndex(Index))
        Else
            GetAlbumTempDataFolderPath = tempAlbumTempDataFolderPath(0)
        End If
    End Function

    Public Function GetAlbumTotalpageNum(ByVal Index As Integer) As Integer

        ' Uses the same range rule as the folder path: an out-of-range Index gives the page count
        ' stored at element 0.
        If Index >= 0 And Index <= m_AlbumTabNum - 1 Then
            GetAlbumTotalpageNum = tempAlbumTotalpageNum(GetAlbumIndex(Index))
        Else
            GetAlbumTotalpageNum = tempAlbumTotalpageNum(0)
        End If
    End Function

    Public Function GetAlbumFlagSelectedPaper(ByVal Index As Integer) As Integer

        ' Uses the same range rule: an out-of-range Index returns the paper flag stored at element
        ' 0.
        If Index >= 0 And Index <= m_AlbumTabNum - 1 Then
            GetAlbumFlagSelectedPaper = tempAlbumFlagSelectedPaper(GetAlbumIndex(Index))
        Else
            GetAlbumFlagSelectedPaper = tempAlbumFlagSelectedPaper(0)
        End If
    End Function

    Public Sub SetAlbumGroupName(ByVal Index As Integer, ByVal tmpAlbumGroupName As String)

        ' An out-of-range Index is ignored, and every group name stays unchanged.
        If Index >= 0 And Index <= m_AlbumTabNum - 1 Then
            m_AlbumGroupName(GetAlbumIndex(Index)) = tmpAlbumGroupName
        End If
    End Sub

    Public Sub SetInitializeEachGroupData()
        Dim i As Integer

        ' mP is reset to the identity order before any tab is restored, so each
        ' AlbumMultiShowRestoreData call runs with mP already in that state.
        ResetmP()

        For i = 0 To m_AlbumTabNum - 1
            AlbumMultiShowRestoreData(i)
        Next
    End Sub

    Public Sub ResetmP()
        Dim i As Integer
        For i = 0 To m_AlbumTabNum - 1
            ' Each slot holds its own position, so with three tabs mP becomes 0, 1, 2; mP needs at
            ' least m_AlbumTabNum elements.
            mP(i) = i
        Next
    End Sub

    Public Sub ResetInputInfo()
        Dim fp As Integer
        Dim strFilePath, Path As String
        strFilePath = ""
        Path = ""
		
		'文字コードの設定
		Dim OutEnc As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift_jis")
		
		' Path is built here only to form strFilePath; the second Input call below overwrites it
		' with a value read from the file.
		Path = GetSettingFileFolderPath & m_strPathSeparatorChar
		strFilePath = Path & "RayoutSettings.ini"
		
		Dim tmpComboNumberTabIndex As Integer
		Dim tmpStyleNum As Integer
		Dim tmpArrangementNum As Integer
		Dim tmpPics As Integer
		Dim tmpFlagRotate As Boolean
		Dim tmpFileExtention As String
		'以下の、初期化は必要である
		'もしくは、そう図ったことが他でなされるための
		'デフォルト値であるかは、テストが必要
		
		Try

            ' If the settings file does not exist, none of the m_ fields are touched and they keep
            ' their current values.
            If System.IO.File.Exists(strFilePath) Then
                fp = FreeFile()
                FileOpen(fp, strFilePath, OpenMode.Input)
                ' The Input calls read fields in file order, so their sequence must match the
                ' order in which the file was written; tmpPics is read twice and only the second
                ' value is kept.
                Input(fp, tmpFileExtention)
                Input(fp, Path)
                Input(fp, tmpFlagRotate) '回転対象
                Input(fp, tmpPics)
                Input(fp, tmpPics) '全ページを表示に合わせる！
                Input(fp, tmpComboNumberTabIndex)
                Input(fp, tmpArrangementNum)
                Input(fp, tmpStyleNum)
                FileClose(fp)


                '一括設定モード時の設定として保管しておく
                
                m_FlagShowNumber = tmNumberInfomation(tmpComboNumberTabIndex).tmFlagShowNumber
                ' The combo index read from the file selects one tmNumberInfomation entry for the
                ' number settings. An index outside the array throws, the Catch swallows the
                ' error, and the fields assigned before the failure keep their new values.
                m_FlagTBSelect = tmNumberInfomation(tmpComboNumberTabIndex).tmFlagTBSelect
                m_FlagPosition = tmNumberInfomation(tmpComboNumberTabIndex).tmFlagPosition
                m_TBSpace = tmNumberInfomation(tmpComboNumberTabIndex).tmTBSpace
                m_NumFontName = tmNumberInfomation(tmpComboNumberTabIndex).tmNumFontName
                m_NumFontSize = tmNumberInfomation(tmpComboNumberTabIndex).tmNumFontSize
                ' The style, arrangement and combo numbers together select one tmStyle entry for
                ' the remaining settings, so all three must be within that array's bounds for any
                ' of these fields to change.
                m_FlagKeisenShow = tmStyle(tmpStyleNum, tmpArrangementNum, tmpComboNumberTabIndex).tmKeisenShow
                m_FlagYohakuShow = tmStyle(tmpStyleNum, tmpArrangementNum, tmpComboNumberTabIndex).tmYohakuShow
                m_TitleShowOneSelect = tmStyle(tmpStyleNum, tmpArrangementNum, tmpComboNumberTabIndex).tmTitleShowSelect
                m_CommentShowMultiSelect = tmStyle(tmpStyleNum, tmpArrangementNum, tmpComboNumberTabIndex).tmCommentShowSelect
                m_FileExtention = tmStyle(tmpStyleNum, tmpArrangementNum, tmpComboNumberTabIndex).tmFileExtention
                m_PictureDateFormat = tmStyle(tmpStyleNum, tmpArrangementNum, tmpComboNumberTabIndex).tmPictureDateFormat
                m_FlagDatePrefix = tmStyle(tmpStyleNum, tmpArrangementNum, tmpComboNumberTabIndex).tmFlagDatePrefix
                m_strDatePrefix = tmStyle(tmpStyleNum, tmpArrangementNum, tmpComboNumberTabIndex).tmstrDatePrefix
                m_strPicNumFormatLeft = tmStyle(tmpStyleNum, tmpArrangementNum, tmpComboNumberTabIndex).tmstrPicNumFormatLeft
                m_strPicNumFormatRight = tmStyle(tmpStyleNum, tmpArrangementNum, tmpComboNumberTabIndex).tmstrPicNumFormatRight
                m_PicStartNum = tmStyle(tmpStyleNum, tmpArrangementNum, tmpComboNumberTabIndex).tmPicStartNum
                m_PicNumFormat = tmStyle(tmpStyleNum, tmpArrangementNum, tmpComboNumberTabIndex).tmPicNumFormat

                ' m_FlagCommentKeisenDraw is set to match m_FlagKeisenShow rather than being read
                ' from a field of its own.
                m_FlagCommentKeisenDraw = m_FlagKeisenShow
            End If

		Catch
		End Try
		
	End Sub
	
End Module
