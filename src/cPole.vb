' Holds the settings of one pole drawn between (PX1, PY1) and (PX2, PY2), such as line and pole
' colours, line weight, interval, width, pen style, distance values, alpha blending and z-order,
' all as plain get/set properties with no checks or derived values. The only logic is an ordered
' list of group object numbers, kept in m_GroupObjNum with m_MaxIndex as its upper bound and -1
' meaning empty. The GroupObjNum setter appends to the list and the getter reads the newest entry.
' DeleteGroupObjNum pops the newest entry and AllDeleteGroupObjNum clears the list, so callers use
' it like a stack. FlagGrouped is raised on the first append and lowered whenever the list becomes
' empty.
Option Explicit On

Friend Class cPole

    ''' <summary>
    ''' Never changed after initialisation; the read-only ClassName property returns it as is.
    ''' </summary>
    Private m_ClassName As String = "cPole"
    Private m_pX1 As Single
    Private m_pY1 As Single
    Private m_pX2 As Single
    Private m_pY2 As Single
    Private m_LineColorIndex As Integer = 0
    Private m_LineWeightIndex As Integer = InitLineWeightIndex
    Private m_PoleBackColorIndex As Integer = InitBackColorIndex
    Private m_PoleForeColorIndex As Integer = 16
    Private m_PoleInterval As Single = initPoleInterval
    Private m_PoleWidth As Single = InitPoleWidth ' 太さ
    Private m_PenStyle As mObjectCommon.cPenStyle = mObjectCommon.InitPenStyle
    Private m_FlagGrouped As Boolean = False
    ''' <summary>
    ''' Group numbers in the order they were added; only indexes 0 to m_MaxIndex are in use, and the
    ''' array is Nothing before the first append and after Erase.
    ''' </summary>
    Private m_GroupObjNum() As Integer ' Grouped Object Number
    Private m_Distance As Single = 0
    Private m_StartColorIndex As Integer = 0
    Private m_ExcludedDistance As Single = 0 ' Excluded Distance
    Private m_StartID As Integer = InValidID
    Private m_FlagEndRightAngle As Boolean = True
    ''' <summary>
    ''' Upper bound of the group list, -1 when empty; every method that walks or resizes
    ''' m_GroupObjNum relies on this value rather than on the array's own length.
    ''' </summary>
    Private m_MaxIndex As Integer = -1
    Private m_FlagMeasurePole As Boolean = False
    Private m_FlagBKBoard As Boolean = False
    Private m_Zorder As Integer
    Private m_FlagAlphaBlend As Boolean = False
    Private m_AlphaBlendPercent As Single = m_AlphaBlendPercentConst ' デフォルトは60%

    Public ReadOnly Property ClassName() As String
        Get
            ClassName = m_ClassName
        End Get
    End Property

    Public Property FlagAlphaBlend() As Boolean
        Get
            FlagAlphaBlend = m_FlagAlphaBlend
        End Get
        Set(ByVal Value As Boolean)
            m_FlagAlphaBlend = Value
        End Set
    End Property

    '--正の場合は、後ろの他のオブジェクトが透過で見える
    '--負の場合は、透過光が、さらに後ろに出力される
    Public Property AlphaBlendPercent() As Single
        Get
            AlphaBlendPercent = m_AlphaBlendPercent
        End Get
        Set(ByVal Value As Single)
            m_AlphaBlendPercent = Value
        End Set
    End Property

    Public Property FlagBKBoard() As Boolean
        Get
            FlagBKBoard = m_FlagBKBoard
        End Get
        Set(ByVal Value As Boolean)
            m_FlagBKBoard = Value
        End Set
    End Property

    Public Property StartID() As Integer
        Get
            StartID = m_StartID
        End Get
        Set(ByVal Value As Integer)
            m_StartID = Value
        End Set
    End Property

    Public Property FlagMeasurePole() As Boolean
        Get
            FlagMeasurePole = m_FlagMeasurePole
        End Get
        Set(ByVal Value As Boolean)
            m_FlagMeasurePole = Value
        End Set
    End Property

    Public Property PX1() As Single
        Get
            PX1 = m_pX1
        End Get
        Set(ByVal Value As Single)
            m_pX1 = Value
        End Set
    End Property

    Public Property PY1() As Single
        Get
            PY1 = m_pY1
        End Get
        Set(ByVal Value As Single)
            m_pY1 = Value
        End Set
    End Property

    Public Property PX2() As Single
        Get
            PX2 = m_pX2
        End Get
        Set(ByVal Value As Single)
            m_pX2 = Value
        End Set
    End Property

    Public Property PY2() As Single
        Get
            PY2 = m_pY2
        End Get
        Set(ByVal Value As Single)
            m_pY2 = Value
        End Set
    End Property

    Public Property LineWeightIndex() As Integer
        Get
            LineWeightIndex = m_LineWeightIndex
        End Get
        Set(ByVal Value As Integer)
            m_LineWeightIndex = Value
        End Set
    End Property
    '-- 色
    Public Property LineColorIndex() As Integer
        Get
            LineColorIndex = m_LineColorIndex
        End Get
        Set(ByVal Value As Integer)
            m_LineColorIndex = Value
        End Set
    End Property

    '-- 裏
    Public Property PoleBackColorIndex() As Integer
        Get
            PoleBackColorIndex = m_PoleBackColorIndex
        End Get
        Set(ByVal Value As Integer)
            m_PoleBackColorIndex = Value
        End Set
    End Property

    '-- 表
    Public Property PoleForeColorIndex() As Integer
        Get
            PoleForeColorIndex = m_PoleForeColorIndex
        End Get
        Set(ByVal Value As Integer)
            m_PoleForeColorIndex = Value
        End Set
    End Property

    '-- 間隔
    Public Property PoleInterval() As Single
        Get
            PoleInterval = m_PoleInterval
        End Get
        Set(ByVal Value As Single)
            m_PoleInterval = Value
        End Set
    End Property

    '-- 幅
    Public Property PoleWidth() As Single
        Get
            PoleWidth = m_PoleWidth
        End Get
        Set(ByVal Value As Single)
            m_PoleWidth = Value
        End Set
    End Property

    '-- 線の形状
    Public Property PenStyle() As mObjectCommon.cPenStyle
        Get
            PenStyle = m_PenStyle
        End Get
        Set(ByVal Value As mObjectCommon.cPenStyle)
            m_PenStyle = Value
        End Set
    End Property

    '-- Distance
    Public Property Distance() As Single
        Get
            Distance = m_Distance
        End Get
        Set(ByVal Value As Single)
            m_Distance = Value
        End Set
    End Property

    Public Property ExcludedDistance() As Single
        Get
            ExcludedDistance = m_ExcludedDistance
        End Get
        Set(ByVal Value As Single)
            m_ExcludedDistance = Value
        End Set
    End Property

    '-- Color Index
    Public Property StartColorIndex() As Integer
        Get
            StartColorIndex = m_StartColorIndex
        End Get
        Set(ByVal Value As Integer)
            m_StartColorIndex = Value
        End Set
    End Property

    Public Property FlagEndRightAngle() As Boolean
        Get
            FlagEndRightAngle = m_FlagEndRightAngle
        End Get
        Set(ByVal Value As Boolean)
            m_FlagEndRightAngle = Value
        End Set
    End Property

    ''' <summary>
    ''' The group methods raise and clear this flag, but it is also writable here directly, so
    ''' nothing forces it to agree with MaxIndex.
    ''' </summary>
    Public Property FlagGrouped() As Boolean
        Get
            FlagGrouped = m_FlagGrouped
        End Get
        Set(ByVal Value As Boolean)
            m_FlagGrouped = Value
        End Set
    End Property


    Public ReadOnly Property MaxIndex() As Integer
        Get
            MaxIndex = m_MaxIndex
        End Get
    End Property
    ''' <summary>
    ''' Linear scan of the used part of the list; with m_MaxIndex at -1 the loop body never runs, so
    ''' the Nothing array is not touched and the result is False.
    ''' </summary>
    Private Function Contain(ByVal Value As Integer) As Boolean
        Dim i As Integer
        Contain = False
        For i = 0 To m_MaxIndex
            If Value = m_GroupObjNum(i) Then
                Contain = True
                Exit For
            End If
        Next i
    End Function

    ' 最後に登録したオブジェクトが取り出される
    Public Property GroupObjNum() As Integer
        Get
            ' Returns the most recently appended number: after appending 5 then 7 it gives 7. An
            ' empty list gives 0, which can never be a stored entry because the setter ignores
            ' values below 1.
            If (m_MaxIndex >= 0) Then
                GroupObjNum = m_GroupObjNum(m_MaxIndex)
            Else
                GroupObjNum = 0
            End If
        End Get
        Set(ByVal Value As Integer)
            ' Zero and negative values are ignored without notice, leaving the list and
            ' FlagGrouped unchanged.
            If (Value >= 1) Then
                ' Repeats are dropped, so appending 5, 7, 5 leaves the list as 5, 7 with MaxIndex
                ' 1, and the getter still returns 7.
                If (Contain(Value) = False) Then
                    m_MaxIndex = m_MaxIndex + 1
                    ' ReDim Preserve grows the array by one element per append and keeps earlier
                    ' entries; from an empty list it creates a one-element array.
                    ReDim Preserve m_GroupObjNum(m_MaxIndex)
                    m_GroupObjNum(m_MaxIndex) = Value
                    m_FlagGrouped = True
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Removes only the newest entry, the one the GroupObjNum getter returns.
    ''' </summary>
    Public Sub DeleteGroupObjNum()
        ' With two or more entries the array shrinks by one, e.g. 5, 7 becomes 5.
        If (m_MaxIndex >= 1) Then
            m_MaxIndex = m_MaxIndex - 1
            ReDim Preserve m_GroupObjNum(m_MaxIndex)
        Else
            ' With one entry or none the list is dropped entirely and the flag cleared, so
            ' deleting from 5 leaves an empty list and GroupObjNum returns 0.
            Erase m_GroupObjNum
            m_MaxIndex = -1
            m_FlagGrouped = False
        End If
    End Sub

    Public Sub AllDeleteGroupObjNum()
        Erase m_GroupObjNum
        m_MaxIndex = -1
        m_FlagGrouped = False
    End Sub

    ''' <summary>
    ''' Direct read with no range check; Index must lie between 0 and MaxIndex, and on an empty list
    ''' there is no array to read.
    ''' </summary>
    Public Function GetGroupObjNum(ByVal Index As Integer) As Integer
        GetGroupObjNum = m_GroupObjNum(Index)
    End Function

    ''' <summary>
    ''' Rewrites every entry equal to OldGroupObjNum where it stands, keeping order, MaxIndex and
    ''' FlagGrouped; if the old number was the newest, the GroupObjNum getter then returns
    ''' NewGroupObjNum.
    ''' </summary>
    Public Sub ExchangeGroupObjNum _
    ( _
        ByVal OldGroupObjNum As Integer, _
        ByVal NewGroupObjNum As Integer _
    )
        Dim i As Integer
        For i = 0 To m_MaxIndex
            If (m_GroupObjNum(i) = OldGroupObjNum) Then
                m_GroupObjNum(i) = NewGroupObjNum
            End If
        Next
    End Sub

    Public Property Zorder() As Integer
        Get
            Zorder = m_Zorder
        End Get
        Set(ByVal Value As Integer)
            m_Zorder = Value
        End Set
    End Property
End Class
