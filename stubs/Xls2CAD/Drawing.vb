' Stands in for the CAD drawing that the CAD side of part 001 reads: block references with their
' attributes, and entities with area and length, on layers. The drawing is a text file, one item
' a line (blank lines and lines starting with # are skipped):
'   BLOCK <block name> <layer> [<TAG>=<value> ...]
'   ENTITY <entity type> <layer> [AREA=<number>] [LENGTH=<number>]
Imports System.Globalization
Imports System.IO
Imports System.Text

Namespace Xls2CAD

    Public Class Drawing

        Public Class BlockRef
            Public Name As String
            Public Layer As String
            Public ReadOnly Attributes As New List(Of KeyValuePair(Of String, String))
        End Class

        Public Class Entity
            Public Type As String
            Public Layer As String
            Public Area As Double
            Public Length As Double
        End Class

        ''' <summary>The layer name that stands for every layer in a function.</summary>
        Public Const AllLayers As String = "*All*"

        Public ReadOnly Blocks As New List(Of BlockRef)
        Public ReadOnly Entities As New List(Of Entity)

        Public Shared Function Load(ByVal FileName As String) As Drawing
            Dim d As New Drawing
            Dim n As Integer = 0
            For Each line As String In File.ReadAllLines(FileName)
                n += 1
                Dim t As String = line.Trim()
                If t = "" OrElse t.StartsWith("#") Then Continue For
                Dim f() As String = t.Split({" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                If f.Length < 3 Then Throw New FormatException(FileName & " line " & n & ": too few fields")
                Select Case f(0).ToUpperInvariant()
                    Case "BLOCK"
                        Dim b As New BlockRef With {.Name = f(1), .Layer = f(2)}
                        For i As Integer = 3 To f.Length - 1
                            Dim eq As Integer = f(i).IndexOf("="c)
                            If eq <= 0 Then Throw New FormatException(FileName & " line " & n & ": attribute without '=': " & f(i))
                            b.Attributes.Add(New KeyValuePair(Of String, String)(f(i).Substring(0, eq), f(i).Substring(eq + 1)))
                        Next
                        d.Blocks.Add(b)
                    Case "ENTITY"
                        Dim e As New Entity With {.Type = f(1), .Layer = f(2)}
                        For i As Integer = 3 To f.Length - 1
                            Dim kv() As String = f(i).Split("="c)
                            Dim v As Double = Double.Parse(kv(1), CultureInfo.InvariantCulture)
                            If kv(0).ToUpperInvariant() = "AREA" Then e.Area = v Else e.Length = v
                        Next
                        d.Entities.Add(e)
                    Case Else
                        Throw New FormatException(FileName & " line " & n & ": unknown item " & f(0))
                End Select
            Next
            Return d
        End Function

        Private Shared Function Same(ByVal a As String, ByVal b As String) As Boolean
            Return String.Equals(a, b, StringComparison.OrdinalIgnoreCase)
        End Function

        Private Shared Function OnLayer(ByVal Layer As String, ByVal Wanted As String) As Boolean
            Return Same(Wanted, AllLayers) OrElse Same(Layer, Wanted)
        End Function

        Private Shared Sub AddOnce(ByVal List As List(Of String), ByVal Item As String)
            For Each s As String In List
                If Same(s, Item) Then Return
            Next
            List.Add(Item)
        End Sub

        Public Function Layers() As List(Of String)
            Dim l As New List(Of String)
            For Each b As BlockRef In Blocks
                AddOnce(l, b.Layer)
            Next
            For Each e As Entity In Entities
                AddOnce(l, e.Layer)
            Next
            Return l
        End Function

        Public Function BlockNames() As List(Of String)
            Dim l As New List(Of String)
            For Each b As BlockRef In Blocks
                AddOnce(l, b.Name)
            Next
            Return l
        End Function

        Public Function Tags(ByVal Block As String) As List(Of String)
            Dim l As New List(Of String)
            For Each b As BlockRef In Blocks
                If Same(b.Name, Block) Then
                    For Each a As KeyValuePair(Of String, String) In b.Attributes
                        AddOnce(l, a.Key)
                    Next
                End If
            Next
            Return l
        End Function

        ''' <summary>The values the tag has in the references of the block, each once.</summary>
        Public Function Values(ByVal Block As String, ByVal Tag As String) As List(Of String)
            Dim l As New List(Of String)
            For Each b As BlockRef In Blocks
                If Same(b.Name, Block) Then
                    For Each a As KeyValuePair(Of String, String) In b.Attributes
                        If Same(a.Key, Tag) Then AddOnce(l, a.Value)
                    Next
                End If
            Next
            Return l
        End Function

        ''' <summary>Writes the export the add-in reads: blocks with their tags, area and length entity types, layers.</summary>
        Public Sub WriteExport(ByVal FileName As String)
            Dim sb As New StringBuilder
            sb.Append(BLOCKFLAG).Append(vbCrLf)
            For Each name As String In BlockNames()
                sb.Append(name).Append(vbCrLf)
                For Each tag As String In Tags(name)
                    sb.Append(tag).Append(vbCrLf)
                Next
                sb.Append(vbCrLf)
            Next
            sb.Append(AREAFLAG).Append(vbCrLf)
            Dim areaTypes As New List(Of String), lengthTypes As New List(Of String)
            For Each e As Entity In Entities
                If e.Area <> 0 Then AddOnce(areaTypes, e.Type)
                If e.Length <> 0 Then AddOnce(lengthTypes, e.Type)
            Next
            For Each t As String In areaTypes
                sb.Append(t).Append(vbCrLf)
            Next
            sb.Append(LENGTHFLAG).Append(vbCrLf)
            For Each t As String In lengthTypes
                sb.Append(t).Append(vbCrLf)
            Next
            sb.Append(LAYERFLAG).Append(vbCrLf)
            For Each l As String In Layers()
                sb.Append(l).Append(vbCrLf)
            Next
            File.WriteAllText(FileName, sb.ToString())
        End Sub

        Public Const BLOCKFLAG As String = "{1C506BA6-F541-4f55-A3F0-574444869B9D}"
        Public Const AREAFLAG As String = "{B74F1CD2-113E-4a64-BE6C-DEE62E7976C7}"
        Public Const LENGTHFLAG As String = "{C80B803C-72A5-4dde-810E-288A1CF263E5}"
        Public Const LAYERFLAG As String = "{A80FB26E-49DB-488d-BD93-01B4E8B0656A}"

        ''' <summary>
        ''' The value of a cell function: Area(type,layer,factor) and Length(type,layer,factor) sum
        ''' the entities' areas or lengths times the factor, BlockCount(block,layer) counts the
        ''' references, AttCount(block,layer,tag,value) those whose tag has the value. False for
        ''' text that is no such function.
        ''' </summary>
        Public Function Evaluate(ByVal Formula As String, ByRef Value As Double) As Boolean
            Dim open As Integer = Formula.IndexOf("("c)
            If open <= 0 OrElse Not Formula.EndsWith(")") Then Return False
            Dim name As String = Formula.Substring(0, open).Trim().ToUpperInvariant()
            Dim a() As String = Formula.Substring(open + 1, Formula.Length - open - 2).Split(","c)
            For i As Integer = 0 To a.Length - 1
                a(i) = a(i).Trim()
            Next
            Value = 0
            Select Case name
                Case "AREA", "LENGTH"
                    Dim factor As Double
                    If a.Length <> 3 OrElse Not Double.TryParse(a(2), NumberStyles.Float, CultureInfo.InvariantCulture, factor) Then Return False
                    For Each e As Entity In Entities
                        If Same(e.Type, a(0)) AndAlso OnLayer(e.Layer, a(1)) Then Value += If(name = "AREA", e.Area, e.Length) * factor
                    Next
                Case "BLOCKCOUNT", "ATTCOUNT"
                    If a.Length <> If(name = "BLOCKCOUNT", 2, 4) Then Return False
                    For Each b As BlockRef In Blocks
                        If Same(b.Name, a(0)) AndAlso OnLayer(b.Layer, a(1)) Then
                            If name = "BLOCKCOUNT" Then
                                Value += 1
                            Else
                                For Each att As KeyValuePair(Of String, String) In b.Attributes
                                    If Same(att.Key, a(2)) AndAlso att.Value = a(3) Then Value += 1
                                Next
                            End If
                        End If
                    Next
                Case Else
                    Return False
            End Select
            Return True
        End Function

    End Class

End Namespace
