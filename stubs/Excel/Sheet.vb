' The sheet model behind the Excel stand-in: cells with value, font and comment, column widths
' and row heights, a worksheet's used range, and loading a sheet from a CSV file.
Imports System.Globalization
Imports System.IO
Imports System.Text

Namespace ExcelStandIn

    ''' <summary>The font of one cell.</summary>
    Public Class CellFont
        Public Name As String = "Arial"
        Public Size As Double = 10
        Public Bold As Boolean
        Public Italic As Boolean
        Public Underline As Boolean
        Public Color As Integer

        Public Function Clone() As CellFont
            Return DirectCast(MemberwiseClone(), CellFont)
        End Function
    End Class

    ''' <summary>One cell of a worksheet.</summary>
    Public Class Cell
        Public Value As Object
        ''' <summary>The comment's text, Nothing when the cell has none.</summary>
        Public Comment As String
        Public Font As New CellFont
        ''' <summary>True once anything but the value was set, so that the cell counts as used.</summary>
        Public Formatted As Boolean

        Public ReadOnly Property IsEmpty As Boolean
            Get
                Return (Value Is Nothing OrElse CStr(Value) = "") AndAlso Comment Is Nothing AndAlso Not Formatted
            End Get
        End Property

        ''' <summary>The value as the sheet shows it (numbers in the general format).</summary>
        Public ReadOnly Property Text As String
            Get
                If Value Is Nothing Then Return ""
                If TypeOf Value Is Double Then Return DirectCast(Value, Double).ToString("G15", CultureInfo.InvariantCulture)
                Return CStr(Value)
            End Get
        End Property
    End Class

    ''' <summary>Cell addresses in the A1 style.</summary>
    Public Module A1

        Public Function ColumnName(ByVal Col As Integer) As String
            Dim s As String = ""
            Do While Col > 0
                Dim m As Integer = (Col - 1) Mod 26
                s = ChrW(AscW("A"c) + m) & s
                Col = (Col - m) \ 26
            Loop
            Return s
        End Function

        ''' <summary>Reads "B3", "$B$3" into row and column; False if the text is no cell address.</summary>
        Public Function ParseCell(ByVal Address As String, ByRef Row As Integer, ByRef Col As Integer) As Boolean
            Dim s As String = Address.Replace("$", "").Trim().ToUpperInvariant()
            Dim i As Integer = 0
            Col = 0
            Do While i < s.Length AndAlso s(i) >= "A"c AndAlso s(i) <= "Z"c
                Col = Col * 26 + (AscW(s(i)) - AscW("A"c) + 1)
                i += 1
            Loop
            If i = 0 OrElse i = s.Length Then Return False
            Return Integer.TryParse(s.Substring(i), NumberStyles.None, CultureInfo.InvariantCulture, Row) AndAlso Row > 0
        End Function
    End Module

    ''' <summary>Reads a CSV file (comma separated, fields in double quotes may hold commas, quotes and line breaks).</summary>
    Public Module Csv

        Public Function Read(ByVal FileName As String) As List(Of List(Of String))
            Dim rows As New List(Of List(Of String))
            Dim text As String = File.ReadAllText(FileName, Encoding.UTF8)
            Dim row As New List(Of String)
            Dim field As New StringBuilder
            Dim quoted As Boolean = False
            Dim i As Integer = 0
            Do While i < text.Length
                Dim ch As Char = text(i)
                If quoted Then
                    If ch = """"c Then
                        If i + 1 < text.Length AndAlso text(i + 1) = """"c Then
                            field.Append(""""c)
                            i += 1
                        Else
                            quoted = False
                        End If
                    Else
                        field.Append(ch)
                    End If
                ElseIf ch = """"c Then
                    quoted = True
                ElseIf ch = ","c Then
                    row.Add(field.ToString())
                    field.Clear()
                ElseIf ch = ControlChars.Lf OrElse ch = ControlChars.Cr Then
                    If ch = ControlChars.Cr AndAlso i + 1 < text.Length AndAlso text(i + 1) = ControlChars.Lf Then i += 1
                    row.Add(field.ToString())
                    field.Clear()
                    rows.Add(row)
                    row = New List(Of String)
                Else
                    field.Append(ch)
                End If
                i += 1
            Loop
            If field.Length > 0 OrElse row.Count > 0 Then
                row.Add(field.ToString())
                rows.Add(row)
            End If
            Return rows
        End Function

        ''' <summary>A field as a cell value: a number when it reads as one, else the text; empty gives Nothing.</summary>
        Public Function ToValue(ByVal Field As String) As Object
            If Field = "" Then Return Nothing
            Dim d As Double
            If Double.TryParse(Field, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return d
            Return Field
        End Function
    End Module

End Namespace
