''' <summary>
''' Holds the settings of one measure object: its type and row mode, angles, a measure string and
''' staggered flag per position, line, arrowhead and font styling, text attached before and after
''' each of two lines, and the object numbers of the lines and arrows it is built from. Plain
''' properties just store values. The indexed setters of Measure, FlagStaggered, LineObjNum and
''' ArrowObjNum grow their arrays when given an index past the current upper bound. The line and
''' arrow setters also raise LineNum and ArrowNum, while RemoveLineMember and RemoveArrowMember
''' shrink both the arrays and the counts.
''' </summary>
Friend Class cMeasure
    Private m_ClassName As String = "cMeasure"

    Private m_Type As EnumMeasureType = EnumMeasureType.MM_Horz
    Private m_Row As EnumMeasureRow = EnumMeasureRow.MM_Double

    ''' <summary>
    ''' Changed only by the LineObjNum setter, which sets it to the new upper bound whenever it
    ''' grows the array; removals and DeleteLineObjNum leave it as is.
    ''' </summary>
    Private m_Col As Integer = 0

    Private m_Angle As Single
    Private m_SubLineAngle As Single = 0
    ''' <summary>
    ''' Kept beside m_SubLineAngle as a separate value; nothing in this class copies one into the
    ''' other, so callers must update it themselves.
    ''' </summary>
    Private m_OldSubLineAngle As Single = 0

    ''' <summary>
    ''' One string per position, grown by the Measure setter; Nothing before the first write and
    ''' after DeleteMeasure.
    ''' </summary>
    Private m_strMeasure() As String
    ''' <summary>
    ''' Follows the same growth rules as m_strMeasure, through the FlagStaggered setter and
    ''' DeleteFlagStaggered.
    ''' </summary>
    Private m_FlagStaggered() As Boolean

    Private m_LineColorIndex As Integer = InitLineColorIndex
    Private m_LineWeightIndex As Integer = InitLineWeightIndex
    Private m_PenStyle As cPenStyle = InitPenStyle
    ''' <summary>
    ''' Both ends default to a triangle arrowhead, and one size covers both ends, unlike the
    ''' separate begin and end sizes in cLineBalloon.
    ''' </summary>
    Private m_EndArrowHeadStyle As EnumArrowHeadStyle = EnumArrowHeadStyle.mm_Triangle
    Private m_ArrowHeadSize As EnumArrowHeadSize = EnumArrowHeadSize.mm_Medium
    Private m_BeginArrowHeadStyle As EnumArrowHeadStyle = EnumArrowHeadStyle.mm_Triangle

    Private m_FontName As Integer = InitFontName  'ｺﾝﾎﾞ等に使用　ユーザーフォーム名に一致
    Private m_FontBold As Boolean = False 'フォントの太字
    ''' <summary>
    ''' A Single with a default of 10, whereas the font size in cLineBalloon is an Integer.
    ''' </summary>
    Private m_FontSize As Single = 10   'フォントサイズ
    Private m_FontColorIndex As Integer = InitFontColorIndex
    Private m_BackColorIndex As Integer = -1

    ''' <summary>
    ''' These counts track the upper bound plus one of m_LineObjNum and m_ArrowObjNum. A write that
    ''' skips indexes counts the skipped slots too, so writing only index 2 gives 3.
    ''' </summary>
    Private m_LineNum As Integer = 0
    Private m_ArrowNum As Integer = 0

    Private m_RowLength As Single = 10
    Private m_ExtendLength As Single = 2

    Private m_FlagDrawMeasure As Boolean
    ''' <summary>
    ''' All four attach flags start False, so the default prefix "L=" and suffix "m" texts are
    ''' stored but switched off until enabled.
    ''' </summary>
    Private m_FlagAttachPreFirstLineText As Boolean = False
    Private m_FlagAttachPostFirstLineText As Boolean = False
    Private m_FlagAttachPreSecondLineText As Boolean = False
    Private m_FlagAttachPostSecondLineText As Boolean = False
    Private m_PreFirstLineText As String = "L="
    Private m_PostFirstLineText As String = "m"
    Private m_PreSecondLineText As String = "L="
    Private m_PostSecondLineText As String = "m"
    ''' <summary>
    ''' Stored only; no rounding to this many places happens in this class.
    ''' </summary>
    Private m_MeasureDecimal As Integer = 2
    ''' <summary>
    ''' Object numbers of the member lines and arrows, written slot by slot through LineObjNum and
    ''' ArrowObjNum and compacted by the Remove functions.
    ''' </summary>
    Private m_LineObjNum() As Integer
    Private m_ArrowObjNum() As Integer

    Private m_strUpperMeasure As String
    Private m_FlagMeasureInputInfoType As EnumMeasureInputInfoType = EnumMeasureInputInfoType.MM_Kyori

    Private m_FlagBKBoard As Boolean = False

#Region "属性"
    ReadOnly Property ClassName() As String
        Get
            ClassName = m_ClassName
        End Get
    End Property
    Property FlagBKBoard() As Boolean
        Get
            FlagBKBoard = m_FlagBKBoard
        End Get
        Set(ByVal Value As Boolean)
            m_FlagBKBoard = Value
        End Set
    End Property

    Property Type() As EnumMeasureType
        Get
            Type = m_Type
        End Get
        Set(ByVal Value As EnumMeasureType)
            m_Type = Value
        End Set
    End Property

    Property Row() As EnumMeasureRow
        Get
            Row = m_Row
        End Get
        Set(ByVal Value As EnumMeasureRow)
            m_Row = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the Integer field converted to a String, as LineNum and ArrowNum also do.
    ''' </summary>
    ReadOnly Property Col() As String
        Get
            Col = m_Col
        End Get
    End Property

    Property Angle() As Single
        Get
            Angle = m_Angle
        End Get
        Set(ByVal Value As Single)
            m_Angle = Value
        End Set
    End Property

    Property SubLineAngle() As Single
        Get
            SubLineAngle = m_SubLineAngle
        End Get
        Set(ByVal Value As Single)
            m_SubLineAngle = Value
        End Set
    End Property

    Property OldSubLineAngle() As Single
        Get
            OldSubLineAngle = m_OldSubLineAngle
        End Get
        Set(ByVal Value As Single)
            m_OldSubLineAngle = Value
        End Set
    End Property

    Property MeasureDecimal() As Integer
        Get
            MeasureDecimal = m_MeasureDecimal
        End Get
        Set(ByVal Value As Integer)
            m_MeasureDecimal = Value
        End Set
    End Property

    ''' <summary>
    ''' Drops all measure strings at once; reading Measure before another write fails, because the
    ''' array is then Nothing.
    ''' </summary>
    Sub DeleteMeasure()
        Erase m_strMeasure
    End Sub

    Sub DeleteFlagStaggered()
        Erase m_FlagStaggered
    End Sub

    ''' <summary>
    ''' Index is untyped, so it arrives as Object and is converted when used as an array index.
    ''' Reading never grows the array, so the index must already exist. Writing past the upper bound
    ''' grows the array with ReDim Preserve, keeping earlier strings and leaving new gap slots
    ''' Nothing. For example, writing index 3 into a 0..1 array gives 0..3, with slot 2 Nothing.
    ''' </summary>
    Default Property Measure(ByVal Index) As String
        Get
            Measure = m_strMeasure(Index)
        End Get
        Set(ByVal Value As String)
            If cPublicVar.GetUbound(m_strMeasure, 0) < Index Then
                ReDim Preserve m_strMeasure(Index)
            End If
            m_strMeasure(Index) = Value
        End Set
    End Property
    Property strUpperMeasure() As String
        Get
            strUpperMeasure = m_strUpperMeasure
        End Get
        Set(ByVal Value As String)
            m_strUpperMeasure = Value
        End Set
    End Property


    Property FlagMeasureInputInfoType() As EnumMeasureInputInfoType
        Get
            FlagMeasureInputInfoType = m_FlagMeasureInputInfoType
        End Get
        Set(ByVal Value As EnumMeasureInputInfoType)
            m_FlagMeasureInputInfoType = Value
        End Set
    End Property

    ''' <summary>
    ''' Works like Measure: a read needs an existing index, and a write past the upper bound grows
    ''' the array, with new gap slots reading as False.
    ''' </summary>
    Property FlagStaggered(ByVal Index) As Boolean
        Get
            FlagStaggered = m_FlagStaggered(Index)
        End Get
        Set(ByVal Value As Boolean)
            If cPublicVar.GetUbound(m_FlagStaggered, 0) < Index Then
                ReDim Preserve m_FlagStaggered(Index)
            End If
            m_FlagStaggered(Index) = Value
        End Set
    End Property
    Property LineWeightIndex() As Integer
        Get
            LineWeightIndex = m_LineWeightIndex
        End Get
        Set(ByVal Value As Integer)
            m_LineWeightIndex = Value
        End Set
    End Property

    Property PenStyle() As cPenStyle
        Get
            PenStyle = m_PenStyle
        End Get
        Set(ByVal Value As cPenStyle)
            m_PenStyle = Value
        End Set
    End Property

    Property LineColorIndex() As Integer
        Get
            LineColorIndex = m_LineColorIndex
        End Get
        Set(ByVal Value As Integer)
            m_LineColorIndex = Value
        End Set
    End Property

    Property BeginArrowHeadStyle() As EnumArrowHeadStyle
        Get
            BeginArrowHeadStyle = m_BeginArrowHeadStyle
        End Get
        Set(ByVal Value As EnumArrowHeadStyle)
            m_BeginArrowHeadStyle = Value
        End Set
    End Property
    Property ArrowHeadSize() As EnumArrowHeadSize
        Get
            ArrowHeadSize = m_ArrowHeadSize
        End Get
        Set(ByVal Value As EnumArrowHeadSize)
            m_ArrowHeadSize = Value
        End Set
    End Property

    Property EndArrowHeadStyle() As EnumArrowHeadStyle
        Get
            EndArrowHeadStyle = m_EndArrowHeadStyle
        End Get
        Set(ByVal Value As EnumArrowHeadStyle)
            m_EndArrowHeadStyle = Value
        End Set
    End Property

    Property BackColorIndex() As Integer
        Get
            BackColorIndex = m_BackColorIndex
        End Get
        Set(ByVal Value As Integer)
            m_BackColorIndex = Value
        End Set
    End Property


    Property RectFontName() As Integer
        Get
            RectFontName = m_FontName
        End Get
        Set(ByVal Value As Integer)
            m_FontName = Value
        End Set
    End Property

    Property RectFontBold() As Boolean
        Get
            RectFontBold = m_FontBold
        End Get
        Set(ByVal Value As Boolean)
            m_FontBold = Value
        End Set
    End Property

    Property RectFontSize() As Single
        Get
            RectFontSize = m_FontSize
        End Get
        Set(ByVal Value As Single)
            m_FontSize = Value
        End Set
    End Property

    Property RectFontColorIndex() As Integer
        Get
            RectFontColorIndex = m_FontColorIndex
        End Get
        Set(ByVal Value As Integer)
            m_FontColorIndex = Value
        End Set
    End Property

    Property RowLength() As Single
        Get
            RowLength = m_RowLength
        End Get
        Set(ByVal Value As Single)
            m_RowLength = Value
        End Set
    End Property

    Property ExtendLength() As Single
        Get
            ExtendLength = m_ExtendLength
        End Get
        Set(ByVal Value As Single)
            m_ExtendLength = Value
        End Set
    End Property


    Property FlagDrawMeasure() As Boolean
        Get
            FlagDrawMeasure = m_FlagDrawMeasure
        End Get
        Set(ByVal Value As Boolean)
            m_FlagDrawMeasure = Value
        End Set
    End Property

    Property FlagAttachPreFirstLineText() As Boolean
        Get
            FlagAttachPreFirstLineText = m_FlagAttachPreFirstLineText
        End Get
        Set(ByVal Value As Boolean)
            m_FlagAttachPreFirstLineText = Value
        End Set
    End Property

    Property FlagAttachPostFirstLineText() As Boolean
        Get
            FlagAttachPostFirstLineText = m_FlagAttachPostFirstLineText
        End Get
        Set(ByVal Value As Boolean)
            m_FlagAttachPostFirstLineText = Value
        End Set
    End Property

    Property FlagAttachPreSecondLineText() As Boolean
        Get
            FlagAttachPreSecondLineText = m_FlagAttachPreSecondLineText
        End Get
        Set(ByVal Value As Boolean)
            m_FlagAttachPreSecondLineText = Value
        End Set
    End Property

    Property FlagAttachPostSecondLineText() As Boolean
        Get
            FlagAttachPostSecondLineText = m_FlagAttachPostSecondLineText
        End Get
        Set(ByVal Value As Boolean)
            m_FlagAttachPostSecondLineText = Value
        End Set
    End Property


    Property PreFirstLineText() As String
        Get
            PreFirstLineText = m_PreFirstLineText
        End Get
        Set(ByVal Value As String)
            m_PreFirstLineText = Value
        End Set
    End Property
    Property PostFirstLineText() As String
        Get
            PostFirstLineText = m_PostFirstLineText
        End Get
        Set(ByVal Value As String)
            m_PostFirstLineText = Value
        End Set
    End Property
    Property PreSecondLineText() As String
        Get
            PreSecondLineText = m_PreSecondLineText
        End Get
        Set(ByVal Value As String)
            m_PreSecondLineText = Value
        End Set
    End Property
    Property PostSecondLineText() As String
        Get
            PostSecondLineText = m_PostSecondLineText
        End Get
        Set(ByVal Value As String)
            m_PostSecondLineText = Value
        End Set
    End Property


    ''' <summary>
    ''' Reported as a String converted from the Integer count.
    ''' </summary>
    ReadOnly Property LineNum() As String
        Get
            LineNum = m_LineNum
        End Get
    End Property

    ReadOnly Property ArrowNum() As String
        Get
            ArrowNum = m_ArrowNum
        End Get
    End Property

    ''' <summary>
    ''' A write past the upper bound grows the array, sets LineNum to Index + 1 and sets Col to
    ''' Index; a write within bounds only replaces the stored number. For example, writing indexes 0
    ''' then 2 leaves three slots, with slot 1 holding 0, LineNum 3 and Col 2.
    ''' </summary>
    Property LineObjNum(ByVal Index As Integer) As Integer
        Get
            LineObjNum = m_LineObjNum(Index)
        End Get
        Set(ByVal Value As Integer)
            If cPublicVar.GetUbound(m_LineObjNum, 0) < Index Then
                ReDim Preserve m_LineObjNum(Index)
                m_LineNum = Index + 1
                m_Col = Index
            End If
            m_LineObjNum(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same growth rule as LineObjNum, updating ArrowNum but not Col.
    ''' </summary>
    Property ArrowObjNum(ByVal Index As Integer) As Integer
        Get
            ArrowObjNum = m_ArrowObjNum(Index)
        End Get
        Set(ByVal Value As Integer)
            If cPublicVar.GetUbound(m_ArrowObjNum, 0) < Index Then
                ReDim Preserve m_ArrowObjNum(Index)
                m_ArrowNum = Index + 1
            End If
            m_ArrowObjNum(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Removes the first slot holding ObjNum by shifting later slots down one place and shrinking
    ''' the array. It returns 0 when ObjNum is not found, the new upper bound when slots remain, and
    ''' -1 when the last slot was removed and the array erased. For example, removing 9 from [7, 9,
    ''' 4] gives Start 1, slot 1 takes 4, the array shrinks to [7, 4], LineNum falls by one and 1 is
    ''' returned.
    ''' </summary>
    Public Function RemoveLineMember(ByVal ObjNum As Integer) As Integer
        Dim Start As Integer = -1
        Dim i As Integer, EndIndex As Integer
        'まず、場所を捜す。
        For i = 0 To cPublicVar.GetUbound(m_LineObjNum, 0)
            If m_LineObjNum(i) = ObjNum Then
                Start = i : Exit For
            End If
        Next

        If Start = -1 Then
            RemoveLineMember = 0 : Exit Function
        End If

        ''隙間を詰める。
        EndIndex = cPublicVar.GetUbound(m_LineObjNum, 0)
        ' Moves each later number down one place; the last slot then holds a duplicate, which the
        ' ReDim below cuts off.
        For i = Start To EndIndex - 1
            m_LineObjNum(i) = m_LineObjNum(i + 1)
        Next
        ' An EndIndex of 0 means the found slot was the only one, so the array is erased and the
        ' count set to 0 rather than decremented.
        If EndIndex > 0 Then
            ReDim Preserve m_LineObjNum(EndIndex - 1)
            m_LineNum -= 1
            RemoveLineMember = EndIndex - 1
        Else
            Erase m_LineObjNum
            m_LineNum = 0
            RemoveLineMember = -1
        End If
    End Function

    ''' <summary>
    ''' Mirrors RemoveLineMember for arrows, with the same return values: 0 when not found, the new
    ''' upper bound, or -1 when emptied.
    ''' </summary>
    Public Function RemoveArrowMember(ByVal ObjNum As Integer) As Integer
        Dim Start As Integer = -1
        Dim i As Integer, EndIndex As Integer
        'まず、場所を捜す。
        For i = 0 To cPublicVar.GetUbound(m_ArrowObjNum, 0)
            If m_ArrowObjNum(i) = ObjNum Then
                Start = i : Exit For
            End If
        Next

        If Start = -1 Then
            RemoveArrowMember = 0 : Exit Function
        End If

        ''隙間を詰める。
        EndIndex = cPublicVar.GetUbound(m_ArrowObjNum, 0)
        For i = Start To EndIndex - 1
            m_ArrowObjNum(i) = m_ArrowObjNum(i + 1)
        Next
        If EndIndex > 0 Then
            ReDim Preserve m_ArrowObjNum(EndIndex - 1)
            m_ArrowNum -= 1
            RemoveArrowMember = EndIndex - 1
        Else
            Erase m_ArrowObjNum
            m_ArrowNum = 0
            RemoveArrowMember = -1
        End If
    End Function

    ''' <summary>
    ''' Clears all line members and resets LineNum to 0, but leaves Col at its last value.
    ''' </summary>
    Public Sub DeleteLineObjNum()
        Erase m_LineObjNum
        m_LineNum = 0
    End Sub

    ''' <summary>
    ''' Does the same as DeleteLineObjNum for the arrow members and ArrowNum.
    ''' </summary>
    Public Sub DeleteArrowObjNum()
        Erase m_ArrowObjNum
        m_ArrowNum = 0
    End Sub

#End Region

End Class
