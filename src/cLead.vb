''' <summary>
''' Settings of one leader label: two points, an angle, text with font and alignment, line style
''' with an arrowhead setting for each end, transparency, stacking order and group membership.
''' </summary>
Class cLead
    ''' <summary>
    ''' ClassName has only a getter, so this string stays "cLead" for every instance.
    ''' </summary>
    Dim m_ClassName As String = "cLead"

    Const PageScale As Single = 1.0F


    ''' <summary>
    ''' The two points are stored as given; nothing in this class derives Angle from them or them
    ''' from Angle, so each is kept independently.
    ''' </summary>
    Dim m_pX1 As Single
    Dim m_pY1 As Single
    Dim m_pX2 As Single
    Dim m_pY2 As Single

    ''' <summary>
    ''' Angle is a Double while the points and widths are Single. The Angle setter stores any value
    ''' without normalising it into a range.
    ''' </summary>
    Dim m_Angle As Double

    ''' <summary>
    ''' Not initialised, so strText returns Nothing until it is set, unlike cEllipse where it starts
    ''' as an empty string.
    ''' </summary>
    Dim m_strText As String

    ''' <summary>
    ''' Starts at -1 rather than the InitBackColorIndex default that cEllipse uses. The
    ''' BackColorIndex setter stores any value, including -1, without a check.
    ''' </summary>
    Dim m_BackColorIndex As Integer = -1
    Dim m_FontName As Integer = InitFontName
    Dim m_FontBold As Boolean = False
    ''' <summary>
    ''' The font size default is the literal 10 rather than the InitFontSize constant that cEllipse
    ''' starts from.
    ''' </summary>
    Dim m_FontSize As Integer = 10
    ''' <summary>
    ''' Text starts left-aligned here, whereas cEllipse starts centred horizontally. Both start
    ''' centred vertically.
    ''' </summary>
    Dim m_AlignH As nAlignH = nAlignH.mm_hLeft
    Dim m_AlignV As nAlignV = nAlignV.mm_vCenter
    Dim m_FontColorIndex As Integer = InitFontColorIndex

    Dim m_AutoSize As Boolean = False
    Dim m_Orientation As EnumOrientation = EnumOrientation.mm_Horizontal


    Dim m_ULine As Boolean = False

    ''' <summary>
    ''' W1 and W2 start at 2 and T at 0. Their properties store and return these values unchanged,
    ''' with no link to the points or the font settings.
    ''' </summary>
    Dim m_W1 As Single = 2.0F
    Dim m_W2 As Single = 2.0F
    Dim m_T As Single = 0.0F

    Dim m_LineColorIndex As Integer = InitLineColorIndex
    Dim m_LineWeightIndex As Integer = InitLineWeightIndex

    ''' <summary>
    ''' The default pen style is set directly to solid, where cEllipse takes InitPenStyle.
    ''' </summary>
    Dim m_PenStyle As cPenStyle = cPenStyle.mm_PS_SOLID

    ''' <summary>
    ''' The default arrowheads are an open line at the begin end and none at the end. cLine instead
    ''' defaults to a triangle at the end and none at the begin.
    ''' </summary>
    Dim m_EndArrowHeadStyle As EnumArrowHeadStyle = EnumArrowHeadStyle.mm_None
    Dim m_EndArrowHeadSize As EnumArrowHeadSize = EnumArrowHeadSize.mm_Small
    Dim m_BeginArrowHeadStyle As EnumArrowHeadStyle = EnumArrowHeadStyle.mm_OpenLine
    Dim m_BeginArrowHeadSize As EnumArrowHeadSize = EnumArrowHeadSize.mm_Small


    ''' <summary>
    ''' The group list follows the same rules as in cEllipse: indices 0 To m_MaxIndex, and -1 when
    ''' empty.
    ''' </summary>
    Dim m_FlagGrouped As Boolean = False
    Dim m_GroupObjNum() As Integer
    Dim m_MaxIndex As Integer = -1

    Dim m_FlagLineShow As Boolean = True ' ucLead.vb定義の吹き出し線表示 / 非表示　Flag
    Dim m_FlagBKBoard As Boolean = False ' ucLead.vb定義の選択orNon選択状態

    ''' <summary>
    ''' Not initialised, so Zorder reads 0 until a caller sets it.
    ''' </summary>
    Dim m_Zorder As Integer

    Dim m_FlagAlphaBlend As Boolean = False
    ''' <summary>
    ''' Starts at the shared constant. It and FlagAlphaBlend are separate fields, so setting one
    ''' never changes the other.
    ''' </summary>
    Dim m_AlphaBlendPercent As Single = m_AlphaBlendPercentConst

    ReadOnly Property ClassName() As String
        Get
            Return (m_ClassName)
        End Get
    End Property

    Property FlagAlphaBlend() As Boolean
        Get
            Return (m_FlagAlphaBlend)
        End Get
        Set(ByVal value As Boolean)
            m_FlagAlphaBlend = value
        End Set
    End Property

    Property AlphaBlendPercent() As Single
        Get
            Return (m_AlphaBlendPercent)
        End Get
        Set(ByVal value As Single)
            m_AlphaBlendPercent = value
        End Set
    End Property

    Property FlagBKBoard() As Boolean
        Get
            Return (m_FlagBKBoard)
        End Get
        Set(Value As Boolean)
            m_FlagBKBoard = Value
        End Set
    End Property

    Property PX1() As Single
        Get
            Return (m_pX1)
        End Get
        Set(Value As Single)
            m_pX1 = Value
        End Set
    End Property

    Property PY1() As Single
        Get
            Return (m_pY1)
        End Get
        Set(Value As Single)
            m_pY1 = Value
        End Set
    End Property

    Property PX2() As Single
        Get
            Return (m_pX2)
        End Get
        Set(Value As Single)
            m_pX2 = Value
        End Set
    End Property

    Property PY2() As Single
        Get
            Return (m_pY2)
        End Get
        Set(Value As Single)
            m_pY2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Read and written as stored, with no conversion between the Double angle and the Single
    ''' coordinates.
    ''' </summary>
    Property Angle() As Double
        Get
            Return (m_Angle)
        End Get
        Set(Value As Double)
            m_Angle = Value
        End Set
    End Property

    Property W1() As Single
        Get
            Return (m_W1)
        End Get
        Set(Value As Single)
            m_W1 = Value
        End Set
    End Property

    Property W2() As Single
        Get
            Return (m_W2)
        End Get
        Set(Value As Single)
            m_W2 = Value
        End Set
    End Property

    Property T() As Single
        Get
            Return (m_T)
        End Get
        Set(Value As Single)
            m_T = Value
        End Set
    End Property

    Property BackColorIndex() As Integer
        Get
            Return (m_BackColorIndex)
        End Get
        Set(Value As Integer)
            m_BackColorIndex = Value
        End Set
    End Property

    Property LineWeightIndex() As Integer
        Get
            Return m_LineWeightIndex
        End Get
        Set(ByVal value As Integer)
            m_LineWeightIndex = value

        End Set
    End Property

    Property PenStyle() As cPenStyle
        Get
            Return m_PenStyle
        End Get
        Set(ByVal value As cPenStyle)
            m_PenStyle = value
        End Set
    End Property

    Property LineColorIndex() As Integer
        Get
            Return m_LineColorIndex
        End Get
        Set(ByVal value As Integer)
            m_LineColorIndex = value
        End Set
    End Property

    Property RectAlignH() As nAlignH
        Get
            Return m_AlignH
        End Get
        Set(ByVal value As nAlignH)
            m_AlignH = value
        End Set
    End Property

    Property RectAlignV() As nAlignV
        Get
            Return m_AlignV
        End Get
        Set(ByVal value As nAlignV)
            m_AlignV = value
        End Set
    End Property

    Property RectULine() As Boolean
        Get
            Return m_ULine
        End Get
        Set(ByVal value As Boolean)
            m_ULine = value
        End Set
    End Property

    Property AutoSize() As Boolean
        Get
            Return m_AutoSize
        End Get
        Set(ByVal value As Boolean)
            m_AutoSize = value
        End Set
    End Property

    Property Orientation() As EnumOrientation
        Get
            Return m_Orientation
        End Get
        Set(ByVal value As EnumOrientation)
            m_Orientation = value
        End Set
    End Property

    Property BeginArrowHeadStyle() As EnumArrowHeadStyle
        Get
            Return m_BeginArrowHeadStyle
        End Get
        Set(ByVal value As EnumArrowHeadStyle)
            m_BeginArrowHeadStyle = value
        End Set

    End Property

    Property BeginArrowHeadSize() As EnumArrowHeadSize
        Get
            Return m_BeginArrowHeadSize
        End Get
        Set(ByVal value As EnumArrowHeadSize)
            m_BeginArrowHeadSize = value
        End Set
    End Property


    Property EndArrowHeadStyle() As EnumArrowHeadStyle
        Get
            Return m_EndArrowHeadStyle
        End Get
        Set(ByVal value As EnumArrowHeadStyle)
            m_EndArrowHeadStyle = value
        End Set
    End Property

    Property EndArrowHeadSize() As EnumArrowHeadSize
        Get
            Return m_EndArrowHeadSize
        End Get
        Set(ByVal value As EnumArrowHeadSize)
            m_EndArrowHeadSize = value
        End Set
    End Property

    Property RectFontName() As Integer
        Get
            Return m_FontName
        End Get
        Set(ByVal value As Integer)
            m_FontName = value
        End Set
    End Property

    Property RectFontBold() As Boolean
        Get
            Return m_FontBold
        End Get
        Set(ByVal value As Boolean)
            m_FontBold = value
        End Set
    End Property

    Property RectFontSize() As Integer
        Get
            Return m_FontSize
        End Get
        Set(ByVal value As Integer)
            m_FontSize = value
        End Set
    End Property

    Property RectFontColorIndex() As Integer
        Get
            Return m_FontColorIndex
        End Get
        Set(ByVal value As Integer)
            m_FontColorIndex = value
        End Set
    End Property

    Property strText() As String
        Get
            Return (m_strText)
        End Get
        Set(Value As String)
            m_strText = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts True, so a new leader reports its line as shown until the flag is cleared.
    ''' </summary>
    Property FlagLineShow() As Boolean
        Get
            Return (m_FlagLineShow)
        End Get
        Set(ByVal value As Boolean)
            m_FlagLineShow = value
        End Set
    End Property

    ''' <summary>
    ''' Writing this property directly does not touch the group list. FlagGrouped can therefore be
    ''' True with MaxIndex -1, or False while entries remain.
    ''' </summary>
    Property FlagGrouped() As Boolean
        Get

            Return (m_FlagGrouped)
        End Get
        Set(Value As Boolean)
            m_FlagGrouped = Value
        End Set
    End Property

    ReadOnly Property MaxIndex() As Integer
        Get
            Return (m_MaxIndex)
        End Get
    End Property

    ''' <summary>
    ''' Runs zero times on an empty list, so the Nothing array is never indexed.
    ''' </summary>
    Private Function Contain(Value As Integer) As Boolean
        Dim i As Integer
        For i = 0 To m_MaxIndex
            If (Value = m_GroupObjNum(i)) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Returns the last group number added, or 0 when empty. The setter ignores values below 1 and
    ''' numbers already listed.
    ''' </summary>
    Property GroupObjNum() As Integer
        Get
            Dim i As Integer

            ' The check on MaxIndex keeps the getter off the Nothing array of an empty list.
            ' Example: with the list 3, 8 it returns 8.
            If (m_MaxIndex >= 0) Then
                i = m_GroupObjNum(m_MaxIndex)
            Else
                i = 0
            End If

            Return i
        End Get
        Set(Value As Integer)
            ' Example: setting 0 or -2 does nothing, and setting 4 twice stores it once, so
            ' MaxIndex rises by one only.
            If (Value >= 1) Then
                If (Not (Contain(Value))) Then
                    ' MaxIndex is raised before the ReDim so the new slot's index equals it. Each
                    ' add copies the array and keeps earlier entries in order.
                    m_MaxIndex += 1
                    ReDim Preserve m_GroupObjNum(0 To m_MaxIndex)
                    m_GroupObjNum(m_MaxIndex) = Value
                    ' The flag is set only when a number is actually added. A rejected value
                    ' leaves FlagGrouped as it was, even if it was cleared directly.
                    m_FlagGrouped = True
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Removes only the last entry. Clearing the final one erases the array, sets MaxIndex to -1
    ''' and resets FlagGrouped.
    ''' </summary>
    Sub DeleteGroupObjNum()
        ' Example: the list 3, 8, 9 becomes 3, 8 with MaxIndex 1. A second call gives 3 with
        ' MaxIndex 0, and a third empties the list.
        If (m_MaxIndex >= 1) Then
            m_MaxIndex = m_MaxIndex - 1
            ReDim Preserve m_GroupObjNum(0 To m_MaxIndex)
        Else
            ' Reached with MaxIndex 0 or -1. Calling on an already empty list only repeats the
            ' empty state, so MaxIndex never drops below -1.
            Erase m_GroupObjNum
            m_MaxIndex = -1
            m_FlagGrouped = False
        End If

    End Sub

    ''' <summary>
    ''' Clears the whole list in one step, whatever its length, leaving the same state as removing
    ''' the last entry one by one.
    ''' </summary>
    Sub AllDeleteGroupObjNum()
        Erase m_GroupObjNum
        m_MaxIndex = -1
        m_FlagGrouped = False

    End Sub

    ''' <summary>
    ''' Index must be in 0 To MaxIndex. On an empty list the array is Nothing and the call throws.
    ''' </summary>
    Function GetGroupObjNum(Index As Integer) As Integer
        ' An Index above MaxIndex raises an index-out-of-range exception. On an empty list the
        ' Nothing array raises a null-reference exception instead.
        Return (m_GroupObjNum(Index))
    End Function

    ''' <summary>
    ''' Replaces matches in place, without the checks the GroupObjNum setter applies.
    ''' </summary>
    Sub ExchangeGroupObjNum(OldGroupObjNum As Integer, NewGroupObjNum As Integer)
        Dim i As Integer
        ' The loop runs zero times on an empty list. Example: the list 3, 8 with Old 3 and New 5
        ' becomes 5, 8. An Old value not in the list leaves it unchanged.
        For i = 0 To m_MaxIndex
            If (m_GroupObjNum(i) = OldGroupObjNum) Then
                m_GroupObjNum(i) = NewGroupObjNum
            End If
        Next

    End Sub

    ''' <summary>
    ''' Stored as given. Nothing in this class compares or renumbers Zorder values between leaders.
    ''' </summary>
    Property Zorder() As Integer
        Get
            Return (m_Zorder)
        End Get
        Set(Value As Integer)
            m_Zorder = Value
        End Set
    End Property
End Class
