' Stands in for a worksheet's drawing objects in Microsoft.Office.Interop.Excel (Shapes, Shape and
' its LineFormat, FillFormat, ColorFormat, Adjustments, TextFrame) and Microsoft.Office.Core's
' MsoShapeType and MsoTriState: the members part 001's Finish reads. Shapes are added in code
' (AddShape, AddTextbox) and by the CSV loader's formatting side-file (Format.vb).
Imports ExcelStandIn

Namespace Microsoft.Office.Core

    Public Enum MsoShapeType
        msoAutoShape = 1
        msoChart = 3
        msoPicture = 13
        msoTextBox = 17
    End Enum

    Public Enum MsoTriState
        msoTrue = -1
        msoFalse = 0
    End Enum

End Namespace

Namespace Microsoft.Office.Interop.Excel

    Partial Public Class Worksheet
        Private m_Shapes As Shapes

        Public ReadOnly Property Shapes As Shapes
            Get
                If m_Shapes Is Nothing Then m_Shapes = New Shapes(Me)
                Return m_Shapes
            End Get
        End Property
    End Class

    Public Class Shapes
        Implements IEnumerable

        Private ReadOnly m_Sheet As Worksheet
        Private ReadOnly m_List As New List(Of Shape)

        Friend Sub New(ByVal Sheet As Worksheet)
            m_Sheet = Sheet
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Shape
            Get
                ' Only a 1-based number works here, whereas Excel also accepts a shape's name,
                ' which this CInt conversion rejects.
                Return m_List(CInt(Index) - 1)
            End Get
        End Property

        Public Function AddShape(ByVal Type As Integer, ByVal Left As Single, ByVal Top As Single, ByVal Width As Single, ByVal Height As Single) As Shape
            Return Add(Core.MsoShapeType.msoAutoShape, Type, Left, Top, Width, Height)
        End Function

        ''' <summary>
        ''' Orientation is ignored, so the text box keeps the frame's default orientation, whereas
        ''' Excel applies it to the new box's text.
        ''' </summary>
        Public Function AddTextbox(ByVal Orientation As Integer, ByVal Left As Single, ByVal Top As Single, ByVal Width As Single, ByVal Height As Single) As Shape
            Return Add(Core.MsoShapeType.msoTextBox, 1, Left, Top, Width, Height)
        End Function

        Private Function Add(ByVal Type As Core.MsoShapeType, ByVal AutoShapeType As Integer, ByVal Left As Single, ByVal Top As Single, ByVal Width As Single, ByVal Height As Single) As Shape
            Dim s As New Shape(m_Sheet) With {.Type = Type, .AutoShapeType = AutoShapeType, .Left = Left, .Top = Top, .Width = Width, .Height = Height}
            ' Names here count the shapes in this collection, as in AutoShape 2, whereas Excel
            ' names an autoshape after its kind, such as Rectangle.
            s.Name = If(Type = Core.MsoShapeType.msoTextBox, "TextBox ", "AutoShape ") & (m_List.Count + 1)
            m_List.Add(s)
            m_Sheet.OnChanged()
            Return s
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_List.GetEnumerator()
        End Function
    End Class

    Public Class Shape
        Private ReadOnly m_Sheet As Worksheet

        Friend Sub New(ByVal Sheet As Worksheet)
            m_Sheet = Sheet
        End Sub

        Public Property Name As String
        Public Property Type As Core.MsoShapeType
        Public Property AutoShapeType As Integer
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Rotation As Single
        Public ReadOnly Property HorizontalFlip As Core.MsoTriState = Core.MsoTriState.msoFalse
        Public ReadOnly Property VerticalFlip As Core.MsoTriState = Core.MsoTriState.msoFalse
        Public ReadOnly Property Line As New LineFormat
        Public ReadOnly Property Fill As New FillFormat
        Public ReadOnly Property Adjustments As New Adjustments
        Public ReadOnly Property TextFrame As New TextFrame

        ''' <summary>The cell under the shape's top left corner.</summary>
        Public ReadOnly Property TopLeftCell As Range
            Get
                Dim r As Integer = 1, c As Integer = 1
                Do While m_Sheet.Range(A1.ColumnName(c + 1) & "1").Left <= Left
                    c += 1
                Loop
                Do While m_Sheet.Range("A" & (r + 1)).Top <= Top
                    r += 1
                Loop
                Return m_Sheet.Range(A1.ColumnName(c) & r)
            End Get
        End Property
    End Class

    Public Class ColorFormat
        ''' <summary>The colour as BGR.</summary>
        Public Property RGB As Integer
    End Class

    Public Class LineFormat
        Public ReadOnly Property ForeColor As New ColorFormat
        Public Property Weight As Single = 0.75
        Public Property DashStyle As Integer = 1
        Public Property Style As Integer = 1
        Public Property BeginArrowheadLength As Integer = 2
        Public Property BeginArrowheadStyle As Integer = 1
        Public Property BeginArrowheadWidth As Integer = 2
        Public Property EndArrowheadLength As Integer = 2
        Public Property EndArrowheadStyle As Integer = 1
        Public Property EndArrowheadWidth As Integer = 2
    End Class

    Public Class FillFormat
        Public ReadOnly Property ForeColor As New ColorFormat With {.RGB = &HFFFFFF}
        Public ReadOnly Property BackColor As New ColorFormat With {.RGB = &HFFFFFF}
        Public Property Transparency As Single
        Public Property Pattern As Integer
    End Class

    Public Class Adjustments
        Public ReadOnly Values As New List(Of Single)

        Public ReadOnly Property Count As Integer
            Get
                Return Values.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Single
            Get
                Return Values(Index - 1)
            End Get
        End Property
    End Class

    Public Class TextFrame
        Private ReadOnly m_Font As New CellFont

        Public Property Text As String = ""
        Public Property MarginLeft As Single = 7.2
        Public Property MarginRight As Single = 7.2
        Public Property MarginTop As Single = 3.6
        Public Property MarginBottom As Single = 3.6
        Public Property HorizontalAlignment As Integer = XlHAlign.xlHAlignLeft
        Public Property VerticalAlignment As Integer = -4160
        Public Property Orientation As Integer = 1
        Public Property ReadingOrder As Integer = -5002
        Public Property AutoSize As Boolean
        Public Property AutoMargins As Boolean

        ''' <summary>The text and its font (one font for the whole text).</summary>
        Public Function Characters(Optional ByVal Start As Object = Nothing, Optional ByVal Length As Object = Nothing) As Characters
            ' Start and Length are ignored and the whole text comes back with the frame's single
            ' font, whereas Excel returns just that span with its own formatting.
            Return New Characters(Text, New Font(m_Font))
        End Function
    End Class

End Namespace
