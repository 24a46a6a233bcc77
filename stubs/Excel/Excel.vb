' Stands in for Microsoft.Office.Interop.Excel (Application, Workbooks, Workbook, Worksheet, Range,
' Font, Comment): the members part 001 calls and those its host window needs, over the sheet
' model in Sheet.vb.
Imports System.IO
Imports ExcelStandIn

Namespace Microsoft.Office.Interop.Excel

    Public Class Application
        Private ReadOnly m_Workbooks As Workbooks
        Private ReadOnly m_CommandBars As New Microsoft.Office.Core.CommandBars
        Private m_Selection As Range
        Private m_ActiveCell As Range

        ''' <summary>Raised when the selection or the active cell changes.</summary>
        Public Event SelectionChange As EventHandler

        Public Sub New()
            m_Workbooks = New Workbooks(Me)
            m_CommandBars.Add("Worksheet Menu Bar", Microsoft.Office.Core.MsoBarPosition.msoBarMenuBar, True).Visible = True
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return "Microsoft Excel"
            End Get
        End Property

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return m_Workbooks
            End Get
        End Property

        Public ReadOnly Property CommandBars As Microsoft.Office.Core.CommandBars
            Get
                Return m_CommandBars
            End Get
        End Property

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                If m_Workbooks.Count = 0 Then Return Nothing
                Return m_Workbooks(m_Workbooks.Count)
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Object
            Get
                If ActiveWorkbook Is Nothing Then Return Nothing
                Return ActiveWorkbook.ActiveSheet
            End Get
        End Property

        ''' <summary>The selected range (Nothing while no workbook is open).</summary>
        Public ReadOnly Property Selection As Object
            Get
                Return m_Selection
            End Get
        End Property

        Public ReadOnly Property ActiveCell As Range
            Get
                Return m_ActiveCell
            End Get
        End Property

        Friend Sub SetSelection(ByVal Selected As Range, ByVal Active As Range)
            m_Selection = Selected
            m_ActiveCell = Active
            RaiseEvent SelectionChange(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class Workbooks
        Implements IEnumerable

        Private ReadOnly m_App As Application
        Private ReadOnly m_Books As New List(Of Workbook)

        Friend Sub New(ByVal App As Application)
            m_App = App
        End Sub

        ''' <summary>Opens a CSV file as a workbook of one sheet named after the file, with A1 selected.</summary>
        Public Function Open(ByVal Filename As String) As Workbook
            ' This stub reads the file only as comma-separated text through Csv.Read and
            ' Formats.Load, whatever its extension, unlike Excel, whose Workbooks.Open also opens
            ' its own workbook formats; the one sheet is named after the file.
            Dim book As New Workbook(m_App, Path.GetFullPath(Filename))
            Dim sheet As Worksheet = book.AddSheet(Path.GetFileNameWithoutExtension(Filename))
            Dim rows As List(Of List(Of String)) = Csv.Read(Filename)
            For r As Integer = 0 To rows.Count - 1
                For c As Integer = 0 To rows(r).Count - 1
                    Dim v As Object = Csv.ToValue(rows(r)(c))
                    If v IsNot Nothing Then sheet.GetCell(r + 1, c + 1).Value = v
                Next
            Next
            Formats.Load(sheet, Filename)
            m_Books.Add(book)
            sheet.Range("A1").Select()
            Return book
        End Function

        ''' <summary>A new workbook with one empty sheet.</summary>
        Public Function Add() As Workbook
            Dim book As New Workbook(m_App, "")
            book.AddSheet("Sheet1")
            m_Books.Add(book)
            book.ActiveSheet.Range("A1").Select()
            Return book
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return m_Books.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Workbook
            Get
                Return m_Books(Index - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_Books.GetEnumerator()
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly m_App As Application
        Private ReadOnly m_FullName As String
        Private ReadOnly m_Sheets As New List(Of Worksheet)

        Friend Sub New(ByVal App As Application, ByVal FullName As String)
            m_App = App
            m_FullName = FullName
            Saved = True
        End Sub

        Friend Function AddSheet(ByVal Name As String) As Worksheet
            Dim sheet As New Worksheet(m_App, Me, Name)
            m_Sheets.Add(sheet)
            Return sheet
        End Function

        Public ReadOnly Property Application As Application
            Get
                Return m_App
            End Get
        End Property

        ''' <summary>The file name, "Book1" for a workbook never saved.</summary>
        Public ReadOnly Property Name As String
            Get
                ' Every unsaved workbook here is named "Book1", unlike Excel, which numbers new
                ' workbooks Book1, Book2 and so on.
                If m_FullName = "" Then Return "Book1"
                Return IO.Path.GetFileName(m_FullName)
            End Get
        End Property

        Public ReadOnly Property FullName As String
            Get
                If m_FullName = "" Then Return Name
                Return m_FullName
            End Get
        End Property

        ''' <summary>The folder of the file, "" for a workbook never saved.</summary>
        Public ReadOnly Property Path As String
            Get
                If m_FullName = "" Then Return ""
                Return IO.Path.GetDirectoryName(m_FullName)
            End Get
        End Property

        Public Property Saved As Boolean

        ''' <summary>
        ''' This gives a plain List indexed from 0, so Worksheets(0) is the first sheet, unlike
        ''' Excel's Worksheets collection, which counts from 1 and also takes sheet names.
        ''' </summary>
        Public ReadOnly Property Worksheets As List(Of Worksheet)
            Get
                Return m_Sheets
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                ' The first sheet is always returned here, unlike Excel, where ActiveSheet follows
                ' whichever sheet the user or code last activated.
                Return m_Sheets(0)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Public Const StandardWidth As Double = 8.43
        Public Const StandardHeight As Double = 12.75

        Private ReadOnly m_App As Application
        Private ReadOnly m_Book As Workbook
        Private ReadOnly m_Cells As New Dictionary(Of Long, Cell)
        Private ReadOnly m_Widths As New Dictionary(Of Integer, Double)
        Private ReadOnly m_Heights As New Dictionary(Of Integer, Double)

        ''' <summary>Raised when a cell, a width or a height changes (for the host window).</summary>
        Public Event Changed As EventHandler

        Friend Sub New(ByVal App As Application, ByVal Book As Workbook, ByVal Name As String)
            m_App = App
            m_Book = Book
            Me.Name = Name
        End Sub

        Public Property Name As String

        Public ReadOnly Property Application As Application
            Get
                Return m_App
            End Get
        End Property

        Public ReadOnly Property Parent As Workbook
            Get
                Return m_Book
            End Get
        End Property

        ''' <summary>A range by address ("B2", "A1:C4") or by its corner cells.</summary>
        Public Function Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
            Dim r1, c1, r2, c2 As Integer
            If TypeOf Cell1 Is Range Then
                ' Only the corner cell of a Range argument is kept, so a block such as B2:C4
                ' passed alone gives just B2, unlike Excel, which returns the whole block.
                Dim a As Range = DirectCast(Cell1, Range)
                r1 = a.Row : c1 = a.Column
                r2 = a.Row : c2 = a.Column
            Else
                Dim parts() As String = CStr(Cell1).Split(":"c)
                If Not A1.ParseCell(parts(0), r1, c1) Then Throw New ArgumentException("Not a cell address: " & CStr(Cell1))
                r2 = r1 : c2 = c1
                If parts.Length > 1 AndAlso Not A1.ParseCell(parts(1), r2, c2) Then Throw New ArgumentException("Not a cell address: " & CStr(Cell1))
            End If
            If Cell2 IsNot Nothing Then
                Dim b As Range = Range(Cell2)
                r2 = b.Row : c2 = b.Column
            End If
            Return New Range(Me, Math.Min(r1, r2), Math.Min(c1, c2), Math.Max(r1, r2), Math.Max(c1, c2))
        End Function

        ''' <summary>The range from A1's corner over every cell that holds something (A1 alone on an empty sheet).</summary>
        Public ReadOnly Property UsedRange As Range
            Get
                Dim r1 As Integer = Integer.MaxValue, c1 As Integer = Integer.MaxValue, r2 As Integer = 0, c2 As Integer = 0
                For Each kv As KeyValuePair(Of Long, Cell) In m_Cells
                    If Not kv.Value.IsEmpty Then
                        Dim r As Integer = CInt(kv.Key \ 100000), c As Integer = CInt(kv.Key Mod 100000)
                        r1 = Math.Min(r1, r) : c1 = Math.Min(c1, c)
                        r2 = Math.Max(r2, r) : c2 = Math.Max(c2, c)
                    End If
                Next
                If r2 = 0 Then Return New Range(Me, 1, 1, 1, 1)
                Return New Range(Me, r1, c1, r2, c2)
            End Get
        End Property

        ''' <summary>The model cell at row and column, made when first asked for.</summary>
        Public Function GetCell(ByVal Row As Integer, ByVal Col As Integer) As Cell
            Dim key As Long = CLng(Row) * 100000 + Col
            Dim c As Cell = Nothing
            If Not m_Cells.TryGetValue(key, c) Then
                c = New Cell
                m_Cells(key) = c
            End If
            Return c
        End Function

        Public Function GetColumnWidth(ByVal Col As Integer) As Double
            Dim w As Double
            If m_Widths.TryGetValue(Col, w) Then Return w
            Return StandardWidth
        End Function

        Public Sub SetColumnWidth(ByVal Col As Integer, ByVal Width As Double)
            If Width < 0 OrElse Width > 255 Then Throw New ArgumentException("Unable to set the ColumnWidth property of the Range class")
            m_Widths(Col) = Width
        End Sub

        Public Function GetRowHeight(ByVal Row As Integer) As Double
            Dim h As Double
            If m_Heights.TryGetValue(Row, h) Then Return h
            Return StandardHeight
        End Function

        Public Sub SetRowHeight(ByVal Row As Integer, ByVal Height As Double)
            If Height < 0 OrElse Height > 409 Then Throw New ArgumentException("Unable to set the RowHeight property of the Range class")
            m_Heights(Row) = Height
        End Sub

        Friend Sub OnChanged()
            m_Book.Saved = False
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>A block of cells of one worksheet; enumerating it gives its cells row by row.</summary>
    Public Class Range
        Implements IEnumerable

        Private ReadOnly m_Sheet As Worksheet
        Private ReadOnly m_Row1, m_Col1, m_Row2, m_Col2 As Integer

        Friend Sub New(ByVal Sheet As Worksheet, ByVal Row1 As Integer, ByVal Col1 As Integer, ByVal Row2 As Integer, ByVal Col2 As Integer)
            m_Sheet = Sheet
            m_Row1 = Row1 : m_Col1 = Col1
            m_Row2 = Row2 : m_Col2 = Col2
        End Sub

        Public ReadOnly Property Worksheet As Worksheet
            Get
                Return m_Sheet
            End Get
        End Property

        Public ReadOnly Property Application As Application
            Get
                Return m_Sheet.Application
            End Get
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return m_Row1
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return m_Col1
            End Get
        End Property

        Friend ReadOnly Property LastRow As Integer
            Get
                Return m_Row2
            End Get
        End Property

        Friend ReadOnly Property LastColumn As Integer
            Get
                Return m_Col2
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return (m_Row2 - m_Row1 + 1) * (m_Col2 - m_Col1 + 1)
            End Get
        End Property

        Public ReadOnly Property Address(Optional ByVal RowAbsolute As Boolean = True, Optional ByVal ColumnAbsolute As Boolean = True) As String
            Get
                Dim c As String = If(ColumnAbsolute, "$", "")
                Dim r As String = If(RowAbsolute, "$", "")
                Dim s As String = c & A1.ColumnName(m_Col1) & r & m_Row1
                If Count > 1 Then s &= ":" & c & A1.ColumnName(m_Col2) & r & m_Row2
                Return s
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return Me
            End Get
        End Property

        ''' <summary>The cell at row and column counted from this range's corner (1-based).</summary>
        Default Public ReadOnly Property Item(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer) As Range
            Get
                Return New Range(m_Sheet, m_Row1 + RowIndex - 1, m_Col1 + ColumnIndex - 1, m_Row1 + RowIndex - 1, m_Col1 + ColumnIndex - 1)
            End Get
        End Property

        Friend ReadOnly Property ModelCell As Cell
            Get
                Return m_Sheet.GetCell(m_Row1, m_Col1)
            End Get
        End Property

        Private Iterator Function ModelCells() As IEnumerable(Of Cell)
            For r As Integer = m_Row1 To m_Row2
                For c As Integer = m_Col1 To m_Col2
                    Yield m_Sheet.GetCell(r, c)
                Next
            Next
        End Function

        ''' <summary>The corner cell's value; setting it sets every cell.</summary>
        Public Property Value As Object
            Get
                ' Only the corner cell's value is read, even for a block of several cells, unlike
                ' Excel, which returns a two-dimensional array of all the values.
                Return ModelCell.Value
            End Get
            Set(ByVal v As Object)
                ' Every cell gets the same object, even when it is an array, unlike Excel, which
                ' spreads an array's elements over the cells.
                For Each c As Cell In ModelCells()
                    c.Value = v
                Next
                m_Sheet.OnChanged()
            End Set
        End Property

        Public ReadOnly Property Text As String
            Get
                Return ModelCell.Text
            End Get
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        ''' <summary>The width of the columns (Nothing when they differ); setting it sets them all.</summary>
        Public Property ColumnWidth As Object
            Get
                Dim w As Double = m_Sheet.GetColumnWidth(m_Col1)
                For c As Integer = m_Col1 + 1 To m_Col2
                    If m_Sheet.GetColumnWidth(c) <> w Then Return Nothing
                Next
                Return w
            End Get
            Set(ByVal value As Object)
                For c As Integer = m_Col1 To m_Col2
                    m_Sheet.SetColumnWidth(c, CDbl(value))
                Next
                m_Sheet.OnChanged()
            End Set
        End Property

        ''' <summary>The height of the rows in points (Nothing when they differ); setting it sets them all.</summary>
        Public Property RowHeight As Object
            Get
                Dim h As Double = m_Sheet.GetRowHeight(m_Row1)
                For r As Integer = m_Row1 + 1 To m_Row2
                    If m_Sheet.GetRowHeight(r) <> h Then Return Nothing
                Next
                Return h
            End Get
            Set(ByVal value As Object)
                For r As Integer = m_Row1 To m_Row2
                    m_Sheet.SetRowHeight(r, CDbl(value))
                Next
                m_Sheet.OnChanged()
            End Set
        End Property

        ''' <summary>The corner cell's comment, Nothing when it has none.</summary>
        Public ReadOnly Property Comment As Comment
            Get
                If ModelCell.Comment Is Nothing Then Return Nothing
                Return New Comment(Me(1, 1))
            End Get
        End Property

        ''' <summary>Gives the corner cell a comment; a cell that has one already throws, as in the host.</summary>
        Public Function AddComment(Optional ByVal Text As Object = Nothing) As Comment
            If ModelCell.Comment IsNot Nothing Then Throw New InvalidOperationException("Application-defined or object-defined error")
            ModelCell.Comment = If(Text Is Nothing, "", CStr(Text))
            m_Sheet.OnChanged()
            Return New Comment(Me(1, 1))
        End Function

        ''' <summary>Makes this range the selection; its corner cell becomes the active cell.</summary>
        Public Function [Select]() As Object
            m_Sheet.Application.SetSelection(Me, Me(1, 1))
            Return True
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim list As New List(Of Range)
            For r As Integer = m_Row1 To m_Row2
                For c As Integer = m_Col1 To m_Col2
                    list.Add(New Range(m_Sheet, r, c, r, c))
                Next
            Next
            Return list.GetEnumerator()
        End Function

        Friend Sub ForEachCell(ByVal Action As Action(Of Cell))
            For Each c As Cell In ModelCells()
                Action(c)
            Next
            m_Sheet.OnChanged()
        End Sub
    End Class

    ''' <summary>The font of a range.</summary>
    Public Class Font
        Private ReadOnly m_Range As Range

        Friend Sub New(ByVal Owner As Range)
            m_Range = Owner
        End Sub

        ''' <summary>The size in points of the corner cell's font; setting it sets every cell's.</summary>
        Public Property Size As Object
            Get
                ' This reads only the corner cell's size, so a block whose cells differ still
                ' gives one number, unlike Excel, which gives Null.
                Return Model.Size
            End Get
            Set(ByVal value As Object)
                Dim s As Double = CDbl(value)
                If s < 1 OrElse s > 409 Then Throw New ArgumentException("Unable to set the Size property of the Font class")
                m_Range.ForEachCell(Sub(c)
                                        c.Font.Size = s
                                        c.Formatted = True
                                    End Sub)
            End Set
        End Property
    End Class

    ''' <summary>A cell's comment.</summary>
    Public Class Comment
        Private ReadOnly m_Cell As Range

        Friend Sub New(ByVal Cell As Range)
            m_Cell = Cell
        End Sub

        Public ReadOnly Property Parent As Range
            Get
                Return m_Cell
            End Get
        End Property

        ''' <summary>Returns the comment's text; given NewText, replaces it first.</summary>
        Public Function Text(Optional ByVal NewText As Object = Nothing, Optional ByVal Start As Object = Nothing, Optional ByVal Overwrite As Object = Nothing) As String
            ' Start and Overwrite are ignored here and NewText always replaces the whole text,
            ' unlike Excel, which uses Start as the position for inserting NewText and Overwrite
            ' to decide whether existing text is replaced.
            If NewText IsNot Nothing Then
                m_Cell.ModelCell.Comment = CStr(NewText)
                m_Cell.Worksheet.OnChanged()
            End If
            Return m_Cell.ModelCell.Comment
        End Function

        Public Sub Delete()
            m_Cell.ModelCell.Comment = Nothing
            m_Cell.Worksheet.OnChanged()
        End Sub
    End Class

End Namespace
