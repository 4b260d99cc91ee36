' Holds one polygon or freeform shape: its vertices in m_Points with a separate count, plus a
' stored centre, bounding rectangle, rotation, line and fill colours, pen style, freeform and
' polyline types, arrow heads at both ends, alpha blending and z-order. Vertices are written
' through the default Point property, which grows the array when given an index past its end and
' then updates NumPoint. PX and PY read or change one coordinate of a vertex that already exists.
' The centre, rectangle and rotation are only stored and never recomputed from the vertices, so
' code that edits points must keep them in step. Group membership is an ordered list in
' m_GroupObjNum bounded by m_MaxIndex, which the GroupObjNum setter, its getter and
' DeleteGroupObjNum use as a stack.
Option Explicit On

Friend Class cPolygon

    Private m_ClassName As String = "cPolygon" ' Class Name

    ''' <summary>
    ''' Vertex array indexed from 0; only the Point setter grows it and nothing here shrinks it, so
    ''' it can hold more elements than NumPoint if NumPoint is set lower.
    ''' </summary>
    Private m_Points() As mObjectCommon.Vector2f ' 位置( X, Y )

    ''' <summary>
    ''' Stored as given by callers; no code in this class derives it from m_Points.
    ''' </summary>
    Private m_center As mObjectCommon.Vector2f ' 中心位置

    ''' <summary>
    ''' Vertex count; the Point setter sets it to Index + 1 when it grows the array, and the
    ''' NumPoint property can overwrite it without resizing m_Points.
    ''' </summary>
    Private m_numpoint As Integer

    ''' <summary>
    ''' The two corners are kept as given and are not updated when points are added or moved here.
    ''' </summary>
    Private m_rect_tl As mObjectCommon.Vector2f ' 矩形情報(左上隅)( X, Y ) 左上隅 Top Left
    Private m_rect_br As mObjectCommon.Vector2f ' 矩形情報(右下隅)( X, Y ) 右下隅 Bottom Right

    Private m_LineColorIndex As Integer = InitLineColorIndex ' 境界線の色
    Private m_LineWeightIndex As Integer = InitLineWeightIndex ' 境界線の種類
    Private m_BackColorIndex As Integer = InitBackColorIndex ' 後ろ色
    Private m_PenStyle As mObjectCommon.cPenStyle = mObjectCommon.InitPenStyle
    Private m_FlagAlphaBlend As Boolean = False
    '--フリーフォームの種類(NON:0)
    Private m_FreeFormType As mObjectCommon.EnumFreeFormType

    '--折れ線のタイプ(START_LARGE:0)
    Private m_PolyLineType As mObjectCommon.EnumPolyLineType

    '--矢印の型(NON:0)
    Private m_EndArrowHeadStyle As mObjectCommon.EnumArrowHeadStyle = mObjectCommon.EnumArrowHeadStyle.mm_None
    '--矢印の大きさ(MEDIUM:0)
    Private m_EndArrowHeadSize As mObjectCommon.EnumArrowHeadSize = mObjectCommon.EnumArrowHeadSize.mm_Medium

    '--矢印の型
    Private m_BeginArrowHeadStyle As mObjectCommon.EnumArrowHeadStyle = mObjectCommon.EnumArrowHeadStyle.mm_None
    '--矢印の大きさ(MEDIUM:0)
    Private m_BeginArrowHeadSize As mObjectCommon.EnumArrowHeadSize = mObjectCommon.EnumArrowHeadSize.mm_Medium

    Private m_FlagGrouped As Boolean = False

    ''' <summary>
    ''' Group numbers in insertion order, valid from 0 to m_MaxIndex; Nothing before the first
    ''' append and after Erase.
    ''' </summary>
    Private m_GroupObjNum() As Integer ' Grouped Object Number
    ''' <summary>
    ''' -1 marks an empty group list; the entry count is m_MaxIndex + 1.
    ''' </summary>
    Private m_MaxIndex As Integer = -1
    Private m_FlagBKBoard As Boolean = False
    Private m_Zorder As Integer
    Private m_AlphaBlendPercent As Single = m_AlphaBlendPercentConst ' デフォルトは60%
    ''' <summary>
    ''' Stored flag only; nothing in this class closes the vertex list or repeats the first point.
    ''' </summary>
    Private m_FlagClosedCurve As Boolean = False
    ''' <summary>
    ''' Starts at 0 and is only stored; this class does not apply it to m_Points, the centre or the
    ''' rectangle.
    ''' </summary>
    Private m_rotation As Single = 0.0F

    ' 共通変数 ********************************* Start
    ' Class Name （クラス名）
    Public ReadOnly Property ClassName() As String
        Get
            ClassName = m_ClassName
        End Get
    End Property

    Public Property FlagBKBoard() As Boolean
        Get
            FlagBKBoard = m_FlagBKBoard
        End Get
        Set(ByVal Value As Boolean)
            m_FlagBKBoard = Value
        End Set
    End Property

    ' Object specified variable *****************

    Public Property FreeFormType() As mObjectCommon.EnumFreeFormType
        '-----------------------------------------------------------
        '   機能：フリーフォームの種類

        '   返送値：(out)フリーフォームタイプ

        '-----------------------------------------------------------
        Get
            FreeFormType = m_FreeFormType
        End Get
        Set(ByVal Value As mObjectCommon.EnumFreeFormType)
            m_FreeFormType = Value
        End Set
    End Property

    Public Property PolyLineType() As mObjectCommon.EnumPolyLineType
        '-----------------------------------------------------------
        '   機能：折れ線のタイプ

        '   返送値：(out)PolyLineType

        '-----------------------------------------------------------
        Get
            PolyLineType = m_PolyLineType
        End Get
        Set(ByVal Value As mObjectCommon.EnumPolyLineType)
            m_PolyLineType = Value
        End Set
    End Property

    Public Property FlagClosedCurve() As Boolean
        Get
            FlagClosedCurve = m_FlagClosedCurve
        End Get
        Set(ByVal Value As Boolean)
            m_FlagClosedCurve = Value
        End Set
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

    ''' <summary>
    ''' Default property, so poly(i) reads or writes vertex i. Index has no declared type, so it
    ''' arrives as Object and is converted when compared and when used as an array index.
    ''' </summary>
    Default Public Property Point(ByVal Index) As mObjectCommon.Vector2f
        '-----------------------------------------------------------
        '   機能：位置
        '-----------------------------------------------------------
        Get
            ' Reads straight from the array with no check against NumPoint, so an index inside the
            ' array but at or past NumPoint still returns whatever that element holds.
            Point = m_Points(Index)
        End Get
        Set(ByVal Value As mObjectCommon.Vector2f)
        '-----------------------------------------------------------
        '   機能：位置

        '   引数：(in)     Value  ...位置
        '         (in/out) Index  ...ポリゴン配列の位置

        '   備考：
        '       指定された Index が、ポリゴン配列の要素数を超える場合、
        '       配列を拡張し、設定するデータは、ポリゴン配列の最後に追加します。
        '       その際、配列要素数を必要なだけ拡張（Redim）する為、
        '       大量のデータを処理する場合、処理速度の低下を招きます。
        '-----------------------------------------------------------
        If (cPublicVar.GetUbound(m_Points, 0) < Index) Then
            ' Growth happens only when Index is beyond the upper bound reported by
            ' cPublicVar.GetUbound; the array is then sized to exactly Index + 1 elements, e.g.
            ' with points 0 to 2, writing index 5 gives elements 0 to 5 and NumPoint 6, with 3 and
            ' 4 left as ReDim created them.
            ReDim Preserve m_Points(Index)
            ' NumPoint follows the size only on growth; overwriting an existing index leaves it
            ' alone, and writing a lower index never reduces it.
            NumPoint = Index + 1
        End If
            ' Runs after any resize, so by this point the element at Index exists.
            m_Points(Index) = Value
        End Set
    End Property
    ''' <summary>
    ''' Plain storage for the corner; Rect_brX and Rect_brY change this same field one coordinate at
    ''' a time.
    ''' </summary>
    Public Property Rect_br() As mObjectCommon.Vector2f
        '-----------------------------------------------------------
        '   機能：矩形情報(右下隅)( X, Y ) 右下隅 Bottom Right

        '-----------------------------------------------------------
        Get
            Rect_br = m_rect_br
        End Get
        Set(ByVal Value As mObjectCommon.Vector2f)
            m_rect_br = Value
        End Set
    End Property

    Public Property Rect_tl() As mObjectCommon.Vector2f
        '-----------------------------------------------------------
        '   機能：矩形情報(左上隅)( X, Y ) 左上隅 Top Left

        '   引数：(in)  Value  ...矩形情報(左上隅)
        '-----------------------------------------------------------
        Get
            Rect_tl = m_rect_tl
        End Get
        Set(ByVal Value As mObjectCommon.Vector2f)
            m_rect_tl = Value
        End Set
    End Property

    ''' <summary>
    ''' Set by callers; reading it gives back the last value stored, whatever the current vertices
    ''' are.
    ''' </summary>
    Public Property Center() As mObjectCommon.Vector2f
        '-----------------------------------------------------------
        '   機能：中心位置( X, Y )
        '-----------------------------------------------------------
        Get
            Center = m_center
        End Get
        Set(ByVal Value As mObjectCommon.Vector2f)
            m_center = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting it neither resizes m_Points nor touches any vertex; it changes only the count that
    ''' callers read.
    ''' </summary>
    Public Property NumPoint() As Integer
        '-----------------------------------------------------------
        '   機能：数値取得
        '-----------------------------------------------------------
        Get
            NumPoint = m_numpoint
        End Get
        Set(ByVal Value As Integer)

        m_numpoint = Value

        End Set
    End Property

    '-----------------------------------------------------------
    '   機能：数値設定

    '   引数：(in) Value  ...数値
    '         (in) Index  ...ポリゴン配列位置
    '-----------------------------------------------------------
    Public Property PX(ByVal Index As Integer) As Single
        Get
            ' No resize here: Index must already exist in m_Points, normally created through the
            ' Point setter, or the array access raises an error.
            PX = m_Points(Index).x
        End Get
        Set(ByVal Value As Single)
            ' Assigns into the array element itself, so only the x coordinate of the stored vertex
            ' changes and NumPoint stays as it was.
            m_Points(Index).x = Value

        End Set
    End Property

    '-----------------------------------------------------------
    '   機能：数値設定

    '   引数：(in) Value  ...数値
    '         (in) Index  ...ポリゴン配列位置
    '-----------------------------------------------------------
    Public Property PY(ByVal Index As Integer) As Single
        Get
            PY = m_Points(Index).y
        End Get
        Set(ByVal Value As Single)
            ' As with PX, only the y coordinate of an existing vertex changes and the array never
            ' grows.
            m_Points(Index).y = Value

        End Set
    End Property

    ''' <summary>
    ''' Writes m_rect_br.x through the field, so the stored corner is changed in place rather than
    ''' replaced; Rect_brY, Rect_tlX and Rect_tlY do the same for their coordinates.
    ''' </summary>
    Public Property Rect_brX() As Single
        '-----------------------------------------------------------
        '   機能：数値設定
        '-----------------------------------------------------------
        Get
            Rect_brX = m_rect_br.x
        End Get
        Set(ByVal Value As Single)
            m_rect_br.x = Value

        End Set
    End Property

    Public Property Rect_brY() As Single
        '-----------------------------------------------------------
        '   機能：数値設定
        '-----------------------------------------------------------
        Get
            Rect_brY = m_rect_br.y
        End Get
        Set(ByVal Value As Single)
            m_rect_br.y = Value

        End Set
    End Property


    Public Property Rect_tlX() As Single
        '-----------------------------------------------------------
        '   機能：数値設定
        '-----------------------------------------------------------
        Get
            Rect_tlX = m_rect_tl.x
        End Get
        Set(ByVal Value As Single)
            m_rect_tl.x = Value

        End Set
    End Property


    Public Property Rect_tlY() As Single
        '-----------------------------------------------------------
        '   機能：数値設定
        '-----------------------------------------------------------
        Get
            Rect_tlY = m_rect_tl.y
        End Get
        Set(ByVal Value As Single)
            m_rect_tl.y = Value

        End Set
    End Property

    ''' <summary>
    ''' Changes one coordinate of the stored centre in place, as the rectangle coordinate setters
    ''' do; nothing recalculates the centre from the vertices.
    ''' </summary>
    Public Property CenterX() As Single
        Get
            CenterX = m_center.x
        End Get
        Set(ByVal Value As Single)
            m_center.x = Value

        End Set
    End Property

    Public Property CenterY() As Single
        '-----------------------------------------------------------
        '   機能：数値設定

        '   引数：(in) Value  ...数値
        '-----------------------------------------------------------
        Get
            CenterY = m_center.y
        End Get
        Set(ByVal Value As Single)
            m_center.y = Value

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

    '-- 線の形状
    Public Property PenStyle() As mObjectCommon.cPenStyle
        Get
            PenStyle = m_PenStyle
        End Get
        Set(ByVal Value As mObjectCommon.cPenStyle)
            m_PenStyle = Value

        End Set
    End Property

    Public Property BackColorIndex() As Integer
        '-----------------------------------------------------------
        '   機能：背景色のインデックス
        '-----------------------------------------------------------

        Get
            BackColorIndex = m_BackColorIndex
        End Get
        Set(ByVal Value As Integer)
            m_BackColorIndex = Value

        End Set
    End Property

    Public Property LineColorIndex() As Integer
        '-----------------------------------------------------------
        '   機能：カラーインデックス
        '-----------------------------------------------------------

        Get
            LineColorIndex = m_LineColorIndex
        End Get
        Set(ByVal Value As Integer)
            m_LineColorIndex = Value

        End Set
    End Property


    ''' <summary>
    ''' The Begin and End arrow settings are independent fields, each starting at mm_None style and
    ''' mm_Medium size, and are stored without any check against FreeFormType or PolyLineType.
    ''' </summary>
    Public Property BeginArrowHeadStyle() As mObjectCommon.EnumArrowHeadStyle
        '-----------------------------------------------------------
        '   機能：矢印の型

        '   返送値：(out)矢印の型

        '-----------------------------------------------------------
        Get
            BeginArrowHeadStyle = m_BeginArrowHeadStyle
        End Get
        Set(ByVal Value As mObjectCommon.EnumArrowHeadStyle)
            m_BeginArrowHeadStyle = Value
        End Set
    End Property

    Public Property BeginArrowHeadSize() As mObjectCommon.EnumArrowHeadSize
        '-----------------------------------------------------------
        '   機能：矢印の大きさ

        '   返送値：(out)矢印の大きさ

        '-----------------------------------------------------------
        Get
            BeginArrowHeadSize = m_BeginArrowHeadSize
        End Get
        Set(ByVal Value As mObjectCommon.EnumArrowHeadSize)
            m_BeginArrowHeadSize = Value
        End Set
    End Property

    Public Property EndArrowHeadStyle() As mObjectCommon.EnumArrowHeadStyle
        '-----------------------------------------------------------
        '   機能：矢印の型

        '   返送値：(out)矢印の型

        '-----------------------------------------------------------
        Get
            EndArrowHeadStyle = m_EndArrowHeadStyle
        End Get
        Set(ByVal Value As mObjectCommon.EnumArrowHeadStyle)
            m_EndArrowHeadStyle = Value
        End Set
    End Property

    Public Property EndArrowHeadSize() As mObjectCommon.EnumArrowHeadSize
        '-----------------------------------------------------------
        '   機能：矢印の大きさ

        '   返送値：(out)矢印の大きさ

        '-----------------------------------------------------------
        Get
            EndArrowHeadSize = m_EndArrowHeadSize
        End Get
        Set(ByVal Value As mObjectCommon.EnumArrowHeadSize)
            m_EndArrowHeadSize = Value
        End Set
    End Property

    ''' <summary>
    ''' The group methods raise and clear this flag, but it can also be set here directly, so it is
    ''' not forced to match MaxIndex.
    ''' </summary>
    Public Property FlagGrouped() As Boolean
        Get
            FlagGrouped = m_FlagGrouped
        End Get
        Set(ByVal Value As Boolean)
            m_FlagGrouped = Value
        End Set
    End Property


    ''' <summary>
    ''' Loops over GetGroupObjNum should run from 0 to this value; -1 means there is nothing to
    ''' read.
    ''' </summary>
    Public ReadOnly Property MaxIndex() As Integer
        Get
            MaxIndex = m_MaxIndex
        End Get
    End Property
    ''' <summary>
    ''' Scans only indexes 0 to m_MaxIndex; on an empty list the loop is skipped and False is
    ''' returned without touching the array.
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
            ' Gives the newest entry, e.g. 8 after adding 3 and then 8, and 0 when the list is
            ' empty.
            If (m_MaxIndex >= 0) Then
                GroupObjNum = m_GroupObjNum(m_MaxIndex)
            Else
                GroupObjNum = 0
            End If
        End Get
        Set(ByVal Value As Integer)
            ' Values below 1 are ignored, which keeps 0 free as the getter's empty-list result.
            If (Value >= 1) Then
                ' A number already listed is not added again, so adding 3, 8, 3 leaves 3, 8 with
                ' MaxIndex 1.
                If (Contain(Value) = False) Then
                    m_MaxIndex = m_MaxIndex + 1
                    ' Each append grows the array by one with ReDim Preserve, keeping earlier
                    ' numbers in order.
                    ReDim Preserve m_GroupObjNum(m_MaxIndex)
                    m_GroupObjNum(m_MaxIndex) = Value
                    m_FlagGrouped = True
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Pops only the newest number: 3, 8 becomes 3, and a second call empties the list.
    ''' </summary>
    Public Sub DeleteGroupObjNum()
        ' Two or more entries are needed for a plain shrink; with one entry the else branch runs
        ' instead.
        If (m_MaxIndex >= 1) Then
            m_MaxIndex = m_MaxIndex - 1
            ReDim Preserve m_GroupObjNum(m_MaxIndex)
        Else
            ' Reached with one entry or an already empty list: the array becomes Nothing, MaxIndex
            ' returns to -1 and FlagGrouped to False, so the getter then returns 0.
            Erase m_GroupObjNum
            m_MaxIndex = -1
            m_FlagGrouped = False
        End If
    End Sub

    ''' <summary>
    ''' Clears the whole list in one step, leaving the same empty state as popping the last entry.
    ''' </summary>
    Public Sub AllDeleteGroupObjNum()
        Erase m_GroupObjNum
        m_MaxIndex = -1
        m_FlagGrouped = False
    End Sub

    ''' <summary>
    ''' No bounds check: Index must be from 0 to MaxIndex, and an empty list has no array to read.
    ''' </summary>
    Public Function GetGroupObjNum(ByVal Index As Integer) As Integer
        GetGroupObjNum = m_GroupObjNum(Index)
    End Function

    ''' <summary>
    ''' Replaces each occurrence of OldGroupObjNum with NewGroupObjNum where it stands, so order,
    ''' MaxIndex and FlagGrouped stay the same, and the getter returns the new number if the old one
    ''' was newest.
    ''' </summary>
    Public Sub ExchangeGroupObjNum _
    ( _
        ByVal OldGroupObjNum As Integer, _
        ByVal NewGroupObjNum As Integer _
    )
        Dim i As Integer
        ' When the list is empty m_MaxIndex is -1, so this loop does not run and the Nothing array
        ' is never indexed.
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


    Public Property rotation() As Single
        Get
            rotation = m_rotation
        End Get
        Set(ByVal Value As Single)
            m_rotation = Value
        End Set
    End Property


End Class
