' Stands in for Microsoft.VisualBasic.Compatibility.VB6.Support (VB6 compatibility library):
' Format and GetItemString, the members part 001 calls.
Namespace Microsoft.VisualBasic.Compatibility.VB6

    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Public Module Support

        ''' <summary>
        ''' VB6's Format: "&lt;" gives the text in lower case, "&gt;" in upper case; any other style is
        ''' the Visual Basic runtime's Format.
        ''' </summary>
        Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
            If Style = "<" Then Return LCase(CStr(Expression))
            If Style = ">" Then Return UCase(CStr(Expression))
            Return Strings.Format(Expression, Style)
        End Function

        ''' <summary>The text of the list box item at Index (an index out of range throws).</summary>
        Public Function GetItemString(ByVal LB As ListBox, ByVal Index As Integer) As String
            Return LB.GetItemText(LB.Items(Index))
        End Function

        ''' <summary>The text of the combo box item at Index (an index out of range throws).</summary>
        Public Function GetItemString(ByVal CB As ComboBox, ByVal Index As Integer) As String
            Return CB.GetItemText(CB.Items(Index))
        End Function

    End Module

End Namespace
