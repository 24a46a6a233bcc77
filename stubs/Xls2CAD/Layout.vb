' The layout of what part 001's add-in hands to the CAD side through the shared memory: a copy of
' the add-in's HeaderInfo, TransCell, TransFont, TransBorders, TransBorder, TransInterior,
' TransText, TransShape and TransFill (CommonModule.vb), field for field, so that the CAD side's
' stand-in reads it in the same layout.
Imports System.Runtime.InteropServices

Namespace Xls2CAD

Public Module Layout

    Public Structure HeaderInfo
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=512)> Public path As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=256)> Public sheet As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Public selectAddr As String
        Public lrows As Integer
        Public lcols As Integer
        Public bselected As Boolean
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=2)> Public reserved As String
        Public lShapesHasText As Integer
        Public lShapes As Integer
        Public lCells As Integer
    End Structure

    Public Structure TransCell
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=512)> Public szAddress As String
        Public lOrientation As Integer
        Public interior As TransInterior
        Public lBKColorIndex As Integer
        Public borders As TransBorders
        Public bWrapText As Boolean
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=2)> Public reserved As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=256)> Public szComment As String
        Public font As TransFont
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=32)> Public fonts() As TransFont
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=256)> Public szFormula As String
        Public dbHeight As Double
        Public lHorizontalAlignment As Integer
        Public lIndentLevel As Integer
        Public dbLeft As Double
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Public szMergeAddress As String
        Public dbMergeHeight As Double
        Public dbMergeWidth As Double
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2048)> Public szText() As Byte
        Public dbTop As Double
        Public lVerticalAlignment As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=4)> Public reserved1 As String
        Public dbWidth As Double
        Public row As Integer
        Public col As Integer
        Public bHide As Boolean
        Public bBlank As Boolean
        Public bNoBorder As Boolean
        Public bHaveBkColor As Boolean
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=32)> Public charsfontpos() As Integer
    End Structure

    Public Structure TransFont
        Public bBold As Boolean
        Public bItalic As Boolean
        Public lUnderline As Integer
        Public Strikethrough As Boolean
        Public Subscript As Boolean
        Public Superscript As Boolean
        Public bHasText As Boolean
        Public dbHeight As Double
        Public lColor As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=4)> Public reserved1 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=160)> Public szTypeface As String
    End Structure

    Public Structure TransBorders
        Public diagonalDown As TransBorder
        Public diagonalUp As TransBorder
        Public edgeTop As TransBorder
        Public edgeBottom As TransBorder
        Public edgeLeft As TransBorder
        Public edgeRight As TransBorder
    End Structure

    Public Structure TransBorder
        Public lColor As Integer
        Public lType As Integer
        Public lWeight As Integer
    End Structure

    Public Structure TransInterior
        Public [color] As Integer
        Public ColorIndex As Integer
        Public Pattern As Integer
        Public PatternColor As Integer
        Public PatternColorIndex As Integer
    End Structure

    Public Structure TransText
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=160)> Public szText() As Byte
    End Structure

    Public Structure TransShape
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)> Public szShapeName As String
        Public ShapeHeight As Single
        Public ShapeWidth As Single
        Public ShapeTopPos As Single
        Public ShapeLeftPos As Single
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=16)> Public szShapeTopLeftCellAddress As String
        Public ShapeRotation As Single
        Public AutoShapeType As Integer
        Public BeginArrowheadLength As Integer
        Public BeginArrowheadStyle As Integer
        Public BeginArrowheadWidth As Integer
        Public EndArrowheadLength As Integer
        Public EndArrowheadStyle As Integer
        Public EndArrowheadWidth As Integer
        Public DashStyle As Integer
        Public Style As Integer
        Public lColor As Integer
        Public Weight As Single
        Public Adjustment1 As Single
        Public Adjustment2 As Single
        Public Adjustment3 As Single
        Public Adjustment4 As Single
        Public HorizontalFlip As Integer
        Public VerticalFlip As Integer
        Public fillType As TransFill
        Public font As TransFont
        Public MarginTop As Single
        Public MarginLeft As Single
        Public MarginBottom As Single
        Public MarginRight As Single
        Public HorizontalAlignment As Integer
        Public VerticalAlignment As Integer
        Public Orientation As Integer
        Public ReadingOrder As Integer
        Public AutoSize As Boolean
        Public AutoMargins As Boolean
        Public msoType As Integer
    End Structure

    Public Structure TransFill
        Public BackColor As Integer
        Public ForeColor As Integer
        Public Transparency As Single
        Public Pattern As Integer
    End Structure

End Module

End Namespace
