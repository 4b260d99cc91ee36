' Shared module-level state and types for the drawing objects: a Hashtable pair with matching
' counts for each shape kind, selection and mouse state, background-board style settings, and the
' enums and structures the shape code uses for colors, alignment, handles and pen styles.
' GetMaxEnumShowSelectOrder is called by a field initializer to size m_ShowSelectOrder.
' SetPenStyle turns a cPenStyle, width and color into a GDI pen handle, using CreatePen for solid
' or null pens and ExtCreatePen with geometric styles for dotted and dashed ones. Every field is
' Public and shared, so any caller can read or change it.
Option Strict Off
Option Explicit On

Imports System
Imports System.Resources
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Security.AccessControl
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32
Imports System.Drawing.Printing


Module mObjectCommon
    Public Const HandleBT As Integer = 5
    Public Const InitFontSize As Integer = 11
    Public Const InitFontName As Integer = 2

    Public InitPenStyle As cPenStyle = cPenStyle.mm_PS_SOLID
    Public Const InitFontColorIndex As Integer = 16
    Public Const InitLineColorIndex As Integer = 16
    ''' <summary>
    ''' Resolves to 39 through PMColor, so like its neighbours it is a palette index rather than an
    ''' RGB value.
    ''' </summary>
    Public Const InitBackColorIndex As Integer = PMColor.mm_White
    Public Const InitLineWeightIndex As Integer = 3
    Public Const InitPoleWidth As Single = 1.5F

    Public Const initPoleInterval As Single = 1.0F
    Public Const InValidID As Integer = -1
    Public Const InitBKBoardBackColorIndex As Integer = 41
    Public Const InitBKBoardLineColorIndex As Integer = PMColor.mm_White
    Public Const m_MinFontSize As Single = 2.0F

    Public Const m_AlphaBlendPercentConst As Single = 60.0F    'GDIにおける60%

    ''' <summary>
    ''' These are the Win32 GDI pen-style, end-cap, join and brush-style codes; SetPenStyle ORs one
    ''' end cap, one join and a dash style together with PS_GEOMETRIC. PS_ENDCAP_ROUND and
    ''' PS_JOIN_ROUND are 0, so ORing them in changes no bits, and round caps and joins are what an
    ''' unset field means.
    ''' </summary>
    Public Const PS_GEOMETRIC As Integer = 65536
    Public Const PS_ENDCAP_ROUND As Short = 0
    Public Const PS_ENDCAP_SQUARE As Short = 256
    Public Const PS_ENDCAP_FLAT As Short = 512
    Public Const PS_JOIN_BEVEL As Short = 4096
    Public Const PS_JOIN_MITER As Short = 8192
    Public Const PS_JOIN_ROUND As Short = 0
    Public Const PS_USERSTYLE As Integer = 7
    Public Const BS_SOLID As Integer = 0
    Public Const BS_HOLLOW As Integer = 1

    ''' <summary>
    ''' Mirrors the Win32 LOGBRUSH layout as three 32-bit fields so it can be passed by reference to
    ''' ExtCreatePen and CreateBrushIndirect; lbColor holds a COLORREF.
    ''' </summary>
    Public Structure LOGBRUSH
        Dim lbStyle As Integer
        Dim lbColor As Integer
        Dim lbHatch As Integer
    End Structure

    ''' <summary>
    ''' Takes lpStyle by value, so callers pass 0 as a null pointer together with a style count of 0
    ''' for GDI's built-in dash styles; the returned Integer is the pen handle, 0 on failure.
    ''' </summary>
    Public Declare Function ExtCreatePenInt Lib "gdi32" Alias "ExtCreatePen" (ByVal dwPenStyle As Integer, _
                                                        ByVal dwWidth As Integer, _
                                                        ByRef lplb As LOGBRUSH, _
                                                        ByVal dwStyleCount As Integer, _
                                                        ByVal lpStyle As Integer) As Integer

    ''' <summary>
    ''' Same GDI entry point, but lpStyle is by reference: passing the first element of an Integer
    ''' array gives GDI the address from which it reads dwStyleCount dash and gap lengths for
    ''' PS_USERSTYLE.
    ''' </summary>
    Public Declare Function ExtCreatePenIntRef Lib "gdi32" Alias "ExtCreatePen" (ByVal dwPenStyle As Integer, _
                                                            ByVal dwWidth As Integer, _
                                                            ByRef lplb As LOGBRUSH, _
                                                            ByVal dwStyleCount As Integer, _
                                                            ByRef lpStyle As Integer) As Integer

    Public Declare Function CreateBrushIndirect Lib "gdi32" (ByRef lpLogBrush As LOGBRUSH) As Integer

    ''' <summary>
    ''' Twenty slots, indexes 0 to 19.
    ''' </summary>
    Public m_RowItemList(19) As String

    ''' <summary>
    ''' Each shape kind has a two-element array of Hashtables paired with a two-element count array
    ''' at the same index (0 or 1). The Hashtables are declared but not created, so each slot is
    ''' Nothing until one is assigned.
    ''' </summary>
    Public colCurlyBrace(1) As Hashtable
    Public CurlyBraceNum(1) As Integer
    Public LeadHandlePos As EnumLeadHandlePos

    Public colAddLine(1) As Hashtable
    Public AddLineNum(1) As Integer

    Public colArrow(1) As Hashtable
    Public ArrowNum(1) As Integer

    Public colBrackets(1) As Hashtable
    Public BracketsNum(1) As Integer
    Public JointStartX As Single
    Public JointStartY As Single
    Public JointMiddleX As Single
    Public JointMiddleY As Single

    Public colClipPic(1) As Hashtable
    Public ClipPicNum(1) As Integer

    Public colEllipse(1) As Hashtable
    Public EllipseNum(1) As Integer

    ''' <summary>
    ''' colLead's count array is LeadNum, declared further down rather than beside it.
    ''' </summary>
    Public colLead(1) As Hashtable
    Public colPolygon(1) As Hashtable
    Public PolygonNum(1) As Integer

    Public colRect(1) As Hashtable
    Public RectNum(1) As Integer

    Public colGroup(1) As Hashtable
    Public GroupNum(1) As Integer
    Public LeadNum(1) As Integer
    Public colLeftBracket(1) As Hashtable
    Public LeftBracketNum(1) As Integer

    Public colLineBalloon(1) As Hashtable
    Public LineBalloonNum(1) As Integer
    Public FlagLineBalloonReversed1 As Boolean
    Public FlagLineBalloonReversed2 As Boolean

    Public colLine(1) As Hashtable
    Public LineNum(1) As Integer

    Public colTateTextBox(1) As Hashtable
    Public TateTextBoxNum(1) As Integer

    Public colYokoTextBox(1) As Hashtable
    Public YokoTextBoxNum(1) As Integer

    Public colPole(1) As Hashtable
    Public PoleNum(1) As Integer

    Public DrawObjectClass As EnumObjectSelect
    ''' <summary>
    ''' Two-dimensional with no bounds given, so it stays Nothing until it is ReDim'd.
    ''' </summary>
    Public SelectedObjectClass(,) As Integer
    Public FlagObjectDraw As Boolean

    Public MaxZorder(1) As Integer
    Public m_FreeFormType As EnumFreeFormType

    ''' <summary>
    ''' Declared As Object, so with Option Strict Off its members are bound late at run time and it
    ''' can hold any of the shape classes.
    ''' </summary>
    Public NewDrawClass As Object
    Public NewMeasureClass As cMeasure
    Public SelectedMeasureClass As cMeasure
    Public TargetMeasureClass As EnumTargetMeasureClass
    Public m_BKBoardStyleIndex As Integer
    Public SelectedBKBoardClipPicClass As cClipPic
    Public TargetBKBoardClipPicClass As EnumTargetBKBoardClipPicClass
    Public m_FlagKeysShift As Boolean
    Public m_MouseDownX As Single
    Public m_MouseDownY As Single
    ''' <summary>
    ''' Eight style entries, 0 to 7. The row arrays inside each entry are Nothing until that entry's
    ''' Initialize is called.
    ''' </summary>
    Public m_BKBoardStyleInfo(7) As BKBoardStyleInfo
    Public m_FreeSectionArea As RectangleF
    Public m_TitleShowOneSelect As EnumShowSelect
    ''' <summary>
    ''' The upper bound is computed once from the enum's largest value. That value is 4 here, which
    ''' gives five slots, one for each EnumShowSelectOrder member.
    ''' </summary>
    Public m_ShowSelectOrder(GetMaxEnumShowSelectOrder(GetType(EnumShowSelectOrder))) As EnumShowSelectOrder
    Public m_CommentShowMultiSelect As Integer
    Public m_StartNumKind As EnumStartNumKind = EnumStartNumKind.MM_StartNum
    Public m_FileExtention As Integer
    Public m_OldImageKind As EnumImageKind
    Public m_PictureDateFormat As Integer
    Public m_FlagDatePrefix As Boolean
    Public m_strDatePrefix As String
    Public m_strPicNumFormatLeft As String
    Public m_strPicNumFormatRight As String
    Public m_PicStartNum As Integer
    Public m_PicNumFormat As Integer

    ''' <summary>
    ''' Declared without bounds, so it is Nothing until sized with ReDim.
    ''' </summary>
    Public m_FlagGroupSelected() As Boolean

#Region "描画色"
    '黒	        Black	          &H000000
    '暗い赤色	    DarkRed	          &H8B
    '暗い緑色	    DarkGreen	      &H8000
    '暗い黄色	    DarkYellow	      &H8B8B
    '暗い青色	    DarkBlue	      &H8B0000
    '暗い紫色	    DarkMagenta	      &H8B008B
    '濃い水色	    DarkCyan	      &H8B8B00
    '暗い灰色	    DarkGray	      &H808080
    '明るい灰色	    LightGray	      &HD3D3D3
    '赤色	        Red	              &HFF
    '緑色	        Green	          &HFF00
    '黄色	        Yellow	          &HFFFF
    '青色	        Blue	          &HFF0000
    '紫色	        Magenta	          &HFF00FF
    '水色	        Cyan	          &HFFFF00
    '白	        White	          &HFFFFFF
    Public Enum PMColor
        ''' <summary>
        ''' Members are palette indexes, not the RGB values in the table above, and they are not
        ''' listed in index order. Transparent uses -1, which lies outside the non-negative indexes
        ''' of the other members.
        ''' </summary>
        mm_TRANSPARENT = -1
        mm_Black = 0
        mm_Red = 16
        mm_Green = 27
        mm_Blue = 13
        mm_Pink = 24
        mm_Water = 28

        mm_Gray = 31


        mm_White = 39
        mm_Orange = 9
    End Enum
#End Region

#Region "場所"
    Public Enum EnumLocationIndex
        MM_RightBottom = 0
        MM_RightTop = 1
        MM_LeftBottom = 2
        MM_LeftTop = 3
        MM_FreeLocation = 4
    End Enum
#End Region

    Public Enum EnumOrientation
        ''横
        mm_Horizontal = 0
        ''縦
        mm_Vertical = 1
        ''左下
        mm_Upward = 2
        ''左上
        mm_Downward = 3
    End Enum

#Region "文字　左右寄せ"
    Public Enum nAlignH
        ''左
        mm_hLeft = 0
        ''右
        mm_hRight = 1
        ''中央
        mm_Center = 2
    End Enum
    Public Enum BKAlignH
        ''左
        mm_hLeft = 0
        ''右
        mm_hRight = 1
        ''中央
        mm_Center = 2
        ''均等割付
        mm_Justify = 3

    End Enum
#End Region

#Region "文字　上下　未使用"
    Public Enum nAlignV
        ''上
        mm_vUp = 0
        ''下
        mm_vDown = 1
        ''中央
        mm_vCenter = 2
    End Enum
#End Region

    ''' <summary>
    ''' Content rows use nAlignH with three alignments, while item rows use BKAlignH, which adds
    ''' justify.
    ''' </summary>
    Public Structure RowContentFont
        Dim tmFontName As Integer
        Dim tmFontBold As Boolean
        Dim tmFontSizeIndex As Integer
        Dim tmFontColorIndex As Integer
        Dim tmBKContentAlignH As nAlignH
    End Structure

    Public Structure RowItemFont
        Dim tmFontName As Integer
        Dim tmFontBold As Boolean
        Dim tmFontSizeIndex As Integer
        Dim tmFontColorIndex As Integer
        Dim tmBKItemAlignH As BKAlignH
        Dim tmItem1Adjust As Integer
        Dim tmItem2Adjust As Integer
        Dim tmItemFontSizeIndex As Integer
    End Structure


    Public Structure BKBoardStyle
        Dim tmRatioIndex As Integer
        Dim tmBackColorIndex As Integer
        Dim tmLineColorIndex As Integer
        Dim tmOuterLineWeightIndex As Integer
        Dim tmInnerLineWeightIndex As Integer
        Dim tmAddShade As Boolean
        Dim tmShadeLocationIndex As EnumLocationIndex
        Dim tmWidthIndex As Integer
        Dim tmLocationIndex As EnumLocationIndex
        Dim tmLocationOffset As Integer
    End Structure

    Public Structure BKBoardStyleInfo
        Dim tmStyleName As String
        Dim tmBKBoardStyle As BKBoardStyle
        Dim tmRowDesign() As String
        Dim tmRowItem1ListString() As String
        Dim tmRowItem2ListString() As String
        Dim tmRowItemFont As RowItemFont
        Dim tmRowContentFont As RowContentFont
        ''' <summary>
        ''' Array fields of a structure cannot be given a size in their declaration. This method
        ''' therefore sizes each row array to seven entries, 0 to 6. Call it on a new
        ''' BKBoardStyleInfo before indexing those arrays, or they are Nothing. The other fields are
        ''' left as they are.
        ''' </summary>
        Sub Initialize()
            ReDim tmRowDesign(6)
            ReDim tmRowItem1ListString(6)
            ReDim tmRowItem2ListString(6)
        End Sub
    End Structure

    Public Structure Vector2f
        Dim x As Single
        Dim y As Single
    End Structure

    ''' <summary>
    ''' Holds the four edges rather than a position plus a size.
    ''' </summary>
    Public Structure RECTF
        Dim LeftF As Single
        Dim TopF As Single
        Dim RightF As Single
        Dim BottomF As Single
    End Structure

    Public Enum EnumPolyLineType
        ''ポリライン
        mm_LineTypePolyLine = 0
        ''フリーハンド
        mm_LineTypeFreeHand = 1
        ''投げ縄
        mm_LineTypeLasso = 2
        mm_None = 3
        ''カーブ
        mm_LineTypeCurve = 4
    End Enum

#Region "アロー"
    Public Enum EnumArrowHeadStyle
        ''三角塗り
        mm_Triangle = 0
        ''オープン
        mm_OpenLine = 1
        ''丸塗り
        mm_Circle = 2
        ''なし
        mm_None = 3
    End Enum
    Public Enum EnumArrowHeadSize
        ''小
        mm_Small = 0
        ''中
        mm_Medium = 1
        ''大
        mm_Big = 2
    End Enum
#End Region

    ''' <summary>
    ''' 組写真背景色
    ''' </summary>
    Public Structure DrawStyle
        Dim PanelBrushColorIndex As Integer
        Dim PicLineColorIndex As Integer
        Dim PicLineWeightIndex As Integer
        Dim PicLineStyle As cPenStyle
        Dim PicFontColorIndex As Integer
        Dim ArrowHeadStyle As EnumArrowHeadStyle
    End Structure

    ''' <summary>
    ''' 追加線の配置方法  X軸、Y軸
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum EnumAddLineDirection
        MM_Horz
        MM_Vertical
    End Enum
    ''' <summary>
    ''' 描画バルーンのハンドルの位置
    ''' </summary>
    Public Enum BalloonHandlePos
        ''' <summary>
        ''' 0 means no handle was hit, so a default-initialised value reads as none. Values 1 to 8
        ''' are the numbered handles, and 9 onward are the special drag targets.
        ''' </summary>
        mm_None = 0
        ''NO1
        mm_No1Handle = 1
        mm_No2Handle = 2
        mm_No3Handle = 3
        mm_No4Handle = 4
        mm_No5Handle = 5
        mm_No6Handle = 6
        mm_No7Handle = 7
        ''NO8
        mm_No8Handle = 8
        ''領域内ドラッグ
        mm_InRect = 9
        ''トリム
        mm_Trim = 10
        ''終点
        mm_JointStart = 11
        ''途中点
        mm_JointMiddle = 12
        ''起点
        mm_JointEnd = 13
        ''PolyLine頂点
        mm_PolyLine = 14
    End Enum

    ''' <summary>
    ''' mm_UserInput to mm_OnlyPicNum are plain values 0 to 3. The rest are single bits from 4 to 64
    ''' that can be ORed; for example, mm_FileName Or mm_PicNum gives 20. Any combination of those
    ''' bits is 4 or more, so it never equals one of the plain values.
    ''' </summary>
    Public Enum EnumShowSelect
        mm_UserInput = 0
        mm_OnlyFileName = 1
        mm_OnlySATUEIBI = 2
        mm_OnlyPicNum = 3
        mm_FileName = 4
        mm_SATUEIBI = 8
        mm_PicNum = 16
        mm_IDOKEIDO = 32
        mm_Direction = 64

    End Enum

    ''' <summary>
    ''' The same five items as the bit members of EnumShowSelect, numbered 0 to 4; the largest value
    ''' sizes m_ShowSelectOrder.
    ''' </summary>
    Public Enum EnumShowSelectOrder
        mm_FileName = 0
        mm_SATUEIBI = 1
        mm_PicNum = 2
        mm_IDOKEIDO = 3
        mm_Direction = 4
    End Enum

    Public Enum EnumFreeFormType
        ''ポリゴン
        mm_Polygon = 0
        ''ポリライン
        mm_PolyLine = 1
    End Enum
    ''' <summary>
    ''' 直接対象物の識別用(InteropでHashTableでは送れないため)
    ''' </summary>
    Public Enum EnumObjectSelect
        ''' <summary>
        ''' mm_NonObject is 0, so DrawObjectClass reads as no object until it is set.
        ''' </summary>
        mm_NonObject = 0
        mm_YokoTextBox = 1
        mm_TateTextBox = 2
        mm_Arrow = 3
        mm_Ellipse = 4
        mm_Rect = 5
        mm_Line = 6
        mm_Brackets = 7
        mm_CurlyBrace = 8
        mm_LeftBracket = 9
        mm_ClipPic = 10
        mm_LineBalloon = 11
        mm_Polygon = 12
        mm_Pole = 13
        mm_Lead = 14
        mm_AddLine = 15
    End Enum

    Public Enum EnumTargetMeasureClass

        MM_NewMeasureClass = 0
        MM_SelectedMeasureClass = 1
    End Enum

    Public Enum EnumTargetBKBoardClipPicClass

        MM_NewBKBoardClipPicClass = 0
        MM_SelectedBKBoardClipPicClass = 1
    End Enum

    ''' <summary>
    ''' Values are powers of two (1, 2, 4), so they can be combined and tested as flags.
    ''' </summary>
    Public Enum EnumPicType
        ''ビットマップ
        MM_Bitmap = 1
        ''メタファイル
        MM_MetaFile = 2
        ''拡張メタファイル
        MM_EnhMetaFile = 4
    End Enum

    Public Enum EnumLeadHandlePos
        mm_InRegion = 0
        mm_JointStart = 1
        mm_JointMiddle = 2
        mm_JointEnd = 3
        mm_PolyLine = 4
        mm_None = 5
    End Enum
    Public JointEndX As Single
    Public JointEndY As Single

    Public Enum EnumImageKind
        ''0:API
        MM_API = 0
        ''1:GDI
        MM_GDIPlus = 1
    End Enum

    Public Enum EnumStartNumKind
        ''開始番号
        MM_StartNum
        ''開始連番
        MM_SeriesNum
    End Enum
#Region "その他　スタード"
    ''' <summary>
    ''' Values 0 to 3 and 5 equal GDI's PS_SOLID, PS_DASH, PS_DOT, PS_DASHDOT and PS_NULL; 4 is
    ''' unused and mm_PS_FLATDOT takes 6.
    ''' </summary>
    Public Enum cPenStyle
        ''実線
        mm_PS_SOLID = 0
        ''破線１
        mm_PS_DASH = 1
        ''点線１
        mm_PS_DOT = 2
        ''一点鎖線
        mm_PS_DASHDOT = 3
        ''実線なし
        mm_PS_NULL = 5
        ''PolyLine
        mm_PS_FLATDOT = 6
    End Enum

    ''' <summary>
    ''' Scans every value of the given enum type and returns the largest, so it works for any enum
    ''' whose values fit an Integer. With Option Strict Off, each value converts implicitly to
    ''' Integer in the For Each. An enum with no members returns Integer.MinValue.
    ''' </summary>
    Public Function GetMaxEnumShowSelectOrder(ByVal _Enum As Type) As Integer
        Dim value As Integer
        Dim max As Integer = Integer.MinValue

        For Each value In [Enum].GetValues(_Enum)
            If value > max Then
                max = value
            End If
        Next

        Return max
    End Function
    ''指定の幅でペンスタイルのペンを作成する
    Public Function SetPenStyle(ByVal emPenStyle As cPenStyle, ByVal emLineWeight As Single, ByVal emLineColor As Integer) As Integer
        ' Solid and null pens need no dash pattern, so they go straight to CreatePen with the enum
        ' value as the style. CInt rounds the width with halves going to even, so both 1.5 and 2.5
        ' become 2.
        If emPenStyle = cPenStyle.mm_PS_SOLID Or emPenStyle = cPenStyle.mm_PS_NULL Then
            SetPenStyle = cAPIFunctions.CreatePen(emPenStyle, CInt(emLineWeight), emLineColor)
        Else
            ' A solid brush in the pen color; lbHatch is ignored for BS_SOLID.
            Dim APenBrush As LOGBRUSH
            APenBrush.lbStyle = BS_SOLID
            APenBrush.lbColor = emLineColor
            APenBrush.lbHatch = 0

            ' Local copies of GDI's dash-style codes, ORed into the low bits of dwPenStyle;
            ' iPS_DEFAULT (0) also serves as the zero style count and the null style pointer.
            Const iPS_DEFAULT As Integer = 0
            Const iPS_DOT As Integer = 2
            Const iPS_DASH As Integer = 1
            Const iPS_DASHDOT As Integer = 3

            Dim lpStyle() As Integer = Nothing
            Dim dwStyleCount As Integer
            Dim dwPenStyle As Integer

            Select Case emPenStyle
                    ''ドットライン
                Case cPenStyle.mm_PS_DOT
                    ' Built-in dot pattern with round ends and joins, so no style array is needed.
                    dwPenStyle = PS_GEOMETRIC Or PS_ENDCAP_ROUND Or PS_JOIN_ROUND Or iPS_DOT
                    SetPenStyle = ExtCreatePenInt _
                                     (dwPenStyle, CInt(emLineWeight), APenBrush, iPS_DEFAULT, iPS_DEFAULT)
                Case cPenStyle.mm_PS_FLATDOT
                    ' Same built-in dot pattern, but with square end caps and bevel joins instead
                    ' of round ones.
                    dwPenStyle = PS_GEOMETRIC Or PS_ENDCAP_SQUARE Or PS_JOIN_BEVEL Or iPS_DOT
                    SetPenStyle = ExtCreatePenInt _
                                     (dwPenStyle, CInt(emLineWeight), APenBrush, iPS_DEFAULT, iPS_DEFAULT)
                Case cPenStyle.mm_PS_DASH
                    '破線の場合 2個のシーケンスからなるDASHをつくります
                    dwStyleCount = 2
                    'All the work that must be done is to create an array of Longs
                    'in which all the values are filled in.
                    'Create dash array
                    ReDim lpStyle(dwStyleCount - 1)

                    ' Dash and gap both scale with the width, so the pattern keeps its proportions
                    ' at any thickness; a weight of 2 gives 8 units on and 8 off.
                    lpStyle(0) = CInt(CSng(4) * emLineWeight)
                    lpStyle(1) = CInt(CSng(4) * emLineWeight)

                    dwPenStyle = PS_GEOMETRIC Or PS_ENDCAP_SQUARE Or PS_JOIN_BEVEL _
                      Or PS_USERSTYLE
                    SetPenStyle = ExtCreatePenIntRef _
                       (dwPenStyle, CInt(emLineWeight), APenBrush, dwStyleCount, lpStyle(0))
                Case cPenStyle.mm_PS_DASHDOT
                    ' 破線ドットの場合 シーケンス(5,4,2,4)からなるDASHをつくります
                    dwStyleCount = 4
                    'All the work that must be done is to create an array of Longs
                    'in which all the values are filled in.
                    'Create dash array
                    ReDim lpStyle(dwStyleCount - 1)

                    ' A weight of 3 gives lengths 15, 12, 6 and 12, in the order dash, gap, dot,
                    ' gap.
                    lpStyle(0) = CInt(CSng(5) * emLineWeight)
                    lpStyle(1) = CInt(CSng(4) * emLineWeight)
                    lpStyle(2) = CInt(CSng(2) * emLineWeight)
                    lpStyle(3) = CInt(CSng(4) * emLineWeight)

                    dwPenStyle = PS_GEOMETRIC Or PS_ENDCAP_SQUARE Or PS_JOIN_BEVEL _
                      Or PS_USERSTYLE
                    SetPenStyle = ExtCreatePenIntRef _
                       (dwPenStyle, CInt(emLineWeight), APenBrush, dwStyleCount, lpStyle(0))
            End Select
            ' A zero handle means ExtCreatePen failed, so the code falls back to CreatePen with
            ' the same style, width and color rather than returning no pen.
            If SetPenStyle = Nothing Then SetPenStyle = cAPIFunctions.CreatePen(emPenStyle, CInt(emLineWeight), emLineColor)
        End If
    End Function

#End Region

End Module
