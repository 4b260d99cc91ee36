''' <summary>
''' Settings of one ellipse on an album page: bounds, line and back colour indexes, optional text
''' with font and alignment, rotation, transparency, stacking order and the groups it belongs to.
''' Every setter stores its value as given, with no range check.
''' </summary>
Class cEllipse
    Dim m_ClassName As String = "cEllipse"

    Dim m_pX1, m_pY1, m_pX2, m_tX2, m_pY2 As Single
    Dim m_pL, m_pT, m_pW, m_pH As Single

    Dim m_LineColorIndex As Integer = 16
    Dim m_LineWeightIndex As Integer = 3

    Dim m_BackColorIndex As Integer = 39
    Dim m_PenStyle As cPenStyle = InitPenStyle

    Dim m_FlagTextBoxShow As Boolean = False


    Dim m_strText As String = "" ' Rectangleの文字
    Dim m_FontName As Integer = 2 ' Rectangleの文字のフォント名設定
    Dim m_FontBold As Boolean = False ' Rectangleの文字のフォントスタイルBold設定
    Dim m_FontSize As Integer = 11 ' Rectangleの文字のフォントサイズ設定
    Dim m_FontColorIndex As Integer = 16 ' Rectangleの文字のカラー設定
    Dim m_AlignH As nAlignH = nAlignH.mm_Center ' Rectangleの文字の水平配置設定
    Dim m_AlignV As nAlignV = nAlignV.mm_vCenter ' Rectangleの文字の垂直配置設定
    Dim m_ULine As Boolean = False ' Rectangleの文字のフォントスタイルUnderLine設定

    Dim m_AutoSize As Boolean = False
    Dim m_Orientation As EnumOrientation = EnumOrientation.mm_Horizontal


    ''' <summary>
    ''' The group list m_GroupObjNum holds indices 0 To m_MaxIndex. m_MaxIndex = -1 means no groups,
    ''' with the array left as Nothing. The list methods set and clear FlagGrouped, but its own
    ''' setter can change it independently of the list.
    ''' </summary>
    Dim m_FlagGrouped As Boolean = False
    Dim m_GroupObjNum() As Integer
    Dim m_MaxIndex As Integer = -1

    Dim m_FlagBKBoard As Boolean = False

    Dim m_Zorder As Integer


    Dim m_rotation As Single = 0

    Dim m_FlagAlphaBlend As Boolean = False
    Dim m_FlagSameWidthAndHeight As Boolean = False
    Dim m_AlphaBlendPercent As Single = 60.0F

    ReadOnly Property ClassName() As String
        Get
            Return (m_ClassName)
        End Get
    End Property

    Property FlagSameWidthAndheight() As Boolean
        Get
            Return (m_FlagSameWidthAndHeight)
        End Get
        Set(value As Boolean)
            m_FlagSameWidthAndHeight = value
        End Set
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

    Property TX2() As Single
        Get
            Return (m_tX2)
        End Get
        Set(Value As Single)
            m_tX2 = Value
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

    Property PL() As Single
        Get
            Return (m_pL)
        End Get
        Set(Value As Single)
            m_pL = Value
        End Set
    End Property

    Property pt() As Single
        Get
            Return (m_pT)
        End Get
        Set(Value As Single)
            m_pT = Value
        End Set
    End Property

    Property pW() As Single
        Get
            Return (m_pW)
        End Get
        Set(Value As Single)
            m_pW = Value
        End Set
    End Property

    Property pH() As Single
        Get
            Return (m_pH)
        End Get
        Set(Value As Single)
            m_pH = Value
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

    Property FlagTextBoxShow() As Boolean
        Get
            Return (m_FlagTextBoxShow)
        End Get
        Set(Value As Boolean)
            m_FlagTextBoxShow = Value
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
            Return (m_FontBold)
        End Get
        Set(Value As Boolean)
            m_FontBold = Value
        End Set
    End Property

    Property RectFontSize() As Integer
        Get
            Return (m_FontSize)
        End Get
        Set(Value As Integer)
            m_FontSize = Value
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
            Return (m_ULine)
        End Get
        Set(Value As Boolean)
            m_ULine = Value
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
    ''' Linear search of the group list. When m_MaxIndex is -1 the loop runs zero times, so the
    ''' Nothing array is never indexed.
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
    ''' Returns the most recently added group number, or 0 when the list is empty. 0 is never
    ''' stored, because the setter rejects values below 1.
    ''' </summary>
    Property GroupObjNum() As Integer
        Get
            Dim i As Integer

            If (m_MaxIndex >= 0) Then
                i = m_GroupObjNum(m_MaxIndex)
            Else
                i = 0
            End If

            Return i
        End Get
        Set(Value As Integer)
            ' Values below 1 and numbers already in the list are ignored, so each group number
            ' appears at most once. Example: setting 5, 7, 5 gives the list 5, 7 and MaxIndex 1.
            If (Value >= 1) Then
                If (Not (Contain(Value))) Then
                    m_MaxIndex += 1
                    ' ReDim Preserve copies the array on each add and keeps earlier entries in
                    ' their order.
                    ReDim Preserve m_GroupObjNum(0 To m_MaxIndex)
                    m_GroupObjNum(m_MaxIndex) = Value
                    m_FlagGrouped = True
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Drops only the last entry added. With one entry left (MaxIndex 0) or none, the array is
    ''' erased and FlagGrouped cleared, so MaxIndex returns to -1 and never goes below it.
    ''' </summary>
    Sub DeleteGroupObjNum()
        If (m_MaxIndex >= 1) Then
            m_MaxIndex = m_MaxIndex - 1
            ReDim Preserve m_GroupObjNum(0 To m_MaxIndex)
        Else
            Erase m_GroupObjNum
            m_MaxIndex = -1
            m_FlagGrouped = False
        End If

    End Sub

    ''' <summary>
    ''' Clears every group number at once, leaving the same empty state as removing the last entry
    ''' with DeleteGroupObjNum.
    ''' </summary>
    Sub AllDeleteGroupObjNum()
        Erase m_GroupObjNum
        m_MaxIndex = -1
        m_FlagGrouped = False
    End Sub


    ''' <summary>
    ''' Index must lie in 0 To MaxIndex. When the list is empty the array is Nothing and any call
    ''' raises an exception.
    ''' </summary>
    Function GetGroupObjNum(Index As Integer) As Integer
        Return (m_GroupObjNum(Index))
    End Function

    ''' <summary>
    ''' Every matching entry is replaced in place, so list order and MaxIndex stay the same. The new
    ''' number is stored without the duplicate and below-1 checks of the GroupObjNum setter.
    ''' </summary>
    Sub ExchangeGroupObjNum(OldGroupObjNum As Integer, NewGroupObjNum As Integer)
        Dim i As Integer
        For i = 0 To m_MaxIndex
            If (m_GroupObjNum(i) = OldGroupObjNum) Then
                m_GroupObjNum(i) = NewGroupObjNum
            End If
        Next

    End Sub

    Property rotation() As Single
        Get
            Return (m_rotation)
        End Get
        Set(Value As Single)
            m_rotation = Value
        End Set
    End Property

    Property Zorder() As Integer
        Get
            Return (m_Zorder)
        End Get
        Set(Value As Integer)
            m_Zorder = Value
        End Set
    End Property


End Class

''' <summary>
''' A group of drawing objects, made of bounding points plus two parallel member arrays.
''' MemberClass(i) gives the kind of object and MemberObjNum(i) its number, so entries at the same
''' index describe one member.
''' </summary>
Class cGroup
    Dim m_ClassName As String = "cGroup"

    Dim m_pX1 As Single
    Dim m_pY1 As Single
    Dim m_pX2 As Single
    Dim m_pY2 As Single

    ''' <summary>
    ''' Both arrays must keep the same upper bound, because RemoveMember walks the bound of
    ''' MemberClass and indexes MemberObjNum with it.
    ''' </summary>
    Dim m_MemberClass() As EnumObjectSelect
    Dim m_MemberObjNum() As Integer
    ''' <summary>
    ''' Only the MemberClass setter, RemoveMember and DeleteMember update this count.
    ''' </summary>
    Dim m_MemberNum As Integer = 0

    Dim m_FlagBKBoard As Boolean = False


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

    Default Property MemberClass(Index As Integer) As EnumObjectSelect
        Get
            Return (m_MemberClass(Index))
        End Get
        Set(Value As EnumObjectSelect)
            ' Growing to Index fills any skipped slots with the enum's zero value, and the count
            ' becomes Index + 1. Example: with 2 members, setting index 4 gives MemberNum 5.
            ' Setting an existing index leaves the count unchanged.
            If (cPublicVar.GetUbound(m_MemberClass, 0) < Index) Then
                ReDim Preserve m_MemberClass(0 To Index)
                m_MemberNum = Index + 1
            End If
            m_MemberClass(Index) = Value
        End Set
    End Property

    Property MemberObjNum(Index As Integer) As Integer
        Get
            Return (m_MemberObjNum(Index))
        End Get
        Set(Value As Integer)
            ' This grows only this array and never touches MemberNum. Set MemberClass for the same
            ' index so the count and both arrays stay in step.
            If (cPublicVar.GetUbound(m_MemberObjNum, 0) < Index) Then
                ReDim Preserve m_MemberObjNum(0 To Index)
            End If
            m_MemberObjNum(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' The count is returned as a String, so callers must convert it before doing arithmetic or
    ''' numeric comparison.
    ''' </summary>
    ReadOnly Property MemberNum() As String
        Get
            Return (CStr(m_MemberNum))
        End Get

    End Property

    ''' <summary>
    ''' Removes the first member whose kind and number both match, and shifts each later member down
    ''' one place so the order is kept. It returns the new upper bound, -1 when the group becomes
    ''' empty, or 0 when nothing matched. Example: with 3 members, removing index 1 moves index 2 to
    ''' 1, shrinks both arrays to 0 To 1 and returns 1.
    ''' </summary>
    Function RemoveMember(ObjType As EnumObjectSelect, ObjNum As Integer) As Integer
        Dim i, j, k As Integer
        Dim gLastIndex As Integer

        gLastIndex = -1
        For i = 0 To cPublicVar.GetUbound(m_MemberClass, 0)
            ' And evaluates both sides, so MemberObjNum is indexed even when the kind differs. It
            ' must be at least as long as MemberClass.
            If ((m_MemberClass(i) = ObjType) And (m_MemberObjNum(i) = ObjNum)) Then
                gLastIndex = i
                Exit For
            End If
        Next

        If (gLastIndex = -1) Then
            Return (0)
        End If

        k = cPublicVar.GetUbound(m_MemberClass, 0)

        For j = gLastIndex To k - 1
            m_MemberClass(j) = m_MemberClass(j + 1)
            m_MemberObjNum(j) = m_MemberObjNum(j + 1)
        Next

        ' 0 is also returned here when one member remains (k = 1), so the value alone does not
        ' tell a removal from a miss.
        If (k > 0) Then
            ReDim Preserve m_MemberClass(0 To k - 1)
            ReDim Preserve m_MemberObjNum(0 To k - 1)
            m_MemberNum -= 1

            Return (k - 1)
        Else
            ' When the last member is removed, the arrays return to Nothing and the count to 0,
            ' the same state DeleteMember leaves.
            Erase m_MemberClass
            Erase m_MemberObjNum
            m_MemberNum = 0

            Return (-1)
        End If

    End Function

    ''' <summary>
    ''' Empties the member list but keeps the bounding points and FlagBKBoard.
    ''' </summary>
    Sub DeleteMember()
        Erase m_MemberClass
        Erase m_MemberObjNum
        m_MemberNum = 0

    End Sub

End Class


''' <summary>
''' Settings of one leader label: two points, an angle, text with font and alignment, line style
''' with an arrowhead setting for each end, transparency, stacking order and group membership.
''' </summary>
Class cLead
    Dim m_ClassName As String = "cLead"

    Const PageScale As Single = 1.0F


    Dim m_pX1 As Single
    Dim m_pY1 As Single
    Dim m_pX2 As Single
    Dim m_pY2 As Single

    Dim m_Angle As Double

    ''' <summary>
    ''' Not initialised, so strText returns Nothing until it is set, unlike cEllipse where it starts
    ''' as an empty string.
    ''' </summary>
    Dim m_strText As String

    Dim m_BackColorIndex As Integer = -1
    Dim m_FontName As Integer = 2
    Dim m_FontBold As Boolean = False
    Dim m_FontSize As Integer = 10
    Dim m_AlignH As nAlignH = nAlignH.mm_hLeft
    Dim m_AlignV As nAlignV = nAlignV.mm_vCenter
    Dim m_FontColorIndex As Integer = 16

    Dim m_AutoSize As Boolean = False
    Dim m_Orientation As EnumOrientation = EnumOrientation.mm_Horizontal


    Dim m_ULine As Boolean = False

    Dim m_W1 As Single = 2.0F
    Dim m_W2 As Single = 2.0F
    Dim m_T As Single = 0.0F

    Dim m_LineColorIndex As Integer = 16
    Dim m_LineWeightIndex As Integer = 3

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

    Dim m_Zorder As Integer

    Dim m_FlagAlphaBlend As Boolean = False
    Dim m_AlphaBlendPercent As Single = 60.0F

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

    Property FlagLineShow() As Boolean
        Get
            Return (m_FlagLineShow)
        End Get
        Set(ByVal value As Boolean)
            m_FlagLineShow = value
        End Set
    End Property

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

            If (m_MaxIndex >= 0) Then
                i = m_GroupObjNum(m_MaxIndex)
            Else
                i = 0
            End If

            Return i
        End Get
        Set(Value As Integer)
            If (Value >= 1) Then
                If (Not (Contain(Value))) Then
                    m_MaxIndex += 1
                    ReDim Preserve m_GroupObjNum(0 To m_MaxIndex)
                    m_GroupObjNum(m_MaxIndex) = Value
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
        If (m_MaxIndex >= 1) Then
            m_MaxIndex = m_MaxIndex - 1
            ReDim Preserve m_GroupObjNum(0 To m_MaxIndex)
        Else
            Erase m_GroupObjNum
            m_MaxIndex = -1
            m_FlagGrouped = False
        End If

    End Sub

    Sub AllDeleteGroupObjNum()
        Erase m_GroupObjNum
        m_MaxIndex = -1
        m_FlagGrouped = False

    End Sub

    ''' <summary>
    ''' Index must be in 0 To MaxIndex. On an empty list the array is Nothing and the call throws.
    ''' </summary>
    Function GetGroupObjNum(Index As Integer) As Integer
        Return (m_GroupObjNum(Index))
    End Function

    ''' <summary>
    ''' Replaces matches in place, without the checks the GroupObjNum setter applies.
    ''' </summary>
    Sub ExchangeGroupObjNum(OldGroupObjNum As Integer, NewGroupObjNum As Integer)
        Dim i As Integer
        For i = 0 To m_MaxIndex
            If (m_GroupObjNum(i) = OldGroupObjNum) Then
                m_GroupObjNum(i) = NewGroupObjNum
            End If
        Next

    End Sub

    Property Zorder() As Integer
        Get
            Return (m_Zorder)
        End Get
        Set(Value As Integer)
            m_Zorder = Value
        End Set
    End Property
End Class

''' <summary>
''' Settings of one straight line: end points, colour, weight and pen style, arrowheads at both
''' ends, font and back colour settings, measurement link, stacking order and group membership.
''' </summary>
Class cLine
    Dim m_ClassName As String = "cLine"

    Dim m_pX1 As Single
    Dim m_pY1 As Single
    Dim m_pX2 As Single
    Dim m_pY2 As Single

    Dim m_LineColorIndex As Integer = 16
    Dim m_LineWeightIndex As Integer = 3

    Dim m_PenStyle As cPenStyle = InitPenStyle

    Dim m_EndArrowHeadStyle As EnumArrowHeadStyle = EnumArrowHeadStyle.mm_Triangle
    Dim m_EndArrowHeadSize As EnumArrowHeadSize = EnumArrowHeadSize.mm_Medium
    Dim m_BeginArrowHeadStyle As EnumArrowHeadStyle = EnumArrowHeadStyle.mm_None
    Dim m_BeginArrowHeadSize As EnumArrowHeadSize = EnumArrowHeadSize.mm_Medium


    ''' <summary>
    ''' The group list follows the same rules as in cEllipse: indices 0 To m_MaxIndex, and -1 when
    ''' empty.
    ''' </summary>
    Dim m_FlagGrouped As Boolean = False
    Dim m_GroupObjNum() As Integer
    Dim m_MaxIndex As Integer = -1

    ''' <summary>
    ''' FlagMeasured and MeasureObjNum are stored separately, and setting one never changes the
    ''' other.
    ''' </summary>
    Dim m_FlagMeasured As Boolean = False
    Dim m_MeasureObjNum As Integer

    Dim m_FontName As Integer = 2
    Dim m_FontBold As Boolean = False
    ''' <summary>
    ''' Font size is a Single here, whereas cEllipse and cLead hold it as an Integer, so copying a
    ''' size between them converts the value.
    ''' </summary>
    Dim m_FontSize As Single = 10
    Dim m_FontColorIndex As Integer = 16
    Dim m_BackColorIndex As Integer = -1 ' Line測長時に使用
    Dim m_FlagBKBoard As Boolean = False ' Line選択時に使用

    Dim m_Zorder As Integer

    ReadOnly Property ClassName() As String
        Get
            Return (m_ClassName)
        End Get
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

    Property BackColorIndex() As Integer
        Get
            Return m_BackColorIndex
        End Get
        Set(ByVal value As Integer)
            m_BackColorIndex = value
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

    Property RectFontSize() As Single
        Get
            Return m_FontSize
        End Get
        Set(ByVal value As Single)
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

            If (m_MaxIndex >= 0) Then
                i = m_GroupObjNum(m_MaxIndex)
            Else
                i = 0
            End If

            Return i
        End Get
        Set(Value As Integer)
            If (Value >= 1) Then
                If (Not (Contain(Value))) Then
                    m_MaxIndex += 1
                    ReDim Preserve m_GroupObjNum(0 To m_MaxIndex)
                    m_GroupObjNum(m_MaxIndex) = Value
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
        If (m_MaxIndex >= 1) Then
            m_MaxIndex = m_MaxIndex - 1
            ReDim Preserve m_GroupObjNum(0 To m_MaxIndex)
        Else
            Erase m_GroupObjNum
            m_MaxIndex = -1
            m_FlagGrouped = False
        End If

    End Sub

    Sub AllDeleteGroupObjNum()
        Erase m_GroupObjNum
        m_MaxIndex = -1
        m_FlagGrouped = False

    End Sub

    ''' <summary>
    ''' Index must be in 0 To MaxIndex. On an empty list the array is Nothing and the call throws.
    ''' </summary>
    Function GetGroupObjNum(Index As Integer) As Integer
        Return (m_GroupObjNum(Index))
    End Function

    ''' <summary>
    ''' Replaces matches in place, without the checks the GroupObjNum setter applies.
    ''' </summary>
    Sub ExchangeGroupObjNum(OldGroupObjNum As Integer, NewGroupObjNum As Integer)
        Dim i As Integer
        For i = 0 To m_MaxIndex
            If (m_GroupObjNum(i) = OldGroupObjNum) Then
                m_GroupObjNum(i) = NewGroupObjNum
            End If
        Next

    End Sub

    Property FlagMeasured() As Boolean
        Get
            Return (m_FlagMeasured)
        End Get
        Set(Value As Boolean)
            m_FlagMeasured = Value
        End Set
    End Property

    Property MeasureObjNum() As Integer
        Get
            Return (m_MeasureObjNum)
        End Get
        Set(Value As Integer)
            m_MeasureObjNum = Value
        End Set
    End Property


    Property Zorder() As Integer
        Get
            Return (m_Zorder)
        End Get
        Set(Value As Integer)
            m_Zorder = Value
        End Set
    End Property
End Class
