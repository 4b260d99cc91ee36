' Decides whether an album page is blank: it has no photo, no comment or title text, no mame
' figure, no drawn object and no header or footer text, and no header or footer logo that is set
' to show and whose file exists. IsAlbumPageBlank reads from one of two stores. If the requested
' album is not the one on the selected tab, it reads the per-album jagged temp arrays; otherwise
' it reads the flat arrays and cAlbumObjectArray. In both stores a page's items are found at an
' offset: the item total of the earlier pages plus a 1-based item number. The private helpers
' clamp the page number first, then read that page's style flags from tmStyle through tmPageInfo.
Partial Module cAlbumMultiShow

    'タブのインデックスを保持する変数

#Region "写真 外部変数に変更 2011/6/22 外部変数に変更"

#End Region


    ''' <summary>
    ''' アルバムページにフリーオブジェクトが存在するかどうか？(マメ図、写真、アイテム)
    ''' </summary>
    ''' <param name="Index">AlbumとMamezuの判断 0-Album 1-Mamezu</param>
    ''' <param name="tmpPageNum">PageNum</param>
    ''' <returns>True - すべてのアイテムが存在しない場合、False - 1つでもアイテムが存在する場合</returns>
    ''' <remarks>2010/3/25</remarks>
    Public Function IsAlbumPageBlank(ByVal Index As Integer, ByVal tmpPageNum As Integer) As Boolean

        ' Any runtime error, such as an index past an array's end or an exception from a helper,
        ' does not reach the caller; execution resumes at the following statement.
        On Error Resume Next

        Dim j As Integer                                                'カウンター変数
        Dim i As Integer
        Dim tmpKosu As Integer                                          'ページ固有のアイテム数の取得
        Dim tmpStartKosu As Integer                                     'スタートKosu
        Dim tmpCurrentAlbumIndex As Integer                             '選択中のタブのアルバムIndex

        Dim tmpIndex As Integer

        ' The raw 0/1 value is kept because the header and footer flag getters below take this
        ' value, while every array lookup uses the index mapped by GetAlbumIndex.
        tmpIndex = Index
        Index = GetAlbumIndex(Index)
        ' Comparing the requested album with the album on the selected tab chooses the store: the
        ' temp copies when they differ, the flat arrays when they match.
        tmpCurrentAlbumIndex = GetAlbumIndex(m_AlbumTabIndex)

        ' If the page has zero items, both item loops are skipped and only the header and footer
        ' checks can make the page non-blank.
        tmpKosu = tempAlbumGetKosu(Index, tmpPageNum)                   'アイテムの数を求めます。

        ' Only this branch gates comments and titles on the page's comment and title flags; the
        ' other branch checks them unconditionally.
        If Index <> tmpCurrentAlbumIndex Then

            'マルチタブを使用しているため、前ページまでの総数を各オブジェクトの開始位置としています。
            tmpStartKosu = tempAlbumGetTotalKosu(Index, tmpPageNum - 1)  'スタートKosu

            '写真アイテムテーブルを参照し、1つでも写真が存在する場合はFalseを返します。
            For i = 1 To tmpKosu
                ' The slot is the start total plus i, so if tempAlbumGetTotalKosu returns 10 for
                ' the earlier pages and this page has 3 items, slots 11, 12 and 13 are read.
                If tempAlbumPicArray(Index)(tmpStartKosu + i) <> String.Empty Then
                    Return False
                End If

                'コメントがONの場合のみ、コメント・題目の有無を評価 ^^ 2010/4/23 修正
                If GetAlbumFlagComment(Index, tmpPageNum) Then
                    ' Comment text, RTF comment text and the mame picture count only while the
                    ' page's comment flag is on, so hidden comment content leaves the page blank.
                    If tempAlbumCommentArray(Index)(tmpStartKosu + i) <> String.Empty Then
                        'コメントテーブルを参照し、1つでもコメントが存在する場合はFalseを返します。
                        Return False
                    End If
                    If tempAlbumRTFCommentArray(Index)(tmpStartKosu + i) <> String.Empty Then
                        'RTFコメントテーブルを参照し、1つでもコメントが存在する場合はFalseを返します。
                        Return False
                    End If
                    If (tempAlbumMamezuPicArray(Index)(tmpStartKosu + i) <> String.Empty) Then
                        'マメねこを参照し、マメ図が存在する場合はFalseを返します。(1枚目)
                        Return False
                    End If
                End If
                If GetAlbumFlagTitle(Index, tmpPageNum) Then
                    ' Plain and RTF titles likewise count only when the page's title flag is on.
                    If tempAlbumTitleArray(Index)(tmpStartKosu + i) <> String.Empty Then
                        'タイトルテーブルを参照し、1つでもコメントが存在する場合はFalseを返します。
                        Return False
                    End If

                    If tempAlbumRTFTitleArray(Index)(tmpStartKosu + i) <> String.Empty Then
                        'RTFタイトルテーブルを参照し、1つでもコメントが存在する場合はFalseを返します。
                        Return False
                    End If
                End If

                'アイテムテーブルを参照し、1つでもアイテムが存在する場合はFalseを返します。
                For j = 0 To 1
                    ' j covers both values, 0 and 1, of each object table's first index, so an
                    ' entry greater than zero under either value marks the page as used.
                    If tempAlbumYokoTextBoxArray(Index)(j)(tmpStartKosu + i) > 0 Then Return False
                    If tempAlbumTateTextBoxArray(Index)(j)(tmpStartKosu + i) > 0 Then Return False
                    If tempAlbumArrowArray(Index)(j)(tmpStartKosu + i) > 0 Then Return False
                    If tempAlbumEllipseArray(Index)(j)(tmpStartKosu + i) > 0 Then Return False
                    If tempAlbumRectArray(Index)(j)(tmpStartKosu + i) > 0 Then Return False
                    If tempAlbumLineArray(Index)(j)(tmpStartKosu + i) > 0 Then Return False
                    If tempAlbumBracketsArray(Index)(j)(tmpStartKosu + i) > 0 Then Return False
                    If tempAlbumCurlyBraceArray(Index)(j)(tmpStartKosu + i) > 0 Then Return False
                    If tempAlbumLeftBracketArray(Index)(j)(tmpStartKosu + i) > 0 Then Return False
                    If tempAlbumClipPicArray(Index)(j)(tmpStartKosu + i) > 0 Then Return False
                    If tempAlbumLineBalloonArray(Index)(j)(tmpStartKosu + i) > 0 Then Return False
                    If tempAlbumPolygonArray(Index)(j)(tmpStartKosu + i) > 0 Then Return False
                    If tempAlbumPoleArray(Index)(j)(tmpStartKosu + i) > 0 Then Return False
                    If tempAlbumGroupArray(Index)(j)(tmpStartKosu + i) > 0 Then Return False
                    If tempAlbumMeasureArray(Index)(j)(tmpStartKosu + i) > 0 Then Return False
                    If tempAlbumLeadArray(Index)(j)(tmpStartKosu + i) > 0 Then Return False
                    If tempAlbumAddLineArray(Index)(j)(tmpStartKosu + i) > 0 Then Return False
                Next j

            Next i

            ' Header and footer text are indexed by page number, not by item offset; plain or RTF
            ' text on either side is enough. Or evaluates both operands.
            If tempAlbumHeaderArray(Index)(tmpPageNum) <> String.Empty Or tempAlbumRTFHeaderArray(Index)(tmpPageNum) <> String.Empty Then Return False
            If tempAlbumFooterArray(Index)(tmpPageNum) <> String.Empty Or tempAlbumRTFFooterArray(Index)(tmpPageNum) <> String.Empty Then Return False

            'ヘッダーが書かれていればFalseを返します。
            If GetAlbumFlagHeader(tmpIndex, tmpPageNum) And GetAlbumHeaderLogoFlagShow(tmpIndex, tmpPageNum) And HeaderFooterLogoFileExists(cPublicVar.EnumPHFTC.mm_TextHeader) Then
                ' A logo makes the page non-blank only if three things hold: the header is
                ' enabled, its logo is set to show, and the logo file exists. And calls all three
                ' functions even when the first returns False.
                Return False
            End If

            'フッターが書かれていればFalseを返します。
            If GetAlbumFlagFooter(tmpIndex, tmpPageNum) And GetAlbumFooterLogoFlagShow(tmpIndex, tmpPageNum) And HeaderFooterLogoFileExists(cPublicVar.EnumPHFTC.mm_TextFooter) Then
                Return False
            End If


        Else

            'マルチタブを使用していないため、前ページまでの総数を各オブジェクトの開始位置としています。
            tmpStartKosu = GetTotalKosu(tmpPageNum - 1)  'スタートKosu

            '写真アイテムテーブルを参照し、1つでも写真が存在する場合はFalseを返します。
            For i = 1 To tmpKosu
                ' Same offset scheme as the other branch, but the start total comes from
                ' GetTotalKosu and the flat arrays are indexed directly by the offset.
                If PicArray(tmpStartKosu + i) <> String.Empty Then
                    Return False
                End If

                ' Comments, RTF comments, mame pictures and titles are checked here whatever the
                ' page's comment and title flags are.
                If CommentArray(tmpStartKosu + i) <> String.Empty Then
                    'コメントテーブルを参照し、1つでもコメントが存在する場合はFalseを返します。
                    Return False
                End If
                If RTFCommentArray(tmpStartKosu + i) <> String.Empty Then
                    'RTFコメントテーブルを参照し、1つでもコメントが存在する場合はFalseを返します。
                    Return False
                End If

                If (MamezuPicArray(tmpStartKosu + i) <> String.Empty) Then
                    'マメねこを参照し、マメ図が存在する場合はFalseを返します。(1枚目)
                    Return False
                End If

                If TitleArray(tmpStartKosu + i) <> String.Empty Then
                    'タイトルテーブルを参照し、1つでもコメントが存在する場合はFalseを返します。
                    Return False
                End If

                If RTFTitleArray(tmpStartKosu + i) <> String.Empty Then
                    'RTFタイトルテーブルを参照し、1つでもコメントが存在する場合はFalseを返します。
                    Return False
                End If

                'アイテムテーブルを参照し、1つでもアイテムが存在する場合はFalseを返します。
                For j = 0 To 1
                    ' The two-dimensional tables take the 0/1 value first and the item offset
                    ' second, matching the jagged layout read in the other branch.
                    If cAlbumObjectArray.YokoTextBoxArray(j, tmpStartKosu + i) > 0 Then Return False
                    If cAlbumObjectArray.TateTextBoxArray(j, tmpStartKosu + i) > 0 Then Return False
                    If cAlbumObjectArray.ArrowArray(j, tmpStartKosu + i) > 0 Then Return False
                    If cAlbumObjectArray.EllipseArray(j, tmpStartKosu + i) > 0 Then Return False
                    If cAlbumObjectArray.RectArray(j, tmpStartKosu + i) > 0 Then Return False
                    If cAlbumObjectArray.LineArray(j, tmpStartKosu + i) > 0 Then Return False
                    If cAlbumObjectArray.BracketsArray(j, tmpStartKosu + i) > 0 Then Return False
                    If cAlbumObjectArray.CurlyBraceArray(j, tmpStartKosu + i) > 0 Then Return False
                    If cAlbumObjectArray.LeftBracketArray(j, tmpStartKosu + i) > 0 Then Return False
                    If cAlbumObjectArray.ClipPicArray(j, tmpStartKosu + i) > 0 Then Return False
                    If cAlbumObjectArray.LineBalloonArray(j, tmpStartKosu + i) > 0 Then Return False
                    If cAlbumObjectArray.PolygonArray(j, tmpStartKosu + i) > 0 Then Return False
                    If cAlbumObjectArray.PoleArray(j, tmpStartKosu + i) > 0 Then Return False
                    If cAlbumObjectArray.GroupArray(j, tmpStartKosu + i) > 0 Then Return False
                    If cAlbumObjectArray.MeasureArray(j, tmpStartKosu + i) > 0 Then Return False
                    If cAlbumObjectArray.LeadArray(j, tmpStartKosu + i) > 0 Then Return False
                    If cAlbumObjectArray.AddLineArray(j, tmpStartKosu + i) > 0 Then Return False
                Next j
            Next i

            ' Same page-indexed header and footer text test as in the other branch, against the
            ' flat arrays.
            If HeaderArray(tmpPageNum) <> String.Empty Or RTFHeaderArray(tmpPageNum) <> String.Empty Then Return False
            If FooterArray(tmpPageNum) <> String.Empty Or RTFFooterArray(tmpPageNum) <> String.Empty Then Return False

            'ヘッダーが書かれていればFalseを返します。
            If GetFlagHeader(tmpPageNum) And GetHeaderLogoFlagShow(tmpPageNum) And HeaderFooterLogoFileExists(cPublicVar.EnumPHFTC.mm_TextHeader) Then
                ' These logo checks use the single-store getters, which read the page's style
                ' through tmPageInfo rather than taking a tab index.
                Return False
            End If
            'フッターが書かれていればFalseを返します。
            If GetFlagFooter(tmpPageNum) And GetFooterLogoFlagShow(tmpPageNum) And HeaderFooterLogoFileExists(cPublicVar.EnumPHFTC.mm_TextFooter) Then
                Return False
            End If

        End If

        ' Reached only after every check above failed to return, including the case of a page with
        ' no items and no header or footer content.
        Return True


    End Function

    ''' <summary>
    ''' ヘッダーロゴファイルは存在しているか？
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>2013.07.10</remarks>
    Private Function HeaderFooterLogoFileExists(tmpPHFTCSelect As cPublicVar.EnumPHFTC) As Boolean
        ' The path comes from cDrawPicture for the header or footer selector passed in, and the
        ' result is whether a file exists at that path.
        Return My.Computer.FileSystem.FileExists(cDrawPicture.GetHeaderFooterLogoFilePath(tmpPHFTCSelect))
    End Function

    ''' <summary>
    ''' ヘッダーロゴ表示フラグを取得する
    ''' </summary>
    ''' <param name="PageNum">ページ番号</param>
    ''' <returns>Boolean</returns>
    Private Function GetHeaderLogoFlagShow(PageNum As Integer) As Boolean
        ' The page number is clamped before indexing tmPageInfo. The page's layout style, selected
        ' sheet number and paper flag then pick the tmStyle entry whose header logo flag is
        ' returned.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        Return tmStyle(tmPageInfo(PageNum).tmLayoutStyle, tmPageInfo(PageNum).tmSelectedPicSheetNum, tmPageInfo(PageNum).tmFlagSelectedPaper).tmHeaderLogoinfo.FlagShow
    End Function

    ''' <summary>
    ''' フッターロゴ表示フラグを取得する
    ''' </summary>
    ''' <param name="PageNum">ページ番号</param>
    ''' <returns>Boolean</returns>
    Private Function GetFooterLogoFlagShow(PageNum As Integer) As Boolean
        ' Same lookup as the header version, reading the footer logo flag instead.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        Return tmStyle(tmPageInfo(PageNum).tmLayoutStyle, tmPageInfo(PageNum).tmSelectedPicSheetNum, tmPageInfo(PageNum).tmFlagSelectedPaper).tmFooterLogoinfo.FlagShow
    End Function

    ''' <summary>
    ''' ヘッダー表示フラグを取得する
    ''' </summary>
    ''' <param name="PageNum">ページ番号</param>
    ''' <returns>Boolean</returns>
    Private Function GetFlagHeader(PageNum As Integer) As Boolean
        Dim RetFlag As Boolean
        ' This is the only getter wrapped in Try; on any exception RetFlag keeps its default
        ' False, so the header counts as disabled.
        Try
            PageNum = GetOnCaseOfInvalidPageNum(PageNum)
            RetFlag = tmStyle(tmPageInfo(PageNum).tmLayoutStyle, tmPageInfo(PageNum).tmSelectedPicSheetNum, tmPageInfo(PageNum).tmFlagSelectedPaper).tmFlagHeader
        Catch
        End Try
        Return RetFlag
    End Function

    ''' <summary>
    ''' フッター表示フラグを取得する
    ''' </summary>
    ''' <param name="PageNum">ページ番号</param>
    ''' <returns>Boolean</returns>
    Private Function GetFlagFooter(PageNum As Integer) As Boolean
        ' Unlike GetFlagHeader, this getter has no Try, so an exception from the lookup goes to
        ' the caller.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        Return tmStyle(tmPageInfo(PageNum).tmLayoutStyle, tmPageInfo(PageNum).tmSelectedPicSheetNum, tmPageInfo(PageNum).tmFlagSelectedPaper).tmFlagFooter
    End Function

    ''' <summary>
    ''' ページ番号の不正対応
    ''' </summary>
    ''' <param name="PageNum">ページ番号</param>
    ''' <returns>整合されたページ番号</returns>
    ''' <remarks>2014.08.31</remarks>
    Private Function GetOnCaseOfInvalidPageNum(PageNum As Integer) As Integer
        ' Out-of-range page numbers are pulled to the nearest valid index. If GetUbound reports 5
        ' for tmPageInfo, then -1 becomes 0, 9 becomes 5, and 3 stays 3.
        If PageNum < 0 Then
            Return 0
        ElseIf PageNum > GetUbound(tmPageInfo, 0) Then
            Return GetUbound(tmPageInfo, 0)
        End If
        Return PageNum
    End Function

End Module
