' Stands in for the CAD side's end of part 001's Finish: names the shared memory for the size the
' add-in asks (WM_QUERYMEMSIZE), reads the table handed in it (WM_FINISH) in the add-in's layout
' (Layout.vb) and lists it, cell by cell (address, text, font, borders, merge area, fill), and
' notes WM_UPDATEEND.
Imports System.Globalization
Imports System.IO.MemoryMappedFiles
Imports System.Runtime.InteropServices
Imports System.Text

Namespace Xls2CAD

    Partial Public Class MsgDlg

        Public Const WM_FINISH As Integer = 1226
        Public Const WM_UPDATEEND As Integer = 1229
        Public Const WM_QUERYMEMSIZE As Integer = 1231
        Public Const FinishAndDraw As Integer = 1

        ''' <summary>The name the shared memory gets.</summary>
        Public Const MapName As String = "Xls2CAD.TransTable"

        ''' <summary>The table read at the last WM_FINISH (header, then one line a cell, then one a shape).</summary>
        Public ReadOnly Table As New List(Of String)

        Private m_MemSize As Long

        ''' <summary>wParam's box holds the size in bytes; the memory's name goes into lParam's box.</summary>
        Private Function QueryMemSize(ByVal m As Message) As IntPtr
            If Not Long.TryParse(Box(m.WParam).Text, m_MemSize) OrElse m_MemSize <= 0 Then
                Note("WM_QUERYMEMSIZE " & Box(m.WParam).Text & " -> refused")
                Return IntPtr.Zero
            End If
            Box(m.LParam).Text = MapName
            Note("WM_QUERYMEMSIZE " & m_MemSize & " bytes -> " & MapName)
            Return New IntPtr(1)
        End Function

        ''' <summary>wParam is FinishAndDraw or FinishNotDraw; with FinishAndDraw the table is read and listed.</summary>
        Private Function Finish(ByVal m As Message) As IntPtr
            Table.Clear()
            If m.WParam.ToInt32() <> FinishAndDraw Then
                Note("WM_FINISH not to draw")
                Return New IntPtr(1)
            End If
            Using map As MemoryMappedFile = MemoryMappedFile.OpenExisting(MapName)
                Using view As MemoryMappedViewAccessor = map.CreateViewAccessor(0, m_MemSize)
                    Dim ok As Boolean
                    view.SafeMemoryMappedViewHandle.DangerousAddRef(ok)
                    Try
                        Dim p As Long = view.SafeMemoryMappedViewHandle.DangerousGetHandle().ToInt64() + view.PointerOffset
                        ReadTable(p)
                    Finally
                        view.SafeMemoryMappedViewHandle.DangerousRelease()
                    End Try
                End Using
            End Using
            m_List.BeginUpdate()
            Note("WM_FINISH to draw: " & Table(0))
            For Each line As String In Table.Skip(1)
                Note("  " & line)
            Next
            m_List.EndUpdate()
            Return New IntPtr(1)
        End Function

        Private Sub ReadTable(ByVal p As Long)
            Dim h As HeaderInfo = Marshal.PtrToStructure(Of HeaderInfo)(New IntPtr(p))
            Table.Add(String.Format(CultureInfo.InvariantCulture, "{0} [{1}] {2} ({3} x {4}{5}): {6} cell(s), {7} shape(s), {8} with text",
                                    h.path, h.sheet, h.selectAddr, h.lrows, h.lcols, If(h.bselected, ", selection", ""), h.lCells, h.lShapes, h.lShapesHasText))
            p += Marshal.SizeOf(GetType(HeaderInfo))
            For i As Integer = 1 To h.lCells
                Table.Add(CellLine(Marshal.PtrToStructure(Of TransCell)(New IntPtr(p))))
                p += Marshal.SizeOf(GetType(TransCell))
            Next
            Dim shapes As New List(Of TransShape)
            For i As Integer = 1 To h.lShapes
                shapes.Add(Marshal.PtrToStructure(Of TransShape)(New IntPtr(p)))
                p += Marshal.SizeOf(GetType(TransShape))
            Next
            For Each s As TransShape In shapes
                Dim text As String = ""
                If s.font.bHasText Then
                    text = " """ & CString(Marshal.PtrToStructure(Of TransText)(New IntPtr(p)).szText) & """ " & FontText(s.font)
                    p += Marshal.SizeOf(GetType(TransText))
                End If
                Table.Add(String.Format(CultureInfo.InvariantCulture, "shape {0} type {1} at {2} {3}x{4}{5}", s.szShapeName, s.msoType, s.szShapeTopLeftCellAddress, s.ShapeWidth, s.ShapeHeight, text))
            Next
        End Sub

        Private Shared Function CString(ByVal Bytes() As Byte) As String
            Dim n As Integer = Array.IndexOf(Bytes, CByte(0))
            Return Encoding.Default.GetString(Bytes, 0, If(n < 0, Bytes.Length, n))
        End Function

        Private Shared Function FontText(ByVal f As TransFont) As String
            Return String.Format(CultureInfo.InvariantCulture, "{0} {1}{2}{3}{4}", f.szTypeface, f.dbHeight,
                                 If(f.bBold, " bold", ""), If(f.bItalic, " italic", ""), If(f.lUnderline <> -4142, " underline", ""))
        End Function

        ''' <summary>One cell: address, "text", font, borders (T B L R, D for a diagonal), merge area, fill, blank and hidden.</summary>
        Private Shared Function CellLine(ByVal c As TransCell) As String
            Dim edges As String = ""
            If c.borders.edgeTop.lType <> -4142 Then edges &= "T"
            If c.borders.edgeBottom.lType <> -4142 Then edges &= "B"
            If c.borders.edgeLeft.lType <> -4142 Then edges &= "L"
            If c.borders.edgeRight.lType <> -4142 Then edges &= "R"
            If c.borders.diagonalDown.lType <> -4142 OrElse c.borders.diagonalUp.lType <> -4142 Then edges &= "D"
            Dim s As String = c.szAddress & " """ & CString(c.szText) & """ " & FontText(c.font) & " | borders " & If(c.bNoBorder, "none", edges)
            If c.szMergeAddress <> "" Then s &= " | merge " & c.szMergeAddress
            If c.bHaveBkColor Then s &= " | fill #" & ((c.interior.color And &HFF) << 16 Or (c.interior.color And &HFF00) Or (c.interior.color >> 16 And &HFF)).ToString("X6")
            If c.szComment <> "" Then s &= " | function " & c.szComment
            If c.bBlank Then s &= " | blank"
            If c.bHide Then s &= " | hidden"
            Return s
        End Function

    End Class

End Namespace
