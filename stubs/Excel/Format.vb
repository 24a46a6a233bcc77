' Stands in for the formatting members of Microsoft.Office.Interop.Excel that part 001's Finish
' reads (Range: Formula, Borders, Interior, alignment, merge area, size and position, hidden rows
' and columns, Characters; Font: name, style, colour; Workbook.Save), over the sheet model, and for
' the formatting side-file that the CSV loader reads: next to "table.csv" a "table.fmt" with one
' line a range and its formats, e.g. "A1:C1 bold border", "B4:C4 merge align=center",
' "A3 fill=FFFF00" (colour as RRGGBB), "A5 italic"; blank lines and lines starting with # are skipped.
' A line may instead name a shape placed at its cell's top left with a default size: "C2 textbox=North
' wing" a text box with the rest of the line as its text, "E4 rect" a rectangle autoshape.
Imports System.Globalization
Imports System.IO
Imports ExcelStandIn

Namespace ExcelStandIn

    ''' <summary>One edge of a cell.</summary>
    Public Class CellBorder
        Public LineStyle As Integer = Microsoft.Office.Interop.Excel.XlLineStyle.xlLineStyleNone
        Public Weight As Integer = Microsoft.Office.Interop.Excel.XlBorderWeight.xlThin
        Public Color As Integer
    End Class

    Partial Public Class CellFont
        Public Strikethrough As Boolean
        Public Subscript As Boolean
        Public Superscript As Boolean
    End Class

    Partial Public Class Cell
        ''' <summary>The edges by XlBordersIndex.</summary>
        Public ReadOnly Borders As New Dictionary(Of Integer, CellBorder)
        ''' <summary>The fill colour (BGR), -1 for none.</summary>
        Public FillColor As Integer = -1
        Public HorizontalAlignment As Integer = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignGeneral
        Public VerticalAlignment As Integer = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignBottom
        Public WrapText As Boolean
        ''' <summary>The merged block this cell belongs to ("" when none), e.g. "B4:C4".</summary>
        Public MergeArea As String = ""

        Public Function Border(ByVal Index As Integer) As CellBorder
            Dim b As CellBorder = Nothing
            If Not Borders.TryGetValue(Index, b) Then
                b = New CellBorder
                Borders(Index) = b
            End If
            Return b
        End Function
    End Class

    ''' <summary>Reads the formatting side-file of a CSV file (see the top of this file).</summary>
    Public Module Formats

        ''' <summary>The size in points of a shape named in the side-file.</summary>
        Private Const ShapeWidth As Single = 72, ShapeHeight As Single = 36

        Public Sub Load(ByVal Sheet As Microsoft.Office.Interop.Excel.Worksheet, ByVal CsvFile As String)
            Dim fmt As String = Path.ChangeExtension(CsvFile, ".fmt")
            If Not File.Exists(fmt) Then Return
            For Each line As String In File.ReadAllLines(fmt)
                Dim f() As String = line.Trim().Split({" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                If f.Length < 2 OrElse f(0).StartsWith("#") Then Continue For
                Dim range As Microsoft.Office.Interop.Excel.Range = Sheet.Range(f(0))
                Select Case f(1).Split("="c)(0).ToLowerInvariant()
                    Case "textbox"
                        Sheet.Shapes.AddTextbox(1, CSng(range.Left), CSng(range.Top), ShapeWidth, ShapeHeight).TextFrame.Text = line.Substring(line.IndexOf("="c) + 1).Trim()
                        Continue For
                    Case "rect"
                        Sheet.Shapes.AddShape(1, CSng(range.Left), CSng(range.Top), ShapeWidth, ShapeHeight)
                        Continue For
                End Select
                For Each word As String In f.Skip(1)
                    Dim kv() As String = word.Split("="c)
                    Select Case kv(0).ToLowerInvariant()
                        Case "bold" : range.ForEachCell(Sub(c) c.Font.Bold = True)
                        Case "italic" : range.ForEachCell(Sub(c) c.Font.Italic = True)
                        Case "border"
                            range.ForEachCell(Sub(c)
                                                  For Each i As Integer In {7, 8, 9, 10}
                                                      c.Border(i).LineStyle = Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous
                                                  Next
                                              End Sub)
                        Case "merge"
                            Dim a As String = range.Address(False, False)
                            range.ForEachCell(Sub(c) c.MergeArea = a)
                        Case "fill"
                            Dim rgb As Integer = Integer.Parse(kv(1), NumberStyles.HexNumber, CultureInfo.InvariantCulture)
                            range.ForEachCell(Sub(c) c.FillColor = ((rgb And &HFF) << 16) Or (rgb And &HFF00) Or ((rgb >> 16) And &HFF))
                        Case "align"
                            Dim h As Integer = If(kv(1) = "left", -4131, If(kv(1) = "right", -4152, -4108))
                            range.ForEachCell(Sub(c) c.HorizontalAlignment = h)
                        Case Else
                            Throw New FormatException(fmt & ": unknown format '" & word & "'")
                    End Select
                Next
                range.ForEachCell(Sub(c) c.Formatted = True)
            Next
            Sheet.Parent.Saved = True
        End Sub

        ''' <summary>Writes the cells' values as CSV (the formats stay in the side-file).</summary>
        Public Sub Save(ByVal Sheet As Microsoft.Office.Interop.Excel.Worksheet, ByVal CsvFile As String)
            Dim used As Microsoft.Office.Interop.Excel.Range = Sheet.UsedRange
            Dim lines As New List(Of String)
            For r As Integer = 1 To used.LastRow
                Dim fields As New List(Of String)
                For c As Integer = 1 To used.LastColumn
                    Dim t As String = Sheet.GetCell(r, c).Text
                    If t.IndexOfAny({","c, """"c, ControlChars.Lf, ControlChars.Cr}) >= 0 Then t = """" & t.Replace("""", """""") & """"
                    fields.Add(t)
                Next
                lines.Add(String.Join(",", fields))
            Next
            File.WriteAllLines(CsvFile, lines)
        End Sub
    End Module

End Namespace

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlBordersIndex
        xlDiagonalDown = 5
        xlDiagonalUp = 6
        xlEdgeLeft = 7
        xlEdgeTop = 8
        xlEdgeBottom = 9
        xlEdgeRight = 10
    End Enum

    Public Enum XlLineStyle
        xlContinuous = 1
        xlLineStyleNone = -4142
    End Enum

    Public Enum XlBorderWeight
        xlHairline = 1
        xlThin = 2
        xlMedium = -4138
        xlThick = 4
    End Enum

    Public Enum XlHAlign
        xlHAlignGeneral = 1
        xlHAlignLeft = -4131
        xlHAlignCenter = -4108
        xlHAlignRight = -4152
    End Enum

    Public Enum XlVAlign
        xlVAlignBottom = -4107
    End Enum

    Partial Public Class Workbook
        ''' <summary>Saves the active sheet's values to the workbook's CSV file (a new one as Name.csv in the current folder).</summary>
        Public Sub Save()
            Dim file As String = If(Path = "", IO.Path.GetFullPath(Name & ".csv"), FullName)
            ExcelStandIn.Formats.Save(ActiveSheet, file)
            Saved = True
        End Sub
    End Class

    Partial Public Class Range

        ''' <summary>The corner cell's formula; for a constant its text, as in the host.</summary>
        Public ReadOnly Property Formula As Object
            Get
                Return ModelCell.Text
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(m_Sheet, m_Row1, m_Col1, m_Row2, m_Col1)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(m_Sheet, m_Row1, m_Col1, m_Row1, m_Col2)
            End Get
        End Property

        Public ReadOnly Property Borders(ByVal Index As XlBordersIndex) As Border
            Get
                Return New Border(ModelCell.Border(Index))
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(ModelCell)
            End Get
        End Property

        Public ReadOnly Property HorizontalAlignment As Object
            Get
                Return ModelCell.HorizontalAlignment
            End Get
        End Property

        Public ReadOnly Property VerticalAlignment As Object
            Get
                Return ModelCell.VerticalAlignment
            End Get
        End Property

        Public ReadOnly Property IndentLevel As Object
            Get
                Return 0
            End Get
        End Property

        ''' <summary>xlHorizontal.</summary>
        Public ReadOnly Property Orientation As Object
            Get
                Return -4128
            End Get
        End Property

        Public ReadOnly Property WrapText As Object
            Get
                Return ModelCell.WrapText
            End Get
        End Property

        Public ReadOnly Property MergeCells As Object
            Get
                Return ModelCell.MergeArea <> ""
            End Get
        End Property

        ''' <summary>The merged block of the corner cell, the cell itself when it is in none.</summary>
        Public ReadOnly Property MergeArea As Range
            Get
                If ModelCell.MergeArea = "" Then Return Me(1, 1)
                Return m_Sheet.Range(ModelCell.MergeArea)
            End Get
        End Property

        ''' <summary>The width in points (a column is width * 7 + 5 pixels at 96 dpi).</summary>
        Public ReadOnly Property Width As Double
            Get
                Return ColumnsWidth(m_Col1, m_Col2)
            End Get
        End Property

        Public ReadOnly Property Height As Double
            Get
                Return RowsHeight(m_Row1, m_Row2)
            End Get
        End Property

        Public ReadOnly Property Left As Double
            Get
                Return ColumnsWidth(1, m_Col1 - 1)
            End Get
        End Property

        Public ReadOnly Property Top As Double
            Get
                Return RowsHeight(1, m_Row1 - 1)
            End Get
        End Property

        Private Function ColumnsWidth(ByVal c1 As Integer, ByVal c2 As Integer) As Double
            Dim w As Double = 0
            For c As Integer = c1 To c2
                Dim cw As Double = m_Sheet.GetColumnWidth(c)
                If cw > 0 Then w += Math.Round(cw * 7 + 5) * 0.75
            Next
            Return w
        End Function

        Private Function RowsHeight(ByVal r1 As Integer, ByVal r2 As Integer) As Double
            Dim h As Double = 0
            For r As Integer = r1 To r2
                h += m_Sheet.GetRowHeight(r)
            Next
            Return h
        End Function

        ''' <summary>The whole rows of the range (a row of height 0 is hidden).</summary>
        Public ReadOnly Property EntireRow As Range
            Get
                Return New Range(m_Sheet, m_Row1, 1, m_Row2, 16384)
            End Get
        End Property

        ''' <summary>The whole columns of the range (a column of width 0 is hidden).</summary>
        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(m_Sheet, 1, m_Col1, 1048576, m_Col2)
            End Get
        End Property

        Public ReadOnly Property Hidden As Object
            Get
                If m_Col1 = 1 AndAlso m_Col2 = 16384 Then Return m_Sheet.GetRowHeight(m_Row1) = 0
                Return m_Sheet.GetColumnWidth(m_Col1) = 0
            End Get
        End Property

        ''' <summary>Characters of the corner cell's text; a cell has one font for all its text.</summary>
        Public Function Characters(Optional ByVal Start As Object = Nothing, Optional ByVal Length As Object = Nothing) As Characters
            Return New Characters(ModelCell.Text, New Font(Me))
        End Function
    End Class

    Partial Public Class Font
        Private m_Model As CellFont

        ''' <summary>A font of its own (of a shape's text).</summary>
        Friend Sub New(ByVal Model As CellFont)
            m_Model = Model
        End Sub

        Friend ReadOnly Property Model As CellFont
            Get
                Return If(m_Model, m_Range.ModelCell.Font)
            End Get
        End Property

        Public ReadOnly Property Name As Object
            Get
                Return Model.Name
            End Get
        End Property

        Public ReadOnly Property Bold As Object
            Get
                Return Model.Bold
            End Get
        End Property

        Public ReadOnly Property Italic As Object
            Get
                Return Model.Italic
            End Get
        End Property

        ''' <summary>xlUnderlineStyleSingle (2) or xlUnderlineStyleNone (-4142).</summary>
        Public ReadOnly Property Underline As Object
            Get
                Return If(Model.Underline, 2, -4142)
            End Get
        End Property

        Public ReadOnly Property Strikethrough As Object
            Get
                Return Model.Strikethrough
            End Get
        End Property

        Public ReadOnly Property Subscript As Object
            Get
                Return Model.Subscript
            End Get
        End Property

        Public ReadOnly Property Superscript As Object
            Get
                Return Model.Superscript
            End Get
        End Property

        Public ReadOnly Property Color As Object
            Get
                Return CDbl(Model.Color)
            End Get
        End Property
    End Class

    Public Class Characters
        Private ReadOnly m_Text As String
        Private ReadOnly m_Font As Font

        Friend Sub New(ByVal Text As String, ByVal Font As Font)
            m_Text = Text
            m_Font = Font
        End Sub

        Public ReadOnly Property Text As String
            Get
                Return m_Text
            End Get
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return m_Font
            End Get
        End Property
    End Class

    Public Class Border
        Private ReadOnly m_Model As CellBorder

        Friend Sub New(ByVal Model As CellBorder)
            m_Model = Model
        End Sub

        Public ReadOnly Property LineStyle As Object
            Get
                Return m_Model.LineStyle
            End Get
        End Property

        Public ReadOnly Property Weight As Object
            Get
                Return m_Model.Weight
            End Get
        End Property

        Public ReadOnly Property Color As Object
            Get
                Return CDbl(m_Model.Color)
            End Get
        End Property
    End Class

    ''' <summary>A cell's fill: a solid colour or none.</summary>
    Public Class Interior
        ''' <summary>The host's first palette colours (BGR) by ColorIndex 1 to 8.</summary>
        Private Shared ReadOnly Palette() As Integer = {&H0, &HFFFFFF, &HFF, &HFF00, &HFF0000, &HFFFF, &HFF00FF, &HFFFF00}
        Private ReadOnly m_Cell As Cell

        Friend Sub New(ByVal Cell As Cell)
            m_Cell = Cell
        End Sub

        ''' <summary>The fill colour; white when there is none.</summary>
        Public ReadOnly Property Color As Object
            Get
                Return CDbl(If(m_Cell.FillColor < 0, &HFFFFFF, m_Cell.FillColor))
            End Get
        End Property

        ''' <summary>The nearest palette colour's index, xlColorIndexNone (-4142) when there is no fill.</summary>
        Public ReadOnly Property ColorIndex As Object
            Get
                If m_Cell.FillColor < 0 Then Return -4142
                Dim best As Integer = 0, dist As Integer = Integer.MaxValue
                For i As Integer = 0 To Palette.Length - 1
                    Dim d As Integer = 0
                    For s As Integer = 0 To 16 Step 8
                        d += Math.Abs(((m_Cell.FillColor >> s) And &HFF) - ((Palette(i) >> s) And &HFF))
                    Next
                    If d < dist Then best = i : dist = d
                Next
                Return best + 1
            End Get
        End Property

        ''' <summary>xlPatternSolid (1) with a fill, xlPatternNone (-4142) without.</summary>
        Public ReadOnly Property Pattern As Object
            Get
                Return If(m_Cell.FillColor < 0, -4142, 1)
            End Get
        End Property

        Public ReadOnly Property PatternColor As Object
            Get
                Return CDbl(0)
            End Get
        End Property

        ''' <summary>xlColorIndexAutomatic.</summary>
        Public ReadOnly Property PatternColorIndex As Object
            Get
                Return -4105
            End Get
        End Property
    End Class

End Namespace
