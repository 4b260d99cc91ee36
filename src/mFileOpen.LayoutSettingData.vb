' Loads the layout settings of an opened file from a flat array of strings, starting at index k,
' into the per-paper style table cPublicVar.tmStyle, the names in cPublicVar.tmLayoutName and the
' board styles in mObjectCommon.m_BKBoardStyleInfo. Values are taken strictly in file order: for
' each paper, a run of 24-value blocks with one value per cell of a 4 by 6 grid; then the board
' styles once; then blocks that cover every cell of every paper. Which blocks exist depends on the
' version name, so each version check must match the layout the file was written with. On return k
' points just past the last value read, so the caller can keep reading from there.
Partial Module mFileOpen

    ''' <summary>
    ''' VerName decides which optional blocks are read, k is the index of the first value and is
    ''' moved forward in place, and FlagArrayList picks the source: strXData when False,
    ''' m_strXDataArrayList when True. No length check is made, so a read past the end of the source
    ''' raises IndexOutOfRangeException, which leaves this method unless it happens inside one of
    ''' the three Try blocks near the end.
    ''' </summary>
    Public Sub SetLayoutSettingData(ByVal VerName As String, ByRef k As Integer, ByVal FlagArrayList As Boolean)
        Dim i As Integer, j As Integer, l As Integer, iNum As Integer
        Dim bFlag As Boolean
        Dim MaxPaperIndex As Integer
        Dim TmpXData() As String

        If FlagArrayList = False Then
            ' Assigning an array copies only its reference, so TmpXData and strXData are the same
            ' array here; this method only reads from it.
            TmpXData = strXData
        Else
            ' ArrayList.ToArray(Type) builds a new String array from the list and throws
            ' InvalidCastException if an element is not a String.
            TmpXData = CType(m_strXDataArrayList.ToArray(GetType(String)), String())
        End If

        ' IsVersionNameOver compares the numbers of both the "Ver" and the "ProVer" names, so an
        ' older "Ver" name stays below ProVer2.03.18. The result picks 10 papers (0 to 9) or 4
        ' papers (0 to 3).
        If IsVersionNameOver(VerName, "ProVer2.03.18", String.Empty) Then
            ' When the check passes, all 10 papers are read, each taking 1584 to 2040 values
            ' depending on the version groups below.
            MaxPaperIndex = 9
        Else
            ' With only 4 papers read, papers 4 to 9 are not touched by the per-paper loop; they
            ' keep their current values, except in the later blocks that always set all 10 papers.
            MaxPaperIndex = 3
        End If
        ' Empties the names of the papers about to be read. The loop below fills the same cells,
        ' so an empty name remains only where that loop stops early, for example when an index
        ' past the end of TmpXData throws and leaves this method.
        For l = 0 To MaxPaperIndex
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmLayoutName(i, j, l) = String.Empty
                Next j
            Next i
        Next l

        ' Each block holds 24 values for a 4 by 6 grid, stored row by row. The value for (i, j)
        ' sits at k + j + 6 * i, so (2, 3) is read from k + 15. One paper takes 66 blocks (1584
        ' values) when none of the version groups below apply, and 85 blocks (2040 values) when
        ' all of them do. Ten papers with every group present take 20400 values.
        For l = 0 To MaxPaperIndex
            '========首ページから××ページ表示項目========
            For i = 0 To 3
                For j = 0 To 5
                    ' Worked example: when no version group applies, paper 1 starts 1584 values
                    ' after paper 0, so cell (1, 4) of paper 1 is read from the starting k plus
                    ' 1584 + 6 * 1 + 4 = 1594.
                    cPublicVar.tmLayoutName(i, j, l) = TmpXData(k + j + 6 * i)
                Next j
            Next i
            ' Each block moves k by exactly 24 after its loops, not inside them, so the index k +
            ' j + 6 * i stays relative to the block's first value throughout the loops.
            k = k + 24      '首ページから××ページ表示項目
            '=============================================

            '========縦段数========
            For i = 0 To 3
                For j = 0 To 5
                    '   セルの高さ初期値１  '２００７／４/１８変更’
                    If Val(TmpXData(k + j + 6 * i)) > 0 Then
                        cPublicVar.tmStyle(i, j, l).tmTatenum = Val(TmpXData(k + j + 6 * i))
                    Else
                        cPublicVar.tmStyle(i, j, l).tmTatenum = 1
                    End If
                Next j
            Next i
            k = k + 24      '縦段数
            '=====================

            '========横段数========
            For i = 0 To 3
                For j = 0 To 5
                    If Val(TmpXData(k + j + 6 * i)) > 0 Then
                        ' Same fallback as tmTatenum above: any entry that Val reads as 0 or less
                        ' is stored as 1.
                        cPublicVar.tmStyle(i, j, l).tmYokonum = Val(TmpXData(k + j + 6 * i))
                    Else
                        cPublicVar.tmStyle(i, j, l).tmYokonum = 1
                    End If
                Next j
            Next i
            k = k + 24      '横段数
            '=====================

            '========ヘッダーの高さ========
            For i = 0 To 3
                For j = 0 To 5
                    ' From here on, numeric fields take Val of the text with no fallback, so an
                    ' empty or non-numeric entry becomes 0 rather than a default.
                    cPublicVar.tmStyle(i, j, l).tmHeadH = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'ヘッダーの高さ
            '=============================

            '========フッターの高さ========
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmFootH = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'フッターの高さ
            '=============================

            '========タイトル行の変更幅========
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmTitleH = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'タイトル行の変更幅
            '=============================
            '========コメント行の変更幅========
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmCommentH = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'コメント行の変更幅
            '=============================

            '========写真間水平方向の空き========
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmHPV = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      '写真間水平方向の空き
            '=====================================

            '========写真間水垂直方向の空き========
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmFPV = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      '写真間水垂直方向の空き
            '=====================================

            '========コメント間水平方向の空き========
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmPPV = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'コメント間水平方向の空き
            '=====================================

            '========コメント間水垂直方向の空き========
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmPPH = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'コメント間水垂直方向の空き
            '=====================================

            '========写真コメント間水平空き========
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmPCV = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      '写真コメント間水平空き
            '=====================================

            '========写真コメント間水垂直空き========
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmPCH = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      '写真コメント間水垂直空き
            '=====================================

            '========写真のアスペクト比========
            For i = 0 To 3
                For j = 0 To 5
                    ' Val ignores the current culture, always treats a period as the decimal point
                    ' and stops at the first character it cannot use, so "1.5" reads as 1.5 while
                    ' "1,5" reads as 1.
                    cPublicVar.tmStyle(i, j, l).tmnRatio = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      '写真のアスペクト比
            '===============================

            '========写真サイズ========
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmPhotoMin = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      '写真サイズ
            '=========================

            '========コメント幅（広）========
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmCommentMinW = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'コメント幅（広）
            '==============================

            '========コメント幅（狭）========
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmCommentMaxW = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'コメント幅（狭）
            '==============================

            '========タイトル表示========
            For i = 0 To 3
                For j = 0 To 5
                    ' Flag fields like this one get the raw string with no Val. VB converts it to
                    ' the field's declared type on assignment, and text that does not convert to
                    ' that type throws InvalidCastException, which leaves this method.
                    cPublicVar.tmStyle(i, j, l).tmFlagTitle = TmpXData(k + j + 6 * i)
                Next j
            Next i
            k = k + 24      'タイトル表示
            '==========================

            '========コメント表示========
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmFlagComment = TmpXData(k + j + 6 * i)
                Next j
            Next i
            k = k + 24      'コメント表示
            '==========================

            '========ヘッダー表示========
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmFlagHeader = TmpXData(k + j + 6 * i)
                Next j
            Next i
            k = k + 24      'ヘッダー表示
            '==========================

            '========フッター表示========
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmFlagFooter = TmpXData(k + j + 6 * i)
                Next j
            Next i
            k = k + 24      'フッター表示
            '==========================
            '========写真フォント========
            For i = 0 To 3
                For j = 0 To 5
                    ' Font names go through Val, so this slot is read as a number, not a face
                    ' name; any text without a leading number becomes 0.
                    cPublicVar.tmStyle(i, j, l).tmPicFont.tmFontName = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      '写真フォント（名前）
            '---------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmPicFont.tmFontSize = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      '写真フォント（大きさ）
            '---------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmPicFont.tmStyle1 = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      '写真フォント（スタイル１）
            '---------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmPicFont.tmStyle2 = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      '写真フォント（スタイル２）
            '---------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmPicFont.tmStyleColor = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      '写真フォント（色）
            '===========================

            '========タイトルフォント========
            For i = 0 To 3
                For j = 0 To 5
                    ' The title, comment, header and footer fonts each take ten blocks in one
                    ' order: tmFontName, tmFontBold, tmFontSize, tmFontColor, tmAlignH, tmAlignV,
                    ' tmULine, tmStyle1, tmStyle2, tmStyleColor. The photo font above takes only
                    ' five blocks, with no bold, font color, alignment or underline blocks.
                    cPublicVar.tmStyle(i, j, l).tmTitleFont.tmFontName = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'タイトルフォント（名前）
            '-----------------------------
            For i = 0 To 3
                For j = 0 To 5
                    ' tmFontBold, like tmULine further down, is assigned the raw string, so it
                    ' follows the flag conversion rule rather than Val.
                    cPublicVar.tmStyle(i, j, l).tmTitleFont.tmFontBold = TmpXData(k + j + 6 * i)
                Next j
            Next i
            k = k + 24      'タイトルフォント（太字）
            '-----------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmTitleFont.tmFontSize = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'タイトルフォント（大きさ）
            '-----------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmTitleFont.tmFontColor = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'タイトルフォント（色）
            '-----------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmTitleFont.tmAlignH = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'タイトルフォント（水平方向配置）
            '-----------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmTitleFont.tmAlignV = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'タイトルフォント（垂直方向配置）
            '-----------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmTitleFont.tmULine = TmpXData(k + j + 6 * i)
                Next j
            Next i
            k = k + 24      'タイトルフォント（下線）
            '-----------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmTitleFont.tmStyle1 = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'タイトルフォント（スタイル１）
            '-----------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmTitleFont.tmStyle2 = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'タイトルフォント（スタイル２）
            '-----------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmTitleFont.tmStyleColor = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'タイトルフォント（テキスト色）
            '============================

            '２００３／２／３データ格納時
            If mFileSave.IsVersionNameOver(VerName, "Ver1.01", "Ver1.02") = True Then
                ' The group spans four blocks, 96 values. This step passes over the first block
                ' without reading it, and each of the three loops after it reads one block.
                k = k + 24

                '========タイトル写真表示比率有効フラグ========
                For i = 0 To 3
                    For j = 0 To 5
                        bFlag = TmpXData(k + j + 6 * i)
                    Next j
                Next i
                k = k + 24   'タイトル写真表示比率有効フラグ
                '==============================================

                '========タイトル上下空白========
                For i = 0 To 3
                    For j = 0 To 5
                        iNum = Val(TmpXData(k + j + 6 * i))
                    Next j
                Next i
                k = k + 24      'タイトル上下空白
                '================================

                '========コメント上下空白========
                For i = 0 To 3
                    For j = 0 To 5
                        iNum = Val(TmpXData(k + j + 6 * i))
                    Next j
                Next i
                k = k + 24      'コメント上下空白
                '================================
            End If

            ' The version-gated groups sit between the title font and the comment font in the
            ' file, in this order. Adding, removing or moving a group changes where every later
            ' field is read from, for this paper and all papers after it.
            If mFileSave.IsVersionNameOver(VerName, "Ver1.10", String.Empty) = True Then
                '========タイトルフォント自動選択========
                For i = 0 To 3
                    For j = 0 To 5
                        ' This group adds six blocks, 144 values, to every paper when the Ver1.10
                        ' check passes.
                        cPublicVar.tmStyle(i, j, l).tmTitleShowSelect = Val(TmpXData(k + j + 6 * i))
                    Next j
                Next i
                k = k + 24          'タイトルフォント（自動選択）
                '=============================

                '========コメントフォント自動選択========
                For i = 0 To 3
                    For j = 0 To 5
                        cPublicVar.tmStyle(i, j, l).tmCommentShowSelect = Val(TmpXData(k + j + 6 * i))
                    Next j
                Next i
                k = k + 24          'コメントフォント（自動選択）
                '=============================

                '========ファイル拡張子========
                For i = 0 To 3
                    For j = 0 To 5
                        ' Read through Val like the font names, so the extension setting is stored
                        ' as a number.
                        cPublicVar.tmStyle(i, j, l).tmFileExtention = Val(TmpXData(k + j + 6 * i))
                    Next j
                Next i
                k = k + 24      'ファイル拡張子
                '==============================

                '========写真番号の日付選択========
                For i = 0 To 3
                    For j = 0 To 5
                        cPublicVar.tmStyle(i, j, l).tmPictureDateFormat = Val(TmpXData(k + j + 6 * i))
                    Next j
                Next i
                k = k + 24      '写真番号の日付選択
                '=================================

                '========写真番号の指定文字チェック========
                For i = 0 To 3
                    For j = 0 To 5
                        cPublicVar.tmStyle(i, j, l).tmFlagDatePrefix = TmpXData(k + j + 6 * i)
                    Next j
                Next i
                k = k + 24      '写真番号の指定文字チェック
                '========================================

                '========写真番号の指定文字========
                For i = 0 To 3
                    For j = 0 To 5
                        ' tmstrDatePrefix here and the two tmstrPicNumFormat strings below keep
                        ' the raw text, so an empty entry stays an empty string rather than
                        ' becoming 0.
                        cPublicVar.tmStyle(i, j, l).tmstrDatePrefix = TmpXData(k + j + 6 * i)
                    Next j
                Next i
                k = k + 24      '写真番号の指定文字
                '==================================
            End If

            ' This check is made on its own, not nested in the Ver1.10 check, so either group can
            ' be read without the other; this group adds four blocks, 96 values.
            If mFileSave.IsVersionNameOver(VerName, "Ver1.20", String.Empty) = True Then
                '========写真アルファベット前文字列========
                For i = 0 To 3
                    For j = 0 To 5
                        cPublicVar.tmStyle(i, j, l).tmstrPicNumFormatLeft = TmpXData(k + j + 6 * i)
                    Next j
                Next i
                k = k + 24      '写真アルファベット前文字列
                '==========================================

                '========写真アルファベット後文字列========
                For i = 0 To 3
                    For j = 0 To 5
                        cPublicVar.tmStyle(i, j, l).tmstrPicNumFormatRight = TmpXData(k + j + 6 * i)
                    Next j
                Next i
                k = k + 24      '写真アルファベット後文字列
                '==========================================

                '========写真開始スタート番号========
                For i = 0 To 3
                    For j = 0 To 5
                        ' tmPicStartNum goes through Val, so an empty entry gives a start number
                        ' of 0.
                        cPublicVar.tmStyle(i, j, l).tmPicStartNum = Val(TmpXData(k + j + 6 * i))
                    Next j
                Next i
                k = k + 24      '写真開始スタート番号
                '====================================

                '========番号とアルファベットの順番選択========
                For i = 0 To 3
                    For j = 0 To 5
                        cPublicVar.tmStyle(i, j, l).tmPicNumFormat = Val(TmpXData(k + j + 6 * i))
                    Next j
                Next i
                k = k + 24      '番号とアルファベットの順番選択
                '============================================
            End If

            '========コメントフォント========
            For i = 0 To 3
                For j = 0 To 5
                    ' The comment font's position depends on the optional groups. With paper 0
                    ' starting at k = 0, it begins at 36 * 24 = 864 when none of the three groups
                    ' above applies, and at 50 * 24 = 1200 when all three do.
                    cPublicVar.tmStyle(i, j, l).tmCommentFont.tmFontName = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'コメントフォント（名前）
            '---------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmCommentFont.tmFontBold = TmpXData(k + j + 6 * i)
                Next j
            Next i
            k = k + 24      'コメントフォント（太字）
            '---------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmCommentFont.tmFontSize = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'コメントフォント（大きさ）
            '---------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmCommentFont.tmFontColor = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'コメントフォント（色）
            '---------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmCommentFont.tmAlignH = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'コメントフォント（水平方向配置）
            '---------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmCommentFont.tmAlignV = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'コメントフォント（垂直方向配置）
            '---------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmCommentFont.tmULine = TmpXData(k + j + 6 * i)
                Next j
            Next i
            k = k + 24      'コメントフォント（下線）
            '---------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmCommentFont.tmStyle1 = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'コメントフォント（スタイル１）
            '---------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmCommentFont.tmStyle2 = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'コメントフォント（スタイル２）
            '---------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmCommentFont.tmStyleColor = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'コメントフォント（テキスト色）
            '===========================

            '========ヘッダーフォント========
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmHeaderFont.tmFontName = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'ヘッダーフォント（名前）
            '------------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmHeaderFont.tmFontBold = TmpXData(k + j + 6 * i)
                Next j
            Next i
            k = k + 24      'ヘッダーフォント（太字）
            '------------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmHeaderFont.tmFontSize = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'ヘッダーフォント（大きさ）
            '------------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmHeaderFont.tmFontColor = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'ヘッダーフォント（色）
            '------------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmHeaderFont.tmAlignH = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'ヘッダーフォント（水平方向配置）
            '------------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmHeaderFont.tmAlignV = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'ヘッダーフォント（垂直方向配置）
            '------------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmHeaderFont.tmULine = TmpXData(k + j + 6 * i)
                Next j
            Next i
            k = k + 24      'ヘッダーフォント（下線）
            '------------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmHeaderFont.tmStyle1 = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'ヘッダーフォント（スタイル１）
            '------------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmHeaderFont.tmStyle2 = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'ヘッダーフォント（スタイル２）
            '------------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmHeaderFont.tmStyleColor = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'ヘッダーフォント（テキスト色）
            '===============================

            '========フッターフォント========
            For i = 0 To 3
                For j = 0 To 5
                    ' The header font above and this footer font keep the same ten-block order as
                    ' the title and comment fonts, each starting where the previous font ended.
                    cPublicVar.tmStyle(i, j, l).tmFooterFont.tmFontName = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'フッターフォント（名前）
            '------------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmFooterFont.tmFontBold = TmpXData(k + j + 6 * i)
                Next j
            Next i
            k = k + 24      'フッターフォント（太字）
            '------------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmFooterFont.tmFontSize = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'フッターフォント（大きさ）
            '------------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmFooterFont.tmFontColor = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'フッターフォント（色）
            '------------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmFooterFont.tmAlignH = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'フッターフォント（水平方向配置）
            '------------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmFooterFont.tmAlignV = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'フッターフォント（垂直方向配置）
            '------------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmFooterFont.tmULine = TmpXData(k + j + 6 * i)
                Next j
            Next i
            k = k + 24      'フッターフォント（下線）
            '------------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmFooterFont.tmStyle1 = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'フッターフォント（スタイル１）
            '------------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmFooterFont.tmStyle2 = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            k = k + 24      'フッターフォント（スタイル２）
            '------------------------------
            For i = 0 To 3
                For j = 0 To 5
                    cPublicVar.tmStyle(i, j, l).tmFooterFont.tmStyleColor = Val(TmpXData(k + j + 6 * i))
                Next j
            Next i
            ' At this point a paper has used 66 blocks plus whichever optional groups were read
            ' above.
            k = k + 24      'フッターフォント（テキスト色）
            '===============================

            If cDrawPicture.IsVerNameOverVersion109(VerName) = True Then
                '========マメズフォント========
                For i = 0 To 3
                    ' This group is gated by cDrawPicture.IsVerNameOverVersion109, a different
                    ' check from the IsVersionNameOver calls above. It holds five blocks:
                    ' tmStyle1, tmStyle2, tmStyleColor and tmAlignH of tmMamezuFont, then
                    ' tmMamezuShow.
                    For j = 0 To 5
                        cPublicVar.tmStyle(i, j, l).tmMamezuFont.tmStyle1 = Val(TmpXData(k + j + 6 * i))
                    Next j
                Next i
                k = k + 24   'マメズフォント（スタイル１）
                '-----------------------------
                For i = 0 To 3
                    For j = 0 To 5
                        cPublicVar.tmStyle(i, j, l).tmMamezuFont.tmStyle2 = Val(TmpXData(k + j + 6 * i))
                    Next j
                Next i
                k = k + 24  'マメズフォント（スタイル２）
                '-----------------------------
                For i = 0 To 3
                    For j = 0 To 5
                        cPublicVar.tmStyle(i, j, l).tmMamezuFont.tmStyleColor = Val(TmpXData(k + j + 6 * i))
                    Next j
                Next i
                k = k + 24   'マメズフォント（テキスト色）
                '-----------------------------
                For i = 0 To 3
                    For j = 0 To 5
                        cPublicVar.tmStyle(i, j, l).tmMamezuFont.tmAlignH = Val(TmpXData(k + j + 6 * i))
                    Next j
                Next i
                k = k + 24      'マメズフォント（水平方向配置）
                '------------------------------
                For i = 0 To 3
                    For j = 0 To 5
                        ' tmMamezuShow is the raw string, so it follows the same conversion rule
                        ' as the flag fields above.
                        cPublicVar.tmStyle(i, j, l).tmMamezuShow = TmpXData(k + j + 6 * i)
                    Next j
                Next i
                k = k + 24      'マメズ表示
                '==============================
            End If

        Next l

        ' Board styles are stored once, after all papers, not per paper. How many values each
        ' style takes comes from the sizes of the in-memory arrays, not from the file, so those
        ' sizes must match the ones in use when the file was written. Example: with five row
        ' designs and no list strings, one style takes 1 name + 5 + 21 fixed values = 27 values.
        If mFileSave.IsVersionNameOver(VerName, "ProVer2.07.17", String.Empty) = True Then

            ' l is reused here as the board style index; the paper loop is over, and the per-cell
            ' blocks below restart l from 0. Unlike the blocks above, each value here moves k by
            ' one as it is read.
            For l = 0 To cPublicVar.GetUbound(mObjectCommon.m_BKBoardStyleInfo, 0)
                ' The style name is raw text and takes exactly one value.
                mObjectCommon.m_BKBoardStyleInfo(l).tmStyleName = TmpXData(k)
                k = k + 1

                '========表示(行)========
                For i = 0 To cPublicVar.GetUbound(mObjectCommon.m_BKBoardStyleInfo(l).tmRowDesign, 0)
                    ' Each row design is taken as raw text, one value per entry of tmRowDesign;
                    ' this method does not resize the array.
                    mObjectCommon.m_BKBoardStyleInfo(l).tmRowDesign(i) = TmpXData(k)
                    k = k + 1
                Next i
                ' Files that pass the ProVer2.11.42 check carry the two list-string arrays between
                ' the row designs and the fixed fields. For other files the lists keep their
                ' current contents, and the fixed fields follow the row designs directly.
                If mFileSave.IsVersionNameOver(VerName, "ProVer2.11.42", String.Empty) = True Then
                    ' Example: with 5 row designs and 3 strings in each list, one style takes 1 +
                    ' 5 + 3 + 3 + 21 = 33 values.
                    For i = 0 To cPublicVar.GetUbound(mObjectCommon.m_BKBoardStyleInfo(l).tmRowItem1ListString, 0)
                        mObjectCommon.m_BKBoardStyleInfo(l).tmRowItem1ListString(i) = TmpXData(k)
                        k = k + 1
                    Next i
                    For i = 0 To cPublicVar.GetUbound(mObjectCommon.m_BKBoardStyleInfo(l).tmRowItem2ListString, 0)
                        mObjectCommon.m_BKBoardStyleInfo(l).tmRowItem2ListString(i) = TmpXData(k)
                        k = k + 1
                    Next i
                End If
                '========背景(枠)========
                mObjectCommon.m_BKBoardStyleInfo(l).tmBKBoardStyle.tmRatioIndex = Val(TmpXData(k))
                ' The 21 fixed values are read at offsets 0 to 20 from k, and k moves past them in
                ' one step at the end. Offsets 0 to 8 fill tmBKBoardStyle; tmAddShade at k + 5 is
                ' the only raw string among them, and the rest go through Val.
                mObjectCommon.m_BKBoardStyleInfo(l).tmBKBoardStyle.tmBackColorIndex = Val(TmpXData(k + 1))
                mObjectCommon.m_BKBoardStyleInfo(l).tmBKBoardStyle.tmLineColorIndex = Val(TmpXData(k + 2))
                mObjectCommon.m_BKBoardStyleInfo(l).tmBKBoardStyle.tmOuterLineWeightIndex = Val(TmpXData(k + 3))
                mObjectCommon.m_BKBoardStyleInfo(l).tmBKBoardStyle.tmInnerLineWeightIndex = Val(TmpXData(k + 4))
                mObjectCommon.m_BKBoardStyleInfo(l).tmBKBoardStyle.tmAddShade = TmpXData(k + 5)
                mObjectCommon.m_BKBoardStyleInfo(l).tmBKBoardStyle.tmWidthIndex = Val(TmpXData(k + 6))
                mObjectCommon.m_BKBoardStyleInfo(l).tmBKBoardStyle.tmLocationIndex = Val(TmpXData(k + 7))
                mObjectCommon.m_BKBoardStyleInfo(l).tmBKBoardStyle.tmLocationOffset = Val(TmpXData(k + 8))

                '========背景(項目)========
                mObjectCommon.m_BKBoardStyleInfo(l).tmRowItemFont.tmFontName = Val(TmpXData(k + 9))
                ' Offsets 9 to 15 fill tmRowItemFont. tmFontBold is the raw string, and the two
                ' adjust values at k + 14 and k + 15 belong to the same record.
                mObjectCommon.m_BKBoardStyleInfo(l).tmRowItemFont.tmFontBold = TmpXData(k + 10)
                mObjectCommon.m_BKBoardStyleInfo(l).tmRowItemFont.tmFontSizeIndex = Val(TmpXData(k + 11))
                mObjectCommon.m_BKBoardStyleInfo(l).tmRowItemFont.tmFontColorIndex = Val(TmpXData(k + 12))
                mObjectCommon.m_BKBoardStyleInfo(l).tmRowItemFont.tmBKItemAlignH = Val(TmpXData(k + 13))

                mObjectCommon.m_BKBoardStyleInfo(l).tmRowItemFont.tmItem1Adjust = Val(TmpXData(k + 14))
                mObjectCommon.m_BKBoardStyleInfo(l).tmRowItemFont.tmItem2Adjust = Val(TmpXData(k + 15))

                '========背景(内容)========
                mObjectCommon.m_BKBoardStyleInfo(l).tmRowContentFont.tmFontName = Val(TmpXData(k + 16))
                ' Offsets 16 to 20 fill tmRowContentFont in the same order as the item font's
                ' first five fields, without the two adjust values; tmFontBold is again the raw
                ' string.
                mObjectCommon.m_BKBoardStyleInfo(l).tmRowContentFont.tmFontBold = TmpXData(k + 17)
                mObjectCommon.m_BKBoardStyleInfo(l).tmRowContentFont.tmFontSizeIndex = Val(TmpXData(k + 18))
                mObjectCommon.m_BKBoardStyleInfo(l).tmRowContentFont.tmFontColorIndex = Val(TmpXData(k + 19))
                mObjectCommon.m_BKBoardStyleInfo(l).tmRowContentFont.tmBKContentAlignH = Val(TmpXData(k + 20))
                ' 21 is the highest offset used, 20, plus one. Adding a fixed field means changing
                ' both the offsets above and this step.
                k = k + 21
            Next l

        End If

        '２００７／５/２１追加
        If mFileSave.IsVersionNameOver(VerName, "ProVer2.09.20", String.Empty) = True Then
            ' An exception inside this Try, such as an index past the end of TmpXData, is dropped
            ' by the empty Catch. Cells not yet reached keep their earlier values, k stays on the
            ' element that failed, and the method goes on to the next version check.
            Try
                '写真の外枠有り無し
                For l = 0 To MaxPaperIndex
                    ' One value per cell, with k moving by one each time in paper, row, column
                    ' order, so cell (i, j, l) comes from the block's first index plus 24 * l + 6
                    ' * i + j. The block covers MaxPaperIndex + 1 papers: 96 values for 4 papers,
                    ' 240 for 10.
                    For i = 0 To 3
                        For j = 0 To 5
                            ' Val does not throw on bad text, so only an index past the end can
                            ' end this block early; any other entry just becomes 0.
                            cPublicVar.tmStyle(i, j, l).tmKeisenStyle2 = Val(TmpXData(k)) : k = k + 1
                        Next j
                    Next i
                Next l
            Catch

            End Try
        End If

        '２００７／７/１９追加
        If mFileSave.IsVersionNameOver(VerName, "ProVer2.10.19", String.Empty) = True Then
            ' Same empty Catch as above: a failed conversion or index ends the block and leaves
            ' the remaining cells unchanged.
            Try
                ' Unlike the block above, this block and the logo block always cover all 10
                ' papers, 240 cells, whatever MaxPaperIndex is.
                For l = 0 To 9
                    For i = 0 To 3
                        For j = 0 To 5
                            ' CType to Boolean accepts "True" or "False" in any letter case, and
                            ' numeric text where 0 is False and any other number is True. Other
                            ' text throws InvalidCastException, which is caught below with k left
                            ' on that element.
                            cPublicVar.tmStyle(i, j, l).tmTitleAutoSize = CType(TmpXData(k), Boolean) : k = k + 1
                        Next j
                    Next i
                Next l
            Catch

            End Try
        Else
            ' Files without this block get False in all 240 cells; nothing is read, so k is not
            ' moved.
            For l = 0 To 9
                For i = 0 To 3
                    For j = 0 To 5
                        cPublicVar.tmStyle(i, j, l).tmTitleAutoSize = False
                    Next j
                Next i
            Next l
        End If

        '２００７／１１/１８追加
        If mFileSave.IsVersionNameOver(VerName, "ProVer3.01.12", String.Empty) = True Then
            ' Same empty Catch as the two blocks above; a failure partway through a cell can leave
            ' that cell's logo records partly updated.
            Try
                'ヘッダー・フッターのロゴの設定
                For l = 0 To 9
                    For i = 0 To 3
                        For j = 0 To 5
                            ' Each cell takes eight values, the header logo's four then the footer
                            ' logo's four, so cell (i, j, l) starts at the block's first index
                            ' plus 8 * (24 * l + 6 * i + j). For example, cell (0, 0) of paper 1
                            ' starts 192 values in, and the whole block takes 1920 values.
                            With cPublicVar.tmStyle(i, j, l).tmHeaderLogoinfo
                                .LogoHeight = Val(TmpXData(k)) : k = k + 1
                                ' FlagShow uses the same Boolean conversion as tmTitleAutoSize
                                ' above, so a non-Boolean entry ends the block here.
                                .FlagShow = CType(TmpXData(k), Boolean) : k = k + 1
                                ' Val gives a Double that CType converts to the enum's underlying
                                ' integer. A number with no named member of nAlignH is stored as
                                ' it is, because the cast does not check it.
                                .AlignH = CType(Val(TmpXData(k)), mObjectCommon.nAlignH) : k = k + 1
                                .AlignV = CType(Val(TmpXData(k)), mObjectCommon.nAlignV) : k = k + 1
                            End With
                            With cPublicVar.tmStyle(i, j, l).tmFooterLogoinfo
                                ' The footer record repeats the header's four fields in the same
                                ' order.
                                .LogoHeight = Val(TmpXData(k)) : k = k + 1
                                .FlagShow = CType(TmpXData(k), Boolean) : k = k + 1
                                .AlignH = CType(Val(TmpXData(k)), mObjectCommon.nAlignH) : k = k + 1
                                .AlignV = CType(Val(TmpXData(k)), mObjectCommon.nAlignV) : k = k + 1
                            End With
                        Next j
                    Next i
                Next l
            Catch

            End Try
        Else
            ' Files without stored logo settings start each logo height from the header or footer
            ' height read earlier in this call, so this loop must stay after the tmHeadH and
            ' tmFootH blocks. For papers above MaxPaperIndex, the heights come from whatever tmHeadH
            ' and tmFootH already held. The show flag and alignment are left unchanged.
            For l = 0 To 9
                For i = 0 To 3
                    For j = 0 To 5
                        ' Example: a cell whose tmHeadH was read as 15 gets a header logo height
                        ' of 15. A cell whose tmFootH entry was empty, and so read through Val as
                        ' 0, gets a footer logo height of 0.
                        cPublicVar.tmStyle(i, j, l).tmHeaderLogoinfo.LogoHeight = cPublicVar.tmStyle(i, j, l).tmHeadH
                        cPublicVar.tmStyle(i, j, l).tmFooterLogoinfo.LogoHeight = cPublicVar.tmStyle(i, j, l).tmFootH
                    Next j
                Next i
            Next l
        End If

    End Sub

End Module
