''' <summary>
''' Holds the state of one balloon shape with a connecting line: its box values, two joint points,
''' an arrowhead for each end, text and font settings, line colour, weight and pen style, z-order,
''' alpha blending and group membership. Almost every member is a plain get/set over a private
''' field, so callers can read and write settings in any order without side effects. The group
''' numbers are the one stateful part: GroupObjNum appends unique positive numbers to a list that
''' behaves as a stack, and DeleteGroupObjNum pops the newest. Both keep FlagGrouped and MaxIndex in
''' step with the list.
''' </summary>
Friend Class cLineBalloon
    ''' <summary>
    ''' Returned by ClassName as a fixed type tag.
    ''' </summary>
    Private m_ClassName As String = "cLineBalloon"

    Private m_pL As Single
    Private m_pT As Single
    Private m_pW As Single
    Private m_pH As Single

    Private m_JointStartX As Single
    Private m_JointStartY As Single

    Private m_JointMiddleX As Single
    Private m_JointMiddleY As Single
    ''' <summary>
    ''' Both ends start with no arrowhead at medium size, so a new balloon line is plain until a
    ''' caller sets a style.
    ''' </summary>
    Private m_BeginArrowHeadStyle As EnumArrowHeadStyle = EnumArrowHeadStyle.mm_None
    Private m_BeginArrowHeadSize As EnumArrowHeadSize = EnumArrowHeadSize.mm_Medium
    Private m_EndArrowHeadStyle As EnumArrowHeadStyle = EnumArrowHeadStyle.mm_None
    Private m_EndArrowHeadSize As EnumArrowHeadSize = EnumArrowHeadSize.mm_Medium

    Private m_BackColorIndex As Integer = InitBackColorIndex
    Private m_strText As String
    '矩形のテキスト関係
    Private m_FontName As Integer = InitFontName  'ｺﾝﾎﾞ等に使用　ユーザーフォーム名に一致
    Private m_FontBold As Boolean = False 'フォントの太字
    Private m_FontSize As Integer = InitFontSize   'フォントサイズ
    Private m_FontColorIndex As Integer = InitFontColorIndex
    Private m_AlignH As nAlignH = nAlignH.mm_Center   'テキスト　横の配置
    Private m_AlignV As nAlignV = nAlignV.mm_vCenter  'テキスト　縦の配置
    Private m_ULine As Boolean = False '下線フラグ

    Private m_LineColorIndex As Integer = InitLineColorIndex
    Private m_LineWeightIndex As Integer = InitLineWeightIndex
    ''' <summary>
    ''' Nothing until New runs, because the declaration has no initializer.
    ''' </summary>
    Private m_PenStyle As cPenStyle
    Private m_AutoSize As Boolean = False

    Private m_Orientation As EnumOrientation = EnumOrientation.mm_Horizontal 'テキスト方向　縦(90度）横(0度）変形風船はMeasureに同じ。他のオブジェクトは水平方向のみ

    ''' <summary>
    ''' The GroupObjNum setter sets this to True, and it goes back to False when the group list
    ''' empties. The FlagGrouped property can also set it directly, whatever the list holds.
    ''' </summary>
    Private m_FlagGrouped As Boolean = False '＝true  １つのグループに含まれる
    ''' <summary>
    ''' Group numbers in insertion order, with the newest at index m_MaxIndex; the array is Nothing
    ''' after an erase.
    ''' </summary>
    Private m_GroupObjNum() As Integer
    ''' <summary>
    ''' Upper bound of m_GroupObjNum, where -1 means the list is empty; every method that changes
    ''' the list keeps the two in step.
    ''' </summary>
    Private m_MaxIndex As Integer = -1

    Private m_FlagBKBoard As Boolean = False

    Private m_Zorder As Integer

    Private m_FlagAlphaBlend As Boolean = False
    ''' <summary>
    ''' Starts from m_AlphaBlendPercentConst and is stored apart from FlagAlphaBlend, so changing
    ''' one leaves the other as is.
    ''' </summary>
    Private m_AlphaBlendPercent As Single = m_AlphaBlendPercentConst

#Region "属性"
    ReadOnly Property ClassName() As String
        Get
            ClassName = m_ClassName
        End Get
    End Property
    Property FlagAlphaBlend() As Boolean
        Get
            FlagAlphaBlend = m_FlagAlphaBlend
        End Get
        Set(ByVal Value As Boolean)
            m_FlagAlphaBlend = Value
        End Set
    End Property
    Property AlphaBlendPercent() As Single
        Get
            AlphaBlendPercent = m_AlphaBlendPercent
        End Get
        Set(ByVal Value As Single)
            m_AlphaBlendPercent = Value
        End Set
    End Property

    Property FlagBKBoard() As Boolean
        Get
            FlagBKBoard = m_FlagBKBoard
        End Get
        Set(ByVal Value As Boolean)
            m_FlagBKBoard = Value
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
    Property BeginArrowHeadSize() As EnumArrowHeadSize
        Get
            BeginArrowHeadSize = m_BeginArrowHeadSize
        End Get
        Set(ByVal Value As EnumArrowHeadSize)
            m_BeginArrowHeadSize = Value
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

    Property EndArrowHeadSize() As EnumArrowHeadSize
        Get
            EndArrowHeadSize = m_EndArrowHeadSize
        End Get
        Set(ByVal Value As EnumArrowHeadSize)
            m_EndArrowHeadSize = Value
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

    Property RectFontSize() As Integer
        Get
            RectFontSize = m_FontSize
        End Get
        Set(ByVal Value As Integer)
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

    Property RectAlignH() As nAlignH
        Get
            RectAlignH = m_AlignH
        End Get
        Set(ByVal Value As nAlignH)
            m_AlignH = Value
        End Set
    End Property

    Property RectAlignV() As nAlignV
        Get
            RectAlignV = m_AlignV
        End Get
        Set(ByVal Value As nAlignV)
            m_AlignV = Value
        End Set
    End Property

    Property RectULine() As Boolean
        Get
            RectULine = m_ULine
        End Get
        Set(ByVal Value As Boolean)
            m_ULine = Value
        End Set
    End Property

    Property PL() As Single
        Get
            PL = m_pL
        End Get
        Set(ByVal Value As Single)
            m_pL = Value
        End Set
    End Property
    Property pt() As Single
        Get
            pt = m_pT
        End Get
        Set(ByVal Value As Single)
            m_pT = Value
        End Set
    End Property
    Property pW() As Single
        Get
            pW = m_pW
        End Get
        Set(ByVal Value As Single)
            m_pW = Value
        End Set
    End Property
    Property pH() As Single
        Get
            pH = m_pH
        End Get
        Set(ByVal Value As Single)
            m_pH = Value
        End Set
    End Property

    Property JointStartX() As Single
        Get
            JointStartX = m_JointStartX
        End Get
        Set(ByVal Value As Single)
            m_JointStartX = Value
        End Set
    End Property

    Property JointStartY() As Single
        Get
            JointStartY = m_JointStartY
        End Get
        Set(ByVal Value As Single)
            m_JointStartY = Value
        End Set
    End Property
    Property JointMiddleX() As Single
        Get
            JointMiddleX = m_JointMiddleX
        End Get
        Set(ByVal Value As Single)
            m_JointMiddleX = Value
        End Set
    End Property

    Property JointMiddleY() As Single
        Get
            JointMiddleY = m_JointMiddleY
        End Get
        Set(ByVal Value As Single)
            m_JointMiddleY = Value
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
    Property LineWeightIndex() As Integer
        Get
            LineWeightIndex = m_LineWeightIndex
        End Get
        Set(ByVal Value As Integer)
            m_LineWeightIndex = Value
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

    Property PenStyle() As cPenStyle
        Get
            PenStyle = m_PenStyle
        End Get
        Set(ByVal Value As cPenStyle)
            m_PenStyle = Value
        End Set
    End Property

    Property strText() As String
        Get
            strText = m_strText
        End Get
        Set(ByVal Value As String)
            m_strText = Value
        End Set
    End Property

    Property AutoSize() As Boolean
        Get
            AutoSize = m_AutoSize
        End Get
        Set(ByVal Value As Boolean)
            m_AutoSize = Value
        End Set
    End Property

    Property Orientation() As EnumOrientation
        Get
            Orientation = m_Orientation
        End Get
        Set(ByVal Value As EnumOrientation)
            m_Orientation = Value
        End Set
    End Property

    Property FlagGrouped() As Boolean
        Get
            FlagGrouped = m_FlagGrouped
        End Get
        Set(ByVal Value As Boolean)
            m_FlagGrouped = Value
        End Set
    End Property

    ''' <summary>
    ''' The number of stored group numbers minus one, so -1 means none; use it as the loop limit for
    ''' GetGroupObjNum.
    ''' </summary>
    ReadOnly Property MaxIndex() As Integer
        Get
            MaxIndex = m_MaxIndex
        End Get
    End Property
    ''' <summary>
    ''' Linear search of the stored group numbers. With m_MaxIndex at -1 the loop does not run and
    ''' the function returns its default False, so it works on an erased array.
    ''' </summary>
    Private Function Contain(ByVal Value As Integer) As Boolean
        Dim i As Integer

        '   追加する値が既にあれば何もしない
        For i = 0 To m_MaxIndex
            If Value = m_GroupObjNum(i) Then
                Contain = True
                Exit Function
            End If
        Next i
    End Function
    ''' <summary>
    ''' Acts as a push and peek pair: reading gives the newest group number, or 0 when the list is
    ''' empty, and writing adds a number to the end.
    ''' </summary>
    Property GroupObjNum() As Integer
        Get
            If m_MaxIndex >= 0 Then
                GroupObjNum = m_GroupObjNum(m_MaxIndex)
            Else
                GroupObjNum = 0
            End If
        End Get
        Set(ByVal Value As Integer)

            ' Zero, negative and already stored values are ignored, so the list only holds
            ' distinct numbers of 1 or more. For example, writing 3, 5, 3 leaves [3, 5] with
            ' MaxIndex 1, and the getter returns 5.
            If Value >= 1 AndAlso Not Contain(Value) Then
                m_MaxIndex = m_MaxIndex + 1
                ' Preserve keeps the existing numbers while the array grows by one slot.
                ReDim Preserve m_GroupObjNum(m_MaxIndex)
                m_GroupObjNum(m_MaxIndex) = Value
                m_FlagGrouped = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' Removes only the newest group number. With [3, 5], MaxIndex drops to 0 and [3] remains; a
    ''' second call takes the Else branch, which erases the array, sets MaxIndex to -1 and clears
    ''' FlagGrouped.
    ''' </summary>
    Public Sub DeleteGroupObjNum()
        If m_MaxIndex >= 1 Then
            m_MaxIndex = m_MaxIndex - 1
            ReDim Preserve m_GroupObjNum(m_MaxIndex)
        Else
            Erase m_GroupObjNum
            m_MaxIndex = -1
            m_FlagGrouped = False
        End If
    End Sub

    ''' <summary>
    ''' Empties the whole list at once, leaving the same state as the final DeleteGroupObjNum call.
    ''' </summary>
    Public Sub AllDeleteGroupObjNum()
        Erase m_GroupObjNum
        m_MaxIndex = -1
        m_FlagGrouped = False
    End Sub

    ''' <summary>
    ''' No bounds check is made, so Index must lie between 0 and MaxIndex.
    ''' </summary>
    Public Function GetGroupObjNum(ByVal Index As Integer) As Integer
        GetGroupObjNum = m_GroupObjNum(Index)
    End Function

    ''' <summary>
    ''' Replaces every occurrence of the old number in place, without changing the count, MaxIndex
    ''' or FlagGrouped; if the old number is absent, nothing changes.
    ''' </summary>
    Public Sub ExchangeGroupObjNum(ByVal OldGroupObjNum As Integer, ByVal NewGroupObjNum As Integer)
        Dim i As Integer
        For i = 0 To m_MaxIndex
            If m_GroupObjNum(i) = OldGroupObjNum Then
                m_GroupObjNum(i) = NewGroupObjNum
            End If
        Next i
    End Sub

    Property Zorder() As Integer
        Get
            Zorder = m_Zorder
        End Get
        Set(ByVal Value As Integer)
            m_Zorder = Value
        End Set
    End Property

#End Region


#Region "ジェネレータ"

    ''' <summary>
    ''' Gives each new balloon its pen style from InitPenStyle.
    ''' </summary>
    Public Sub New()
        m_PenStyle = InitPenStyle
    End Sub

#End Region

End Class
