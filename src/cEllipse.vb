''' <summary>
''' Holds one shape's state as plain fields behind properties: two corner points and a separate
''' left/top/width/height box, line, fill and pen settings, an optional text with its font and
''' alignment, rotation, z-order, alpha blending, and the numbers of the groups the shape belongs
''' to. Only the group list has logic. The GroupObjNum setter appends a number at most once, its
''' getter reads the last one, and DeleteGroupObjNum drops the last one, so the list works as a
''' stack. FlagGrouped is set on the first add and cleared when the list empties. cClipPic inherits
''' all of this unchanged.
''' </summary>
Class cEllipse
    ''' <summary>
    ''' This field is private and no override exists, and cClipPic declares no name of its own, so
    ''' ClassName reports "cEllipse" for a cClipPic as well.
    ''' </summary>
    Dim m_ClassName As String = "cEllipse"

    ''' <summary>
    ''' The corner coordinates and the L/T/W/H box are stored independently; no member here derives
    ''' one from the other, so a caller that changes one set has to keep the other in step itself.
    ''' </summary>
    Dim m_pX1, m_pY1, m_pX2, m_tX2, m_pY2 As Single
    Dim m_pL, m_pT, m_pW, m_pH As Single

    Dim m_LineColorIndex As Integer = InitLineColorIndex
    Dim m_LineWeightIndex As Integer = InitLineWeightIndex

    Dim m_BackColorIndex As Integer = InitBackColorIndex
    Dim m_PenStyle As cPenStyle = InitPenStyle

    Dim m_FlagTextBoxShow As Boolean = False


    Dim m_strText As String = "" ' Rectangleの文字
    Dim m_FontName As Integer = InitFontName ' Rectangleの文字のフォント名設定
    Dim m_FontBold As Boolean = False ' Rectangleの文字のフォントスタイルBold設定
    Dim m_FontSize As Integer = InitFontSize ' Rectangleの文字のフォントサイズ設定
    Dim m_FontColorIndex As Integer = InitFontColorIndex ' Rectangleの文字のカラー設定
    Dim m_AlignH As nAlignH = nAlignH.mm_Center ' Rectangleの文字の水平配置設定
    Dim m_AlignV As nAlignV = nAlignV.mm_vCenter ' Rectangleの文字の垂直配置設定
    Dim m_ULine As Boolean = False ' Rectangleの文字のフォントスタイルUnderLine設定

    Dim m_AutoSize As Boolean = False
    Dim m_Orientation As EnumOrientation = EnumOrientation.mm_Horizontal


    Dim m_FlagGrouped As Boolean = False
    ''' <summary>
    ''' Valid group numbers sit in 0..m_MaxIndex. m_MaxIndex is -1 while the array is erased
    ''' (Nothing), which is the state of a new object.
    ''' </summary>
    Dim m_GroupObjNum() As Integer
    Dim m_MaxIndex As Integer = -1

    Dim m_FlagBKBoard As Boolean = False

    Dim m_Zorder As Integer


    Dim m_rotation As Single = 0

    Dim m_FlagAlphaBlend As Boolean = False
    Dim m_FlagSameWidthAndHeight As Boolean = False
    ''' <summary>
    ''' Starts from the shared constant. Inside this class the name means this per-object field,
    ''' which hides the module-level m_AlphaBlendPercent of cAlbumObjectDraw.
    ''' </summary>
    Dim m_AlphaBlendPercent As Single = m_AlphaBlendPercentConst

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
    ''' Linear search over the live part of the list. With m_MaxIndex at -1 the loop body never
    ''' runs, so an erased array is never indexed.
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
    ''' Get returns the most recently added number, or 0 when the list is empty. 0 can't be a stored
    ''' value, since Set ignores anything below 1.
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
            ' Numbers below 1 and numbers already in the list are ignored, so the list holds
            ' distinct positive values. Example: setting 3, 5, 3 leaves {3, 5} with MaxIndex 1,
            ' and Get returns 5.
            If (Value >= 1) Then
                If (Not (Contain(Value))) Then
                    m_MaxIndex += 1
                    ' ReDim Preserve grows the array by one and keeps the earlier entries; on the
                    ' first add it creates the array from Nothing.
                    ReDim Preserve m_GroupObjNum(0 To m_MaxIndex)
                    m_GroupObjNum(m_MaxIndex) = Value
                    m_FlagGrouped = True
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Removes only the last entry. Continuing the example, {3, 5} becomes {3} and Get returns 3.
    ''' One more call erases the array, sets MaxIndex to -1 and clears FlagGrouped, and later calls
    ''' leave that state as it is.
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
    ''' Empties the list in one step, leaving the same state as a new object.
    ''' </summary>
    Sub AllDeleteGroupObjNum()
        Erase m_GroupObjNum
        m_MaxIndex = -1
        m_FlagGrouped = False
    End Sub


    ''' <summary>
    ''' Reads the array directly, so it is valid only for 0 to MaxIndex and throws on an erased
    ''' list.
    ''' </summary>
    Function GetGroupObjNum(Index As Integer) As Integer
        Return (m_GroupObjNum(Index))
    End Function

    ''' <summary>
    ''' Rewrites every entry equal to OldGroupObjNum in place. Order, MaxIndex and FlagGrouped stay
    ''' as they are, and NewGroupObjNum is written without the checks the GroupObjNum setter
    ''' applies.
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
