' Clicking one of the indexed images previews the matching palette color and shows its index, and
' any runtime error ends the handler without a message.
Option Strict Off
Option Explicit On
Namespace XlsTable
Partial Friend Class Frm_Color
	Inherits System.Windows.Forms.Form

	Private Sub Image_UpColor_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Image_UpColor.Click
		Dim Index As Short = Image_UpColor.GetIndex(eventSender)
		On Error GoTo ErrorHandler
		' Images at index 120 or higher do nothing.
		If Index >= 120 Then Exit Sub
		' Image Index maps to palette slot Index*2+10, so image 3 selects slot 16.
		Pict_Color.BackColor = System.Drawing.ColorTranslator.FromOle(ColorIndex(Index * 2 + 10))
		Txt_ColorIndex.Text = CStr(Index * 2 + 10)
		Exit Sub
ErrorHandler: 
	End Sub
End Class
End Namespace
