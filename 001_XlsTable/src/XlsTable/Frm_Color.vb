' Declares part of a designer-generated Windows Forms form with a tooltip and two private fields,
' and contains no logic of its own.
Namespace XlsTable
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class Frm_Color
	Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
#End Region

	''' <summary>
	''' A class-level Dim is private, and this array stays Nothing until some code assigns or ReDims
	''' it.
	''' </summary>
	Dim ColorIndex() As Integer
	Dim szOrgColorIndex As String
End Class
End Namespace
