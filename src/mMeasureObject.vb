' Shared state for measurement objects: two Hashtable-and-count pairs indexed 0 and 1, the picked
' points and their set flags for sub-line angle and diagonal input, and enums that name the
' measurement kinds and row layouts. m_FlagMeasureSelected has no size until it is ReDim'd.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Module mMeasureObject
    Public colMeasure(1) As Hashtable
    Public MeasureNum(1) As Integer
    Public m_SubLineAngleMeasureType As EnumMeasureType
    Public m_FlagSubLineAngle1 As Boolean
    Public m_FlagSubLineAngle2 As Boolean
    Public m_SubLineAnglePoint1 As PointF
    Public m_SubLineAnglePoint2 As PointF
    Public m_FlagDiagonalAngle1 As Boolean
    Public m_FlagDiagonalAngle2 As Boolean
    Public m_DiagonalPoint1 As PointF
    Public m_DiagonalPoint2 As PointF
    Public m_FlagMeasureSelected() As Boolean

    Public Enum EnumMeasureInputInfoType
        ''寸法
        MM_Kyori
        ''文字
        MM_String
    End Enum

    Public Enum EnumMeasureType
        ''水平寸法
        MM_Horz
        ''垂直寸法
        MM_Vert
        ''斜辺寸法シンプル
        MM_Diagonal
    End Enum

    Public Enum EnumMeasureRow
        MM_Single
        MM_Double
    End Enum

End Module
