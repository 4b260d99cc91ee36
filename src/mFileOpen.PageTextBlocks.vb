' Reads saved album data back into the shared state held in cPublicVar and cAlbumObjectArray, one
' named section at a time. Each reader asks GetStartIndex or GetAutoShapeStartIndex where its
' section begins and pulls entries with GetAlbumData or GetstrTextFromTwoWay, converting numbers
' with Val. When an exception escapes, a reader returns False or writes fallback values. 画面設定読み込み
' must run before the text readers, because it supplies TotalKosu for the picture, title and
' comment lists and sets m_TotalpageNum, which bounds the header and footer lists. The Default
' procedures copy stored settings into working fields and rely on the tab, sheet and paper indexes
' having already been read.
Partial Module mFileOpen

    ''' <summary>
    ''' Fills row Index of each of the seventeen per-kind count arrays in cAlbumObjectArray, each
    ''' from its own labelled section. Every block looks up its section afresh through
    ''' GetAutoShapeStartIndex, so a failure in one block never shifts where the next one reads.
    ''' Within a block, Lindex steps one entry per column.
    ''' </summary>
    Private Sub SetEachAutoShapeKosu(ByRef StartIndex As Integer, ByVal Index As Integer)
        Dim i As Integer, Lindex As Integer
        Dim tmpUbound As Integer

        ' The bound taken from YokoTextBoxArray is used as the column count for every kind, so
        ' each other array must reach this column in its second dimension; a shorter array throws,
        ' and that kind's row is zeroed.
        tmpUbound = cPublicVar.GetUbound(cAlbumObjectArray.YokoTextBoxArray, 1)
        Lindex = GetAutoShapeStartIndex(StartIndex, Index, "横テキストボックス個数")
        Try
            For i = 1 To tmpUbound
                ' Val yields 0 for an entry with no leading number ("abc" gives 0, "12x" gives
                ' 12), so malformed text becomes a count instead of raising an error.
                cAlbumObjectArray.YokoTextBoxArray(Index, i) = Val(GetAlbumData(Lindex))
                Lindex = Lindex + 1
            Next
        Catch
            ' On an exception the whole row is reset, including columns already read in this
            ' block, so a kind ends up either fully loaded or all zeros; the later kinds are still
            ' attempted.
            For i = 1 To tmpUbound
                cAlbumObjectArray.YokoTextBoxArray(Index, i) = 0
            Next
        End Try
        Lindex = GetAutoShapeStartIndex(StartIndex, Index, "縦テキストボックス個数")
        Try
            For i = 1 To tmpUbound
                cAlbumObjectArray.TateTextBoxArray(Index, i) = Val(GetAlbumData(Lindex))
                Lindex = Lindex + 1
            Next
        Catch
            For i = 1 To tmpUbound
                cAlbumObjectArray.TateTextBoxArray(Index, i) = 0
            Next
        End Try
        Lindex = GetAutoShapeStartIndex(StartIndex, Index, "矢印個数")
        Try
            For i = 1 To tmpUbound
                cAlbumObjectArray.ArrowArray(Index, i) = Val(GetAlbumData(Lindex))
                Lindex = Lindex + 1
            Next
        Catch
            For i = 1 To tmpUbound
                cAlbumObjectArray.ArrowArray(Index, i) = 0
            Next
        End Try
        Lindex = GetAutoShapeStartIndex(StartIndex, Index, "楕円個数")
        Try
            For i = 1 To tmpUbound
                cAlbumObjectArray.EllipseArray(Index, i) = Val(GetAlbumData(Lindex))
                Lindex = Lindex + 1
            Next
        Catch
            For i = 1 To tmpUbound
                cAlbumObjectArray.EllipseArray(Index, i) = 0
            Next
        End Try
        Lindex = GetAutoShapeStartIndex(StartIndex, Index, "矩形個数")
        Try
            For i = 1 To tmpUbound
                cAlbumObjectArray.RectArray(Index, i) = Val(GetAlbumData(Lindex))
                Lindex = Lindex + 1
            Next
        Catch
            For i = 1 To tmpUbound
                cAlbumObjectArray.RectArray(Index, i) = 0
            Next
        End Try
        Lindex = GetAutoShapeStartIndex(StartIndex, Index, "直線個数")
        Try
            For i = 1 To tmpUbound
                cAlbumObjectArray.LineArray(Index, i) = Val(GetAlbumData(Lindex))
                Lindex = Lindex + 1
            Next
        Catch
            For i = 1 To tmpUbound
                cAlbumObjectArray.LineArray(Index, i) = 0
            Next
        End Try
        Lindex = GetAutoShapeStartIndex(StartIndex, Index, "大括弧個数")
        Try
            For i = 1 To tmpUbound
                cAlbumObjectArray.BracketsArray(Index, i) = Val(GetAlbumData(Lindex))
                Lindex = Lindex + 1
            Next
        Catch
            For i = 1 To tmpUbound
                cAlbumObjectArray.BracketsArray(Index, i) = 0
            Next
        End Try
        Lindex = GetAutoShapeStartIndex(StartIndex, Index, "中括弧個数")
        Try
            For i = 1 To tmpUbound
                cAlbumObjectArray.CurlyBraceArray(Index, i) = Val(GetAlbumData(Lindex))
                Lindex = Lindex + 1
            Next
        Catch
            For i = 1 To tmpUbound
                cAlbumObjectArray.CurlyBraceArray(Index, i) = 0
            Next
        End Try
        Lindex = GetAutoShapeStartIndex(StartIndex, Index, "左大括弧個数")
        Try
            For i = 1 To tmpUbound
                cAlbumObjectArray.LeftBracketArray(Index, i) = Val(GetAlbumData(Lindex))
                Lindex = Lindex + 1
            Next
        Catch
            For i = 1 To tmpUbound
                cAlbumObjectArray.LeftBracketArray(Index, i) = 0
            Next
        End Try
        Lindex = GetAutoShapeStartIndex(StartIndex, Index, "画像個数")
        Try
            For i = 1 To tmpUbound
                cAlbumObjectArray.ClipPicArray(Index, i) = Val(GetAlbumData(Lindex))
                Lindex = Lindex + 1
            Next
        Catch
            For i = 1 To tmpUbound
                cAlbumObjectArray.ClipPicArray(Index, i) = 0
            Next
        End Try
        Lindex = GetAutoShapeStartIndex(StartIndex, Index, "線吹き出し個数")
        Try
            For i = 1 To tmpUbound
                cAlbumObjectArray.LineBalloonArray(Index, i) = Val(GetAlbumData(Lindex))
                Lindex = Lindex + 1
            Next
        Catch
            For i = 1 To tmpUbound
                cAlbumObjectArray.LineBalloonArray(Index, i) = 0
            Next
        End Try
        Lindex = GetAutoShapeStartIndex(StartIndex, Index, "多角形個数")
        Try
            For i = 1 To tmpUbound
                cAlbumObjectArray.PolygonArray(Index, i) = Val(GetAlbumData(Lindex))
                Lindex = Lindex + 1
            Next
        Catch
            For i = 1 To tmpUbound
                cAlbumObjectArray.PolygonArray(Index, i) = 0
            Next
        End Try
        Lindex = GetAutoShapeStartIndex(StartIndex, Index, "グループ個数")
        Try
            For i = 1 To tmpUbound
                cAlbumObjectArray.GroupArray(Index, i) = Val(GetAlbumData(Lindex))
                Lindex = Lindex + 1
            Next
        Catch
            For i = 1 To tmpUbound
                cAlbumObjectArray.GroupArray(Index, i) = 0
            Next
        End Try
        Lindex = GetAutoShapeStartIndex(StartIndex, Index, "寸法個数")
        Try
            For i = 1 To tmpUbound
                cAlbumObjectArray.MeasureArray(Index, i) = Val(GetAlbumData(Lindex))
                Lindex = Lindex + 1
            Next
        Catch
            For i = 1 To tmpUbound
                cAlbumObjectArray.MeasureArray(Index, i) = 0
            Next
        End Try
        Lindex = GetAutoShapeStartIndex(StartIndex, Index, "ポール個数")
        Try
            For i = 1 To tmpUbound
                cAlbumObjectArray.PoleArray(Index, i) = Val(GetAlbumData(Lindex))
                Lindex = Lindex + 1
            Next
        Catch
            For i = 1 To tmpUbound
                cAlbumObjectArray.PoleArray(Index, i) = 0
            Next
        End Try
        Lindex = GetAutoShapeStartIndex(StartIndex, Index, "傾斜文字個数")
        Try
            For i = 1 To tmpUbound
                cAlbumObjectArray.LeadArray(Index, i) = Val(GetAlbumData(Lindex))
                Lindex = Lindex + 1
            Next
        Catch
            For i = 1 To tmpUbound
                cAlbumObjectArray.LeadArray(Index, i) = 0
            Next
        End Try
        Lindex = GetAutoShapeStartIndex(StartIndex, Index, "補助線個数")
        Try
            For i = 1 To tmpUbound
                cAlbumObjectArray.AddLineArray(Index, i) = Val(GetAlbumData(Lindex))
                Lindex = Lindex + 1
            Next
        Catch
            For i = 1 To tmpUbound
                cAlbumObjectArray.AddLineArray(Index, i) = 0
            Next
        End Try
    End Sub

    ''' <summary>
    ''' Copies the page-number settings stored for the current paper into the working m_ fields. The
    ''' index is m_FlagSelectedPaper, which is set by ページ設定読み込み, not m_FlagPaperSize from 画面設定読み込み;
    ''' if ページ設定読み込み failed, its fallback paper index 0 applies here.
    ''' </summary>
    Private Sub Defaultページ番号設定()
        Dim FlagPaperSize As Integer = cPublicVar.m_FlagSelectedPaper

        cPublicVar.m_FlagShowNumber = cPublicVar.tmNumberInfomation(FlagPaperSize).tmFlagShowNumber
        cPublicVar.m_FlagTBSelect = cPublicVar.tmNumberInfomation(FlagPaperSize).tmFlagTBSelect
        cPublicVar.m_FlagPosition = cPublicVar.tmNumberInfomation(FlagPaperSize).tmFlagPosition
        cPublicVar.m_TBSpace = cPublicVar.tmNumberInfomation(FlagPaperSize).tmTBSpace
        cPublicVar.m_NumFontName = cPublicVar.tmNumberInfomation(FlagPaperSize).tmNumFontName
        cPublicVar.m_NumFontSize = cPublicVar.tmNumberInfomation(FlagPaperSize).tmNumFontSize
    End Sub

    ''' <summary>
    ''' Reads the style stored for the current tab, sheet and paper and copies its display and
    ''' numbering options into the working fields. The three indexes come from 画面設定読み込み and
    ''' ページ設定読み込み, so both must have run. An out-of-range index makes the tmStyle access throw, and
    ''' nothing here catches it.
    ''' </summary>
    Private Sub Default初期入力設定()
        Dim TabNum As Integer = cPublicVar.m_SelectedTabNum
        Dim SheetNum As Integer = cPublicVar.m_SelectedPicSheetNum
        Dim PaperSizeNum As Integer = cPublicVar.m_FlagSelectedPaper
        ' These two values are written into the stored style entry itself, so they persist beyond
        ' this call and are seen by anything that reads that entry later.
        cPublicVar.tmStyle(TabNum, SheetNum, PaperSizeNum).tmTatenum = 3
        cPublicVar.tmStyle(TabNum, SheetNum, PaperSizeNum).tmYokonum = 1
        cPublicVar.m_FlagKeisenShow = cPublicVar.tmStyle(TabNum, SheetNum, PaperSizeNum).tmKeisenShow
        cPublicVar.m_FlagYohakuShow = cPublicVar.tmStyle(TabNum, SheetNum, PaperSizeNum).tmYohakuShow
        ' CType casts the stored number to EnumShowSelect without a range check, so an unknown
        ' value passes through as an unnamed enum value.
        m_TitleShowOneSelect = CType(cPublicVar.tmStyle(TabNum, SheetNum, PaperSizeNum).tmTitleShowSelect, EnumShowSelect)
        m_CommentShowMultiSelect = cPublicVar.tmStyle(TabNum, SheetNum, PaperSizeNum).tmCommentShowSelect
        m_FileExtention = cPublicVar.tmStyle(TabNum, SheetNum, PaperSizeNum).tmFileExtention
        m_PictureDateFormat = cPublicVar.tmStyle(TabNum, SheetNum, PaperSizeNum).tmPictureDateFormat
        m_FlagDatePrefix = cPublicVar.tmStyle(TabNum, SheetNum, PaperSizeNum).tmFlagDatePrefix
        m_strDatePrefix = cPublicVar.tmStyle(TabNum, SheetNum, PaperSizeNum).tmstrDatePrefix
        m_strPicNumFormatLeft = cPublicVar.tmStyle(TabNum, SheetNum, PaperSizeNum).tmstrPicNumFormatLeft
        m_strPicNumFormatRight = cPublicVar.tmStyle(TabNum, SheetNum, PaperSizeNum).tmstrPicNumFormatRight
        m_PicStartNum = cPublicVar.tmStyle(TabNum, SheetNum, PaperSizeNum).tmPicStartNum
        m_PicNumFormat = cPublicVar.tmStyle(TabNum, SheetNum, PaperSizeNum).tmPicNumFormat
    End Sub

    ''' <summary>
    ''' Reads the screen-settings section, a fixed layout of seven entries at offsets 0 to 6, and
    ''' hands the item count back through TotalKosu for the readers that follow.
    ''' </summary>
    Private Function 画面設定読み込み(ByRef StartIndex As Integer, ByRef TotalKosu As Integer, ByVal FlagAlbumAdd As Boolean) As Boolean

        ' StartIndex is cleared before the first lookup. It is passed by reference to this and
        ' every later reader, so the value it holds carries through the whole read sequence.
        StartIndex = 0
        Dim tmpIndex As Integer = GetStartIndex(StartIndex, "画面設定")

        Try '縦に表示について読み込み
            ' This entry is stored as read, without Val, unlike the numeric entries below.
            cPublicVar.m_FlagTYArray = GetAlbumData(tmpIndex)

            ' When adding to an existing album, the current maximum picture count is kept and the
            ' saved value at offset 1 is skipped.
            If FlagAlbumAdd = False Then
                cPublicVar.m_MaxPicNum = Val(GetAlbumData(tmpIndex + 1)) '最大写真枚数
            End If

            cPublicVar.m_SelectedTabNum = Val(GetAlbumData(tmpIndex + 2)) '選択されていたタブの番号
            cPublicVar.LastPicNum = Val(GetAlbumData(tmpIndex + 3)) '元々、前回印刷範囲として設定されていた中で最後の写真
            cPublicVar.m_TotalpageNum = Val(GetAlbumData(tmpIndex + 4)) '印刷予定の写真枚数
            cPublicVar.m_FlagPaperSize = Val(GetAlbumData(tmpIndex + 5)) '用紙の大きさ
            ' TotalKosu is written last. If an earlier fetch throws, the function returns False
            ' with TotalKosu unchanged, while the fields already assigned keep their new values.
            TotalKosu = Val(GetAlbumData(tmpIndex + 6))

            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads TotalKosu picture names into PicArray from index 1, passing each through
    ''' mFileSave.ChangeRichTextFormat. tmpIndex is not advanced in this loop, so stepping to
    ''' successive entries depends on GetstrTextFromTwoWay. An exception returns False and leaves
    ''' earlier entries in place; a TotalKosu of 0 or less reads nothing and returns True.
    ''' </summary>
    Private Function 写真名読み込み(ByRef StartIndex As Integer, ByVal TotalKosu As Integer) As Boolean
        Dim i As Integer, tmpIndex As Integer
        tmpIndex = GetStartIndex(StartIndex, "写真名")

        Try
            For i = 1 To TotalKosu
                cPublicVar.PicArray(i) = mFileSave.ChangeRichTextFormat(GetstrTextFromTwoWay(tmpIndex, True))
            Next
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Titles use the same one-entry-per-item read as picture names and are stored as plain text.
    ''' </summary>
    Private Function タイトル読み込み(ByRef StartIndex As Integer, ByVal TotalKosu As Integer) As Boolean
        Dim i As Integer, tmpIndex As Integer
        tmpIndex = GetStartIndex(StartIndex, "タイトル")
        Try
            For i = 1 To TotalKosu
                cPublicVar.TitleArray(i) = GetstrTextFromTwoWay(tmpIndex, True)
            Next
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads the formatted titles into RTFTitleArray. For each non-empty one, a scratch RichTextBox
    ''' extracts the plain text and replaces TitleArray(i). When this runs after タイトル読み込み, the
    ''' RTF-derived text wins, while an empty RTF entry leaves the plain title untouched.
    ''' </summary>
    Private Function タイトル部分書式読み込み(ByRef StartIndex As Integer, ByVal TotalKosu As Integer) As Boolean
        Dim i As Integer, tmpIndex As Integer
        Dim RichTBTmp As New RichTextBox

        tmpIndex = GetStartIndex(StartIndex, "タイトル部分書式")
        Try

            For i = 1 To TotalKosu
                cPublicVar.RTFTitleArray(i) = GetstrTextFromTwoWay(tmpIndex, True)
                If cPublicVar.RTFTitleArray(i) <> String.Empty Then
                    ' Assigning text that is not valid RTF throws here, which ends the loop with
                    ' False; titles already converted stay converted.
                    RichTBTmp.Rtf = cPublicVar.RTFTitleArray(i)
                    cPublicVar.TitleArray(i) = RichTBTmp.Text
                End If
            Next

            ' The scratch control is disposed on both the success and the failure path.
            RichTBTmp.Dispose()
            RichTBTmp = Nothing
            Return True
        Catch
            If RichTBTmp IsNot Nothing Then
                RichTBTmp.Dispose()
                RichTBTmp = Nothing
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Comments use the same one-entry-per-item read as titles, bounded by TotalKosu.
    ''' </summary>
    Private Function コメント読み込み(ByRef StartIndex As Integer, ByVal TotalKosu As Integer) As Boolean
        Dim i As Integer, tmpIndex As Integer

        tmpIndex = GetStartIndex(StartIndex, "コメント")

        Try

            For i = 1 To TotalKosu
                cPublicVar.CommentArray(i) = GetstrTextFromTwoWay(tmpIndex, True)
            Next
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Mirrors タイトル部分書式読み込み for comments: each non-empty RTF entry overwrites CommentArray(i) with
    ''' its plain text, and invalid RTF stops the loop with False.
    ''' </summary>
    Private Function コメント部分書式読み込み(ByRef StartIndex As Integer, ByVal TotalKosu As Integer) As Boolean
        Dim i As Integer, tmpIndex As Integer
        Dim RichTBTmp As New RichTextBox
        tmpIndex = GetStartIndex(StartIndex, "コメント部分書式")

        Try

            For i = 1 To TotalKosu
                cPublicVar.RTFCommentArray(i) = GetstrTextFromTwoWay(tmpIndex, True)
                If cPublicVar.RTFCommentArray(i) <> String.Empty Then
                    RichTBTmp.Rtf = cPublicVar.RTFCommentArray(i)
                    cPublicVar.CommentArray(i) = RichTBTmp.Text
                End If
            Next

            RichTBTmp.Dispose()
            RichTBTmp = Nothing

            Return True
        Catch
            If RichTBTmp IsNot Nothing Then
                RichTBTmp.Dispose()
                RichTBTmp = Nothing
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Headers are kept per page, so the count is m_TotalpageNum from 画面設定読み込み rather than
    ''' TotalKosu; a page count of 0 reads nothing and returns True.
    ''' </summary>
    Private Function ヘッダ読み込み(ByRef StartIndex As Integer) As Boolean
        Dim i As Integer, tmpIndex As Integer
        tmpIndex = GetStartIndex(StartIndex, "ヘッダ")

        Try

            For i = 1 To cPublicVar.m_TotalpageNum
                cPublicVar.HeaderArray(i) = GetstrTextFromTwoWay(tmpIndex, True)
            Next
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Converts each non-empty header RTF entry into plain HeaderArray text, following the same
    ''' rules as the formatted title reader.
    ''' </summary>
    Private Function ヘッダ部分書式読み込み(ByRef StartIndex As Integer) As Boolean
        Dim i As Integer, tmpIndex As Integer
        Dim RichTBTmp As New RichTextBox
        tmpIndex = GetStartIndex(StartIndex, "ヘッダ部分書式")

        Try

            For i = 1 To cPublicVar.m_TotalpageNum
                cPublicVar.RTFHeaderArray(i) = GetstrTextFromTwoWay(tmpIndex, True)
                If cPublicVar.RTFHeaderArray(i) <> String.Empty Then
                    RichTBTmp.Rtf = cPublicVar.RTFHeaderArray(i)
                    cPublicVar.HeaderArray(i) = RichTBTmp.Text
                End If
            Next

            RichTBTmp.Dispose()
            RichTBTmp = Nothing
            Return True
        Catch
            If RichTBTmp IsNot Nothing Then
                RichTBTmp.Dispose()
                RichTBTmp = Nothing
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Footers, like headers, are read once per page, up to m_TotalpageNum.
    ''' </summary>
    Private Function フッタ読み込み(ByRef StartIndex As Integer) As Boolean
        Dim i As Integer, tmpIndex As Integer
        tmpIndex = GetStartIndex(StartIndex, "フッタ")

        Try

            For i = 1 To cPublicVar.m_TotalpageNum
                cPublicVar.FooterArray(i) = GetstrTextFromTwoWay(tmpIndex, True)
            Next
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Mirrors ヘッダ部分書式読み込み for footers; on invalid RTF, the footers already processed keep their
    ''' converted text.
    ''' </summary>
    Private Function フッタ部分書式読み込み(ByRef StartIndex As Integer) As Boolean
        Dim i As Integer, tmpIndex As Integer
        Dim RichTBTmp As New RichTextBox
        tmpIndex = GetStartIndex(StartIndex, "フッタ部分書式")

        Try

            For i = 1 To cPublicVar.m_TotalpageNum
                cPublicVar.RTFFooterArray(i) = GetstrTextFromTwoWay(tmpIndex, True)
                If cPublicVar.RTFFooterArray(i) <> String.Empty Then
                    RichTBTmp.Rtf = cPublicVar.RTFFooterArray(i)
                    cPublicVar.FooterArray(i) = RichTBTmp.Text
                End If
            Next

            RichTBTmp.Dispose()
            RichTBTmp = Nothing

            Return True
        Catch
            If RichTBTmp IsNot Nothing Then
                RichTBTmp.Dispose()
                RichTBTmp = Nothing
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the selected sheet and paper indexes, which the Default procedures use for their array
    ''' lookups.
    ''' </summary>
    Private Function ページ設定読み込み(ByRef StartIndex As Integer) As Boolean
        Dim tmpIndex As Integer = GetStartIndex(StartIndex, "ページ設定")

        Try
            cPublicVar.m_SelectedPicSheetNum = Val(GetAlbumData(tmpIndex))
            cPublicVar.m_FlagSelectedPaper = Val(GetAlbumData(tmpIndex + 1))
            Return True
        Catch
            ' On failure both values are reset to sheet 1 and paper 0, even if the first had
            ' already been read, so a half-read pair is never left behind.
            cPublicVar.m_SelectedPicSheetNum = 1
            cPublicVar.m_FlagSelectedPaper = 0
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Each side holds MaxPaperIndex + 1 values.
    ''' </summary>
    Private Function 余白読み込み(ByRef StartIndex As Integer, ByVal MaxPaperIndex As Integer) As Boolean
        Dim i As Integer
        Dim Lindex As Integer

        Lindex = GetStartIndex(StartIndex, "余白")

        Try '左余白
            ' Four blocks follow in the order left, right, top, bottom. For example, with
            ' MaxPaperIndex = 2 left is at +0..2, right at +3..5, top at +6..8 and bottom at +9..11.
            For i = 0 To MaxPaperIndex
                cPublicVar.Lmargin(i) = Val(GetAlbumData(Lindex + i))
            Next
            ' Lindex skips the whole left block, one entry per paper index, before the right block
            ' is read.
            Lindex = Lindex + (MaxPaperIndex + 1)
            For i = 0 To MaxPaperIndex
                cPublicVar.Rmargin(i) = Val(GetAlbumData(Lindex + i))
            Next
            Lindex = Lindex + (MaxPaperIndex + 1)
            For i = 0 To MaxPaperIndex
                cPublicVar.Umargin(i) = Val(GetAlbumData(Lindex + i))
            Next
            Lindex = Lindex + (MaxPaperIndex + 1)
            For i = 0 To MaxPaperIndex
                cPublicVar.Dmargin(i) = Val(GetAlbumData(Lindex + i))
            Next
            Return True
        Catch
            ' Any failure replaces all four sides for every paper index with fixed defaults (left
            ' 25, right 12, top 15, bottom 12), discarding values already read. An entry with no
            ' leading number still reads as 0 through Val rather than falling back to these
            ' defaults.
            For i = 0 To MaxPaperIndex
                cPublicVar.Lmargin(i) = 25
            Next
            For i = 0 To MaxPaperIndex
                cPublicVar.Rmargin(i) = 12
            Next
            For i = 0 To MaxPaperIndex
                cPublicVar.Umargin(i) = 15
            Next
            For i = 0 To MaxPaperIndex
                cPublicVar.Dmargin(i) = 12
            Next

            Return False
        End Try
    End Function
End Module
