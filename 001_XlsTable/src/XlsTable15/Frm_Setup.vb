' Edits the table-export settings kept under InstallRegPathSetupKey in HKEY_CURRENT_USER. Load
' reads each value into the controls and sets the two color-option fields. The radio-button
' handlers then keep those fields in step with the checked option and enable or disable the
' matching color-index box. OK validates scale, decimal count and any enabled color index, writes
' every value back as an REG_SZ string, and copies the two check-box states into bHasBorder and
' bHasText. The color names red through white map to indexes 1 through 7: OK turns names into
' digits before saving, and Load turns digits back into names.
Option Strict Off
Option Explicit On

Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Namespace XlsTable15
Friend Class Frm_Setup

	''' <summary>
	''' Color source for text and for lines: 0 means the ByLayer option is checked, 1 means ByExcel
	''' and 2 means ByAcad. Only 2 makes the index box editable and subject to validation in OK. The
	''' values are saved as TextClrOpt and LineClrOpt.
	''' </summary>
	Dim TextColorOpt, LineColorOpt As Short

	''' <summary>
	''' Seeds Frm_Color with the current line index, shows it modally, and copies back whatever its
	''' box holds once it closes. Any error is swallowed and the text box is left as it was.
	''' </summary>
	Private Sub Cmd_LineClr_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmd_LineClr.Click
		On Error GoTo ErrHandler
		Dim FrmColor As New Frm_Color
		FrmColor.Txt_ColorIndex.Text = Txt_LineClrIndex.Text
		FrmColor.ShowDialog()
		Txt_LineClrIndex.Text = FrmColor.Txt_ColorIndex.Text
		' The picked text has to be read before Dispose, because the dialog's controls are
		' unusable afterwards.
		FrmColor.Close()
		FrmColor.Dispose()
		Exit Sub

ErrHandler:

	End Sub

	''' <summary>
	''' Checks run in order, and the first failure shows a message and returns with nothing written
	''' and the form still open. Only an error raised later hides the form.
	''' </summary>
	Private Sub Cmd_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmd_Ok.Click
		Dim res As Integer
		Dim hKey As Integer
		Dim SAtt As SECURITY_ATTRIBUTES
		On Error GoTo ErrHandler
		' res starts nonzero so ErrHandler closes the key only when RegCreateKeyEx succeeded and
		' set hKey.
		res = 1
		If Not (IsNumeric(Txt_Scale.Text)) Then
			MsgBox("Wrong scale.", MsgBoxStyle.Critical, "AutoXlsTable")
			Exit Sub
		End If
		' This check and the range test below both apply, so a scale of 0.000001 passes here and
		' is then rejected as too small.
		If CDbl(Txt_Scale.Text) <= 0 Then
			MsgBox("Wrong scale.", MsgBoxStyle.Critical, "AutoXlsTable")
			Exit Sub
		End If
		If CDbl(Txt_Scale.Text) < 0.00001# Or CDbl(Txt_Scale.Text) > 100000# Then
			MsgBox("The scale is too large or too small.", MsgBoxStyle.Critical, "AutoXlsTable")
			Exit Sub
		End If
		If Not (IsNumeric(Txt_Decimal.Text)) Then
			MsgBox("Your entry cannot be used. An integer or decimal number may be required.", MsgBoxStyle.Information, "AutoXlsTable")
			Exit Sub
		End If
		' Int rounds toward negative infinity, so "-0.5" gives -1 and is rejected, while "8.9"
		' gives 8, is accepted, and is later stored as "8".
		If Int(CDbl(Txt_Decimal.Text)) < 0 Then
			MsgBox("Your entry cannot be used. An integer or decimal number may be required.", MsgBoxStyle.Information, "AutoXlsTable")
			Exit Sub
		End If
		If Int(CDbl(Txt_Decimal.Text)) > 8 Then
			MsgBox("Your entry cannot be used. An integer or decimal number may be required.", MsgBoxStyle.Information, "AutoXlsTable")
			Exit Sub
		End If
		' The text index is checked only when the ByAcad option is active. Otherwise whatever the
		' box holds is saved without checks.
		If TextColorOpt = 2 Then
			Dim Setting As String
			If Txt_TxtClrIndex.Text = "" Then
				MsgBox("The color index of text is invalid.", MsgBoxStyle.Critical, "AutoXlsTable")
				Exit Sub
			End If

			If Not IsNumeric(Txt_TxtClrIndex.Text) Then
				' The "<" format lowercases the trimmed text, so "Red " becomes "red". The box is
				' then overwritten with "1", which means the registry always receives the digit
				' and never the name.
				Setting = VB6.Format(Trim(Txt_TxtClrIndex.Text), "<")
				Select Case Setting
					Case "red"
						Txt_TxtClrIndex.Text = "1"
					Case "yellow"
						Txt_TxtClrIndex.Text = "2"
					Case "green"
						Txt_TxtClrIndex.Text = "3"
					Case "cyan"
						Txt_TxtClrIndex.Text = "4"
					Case "blue"
						Txt_TxtClrIndex.Text = "5"
					Case "magenta"
						Txt_TxtClrIndex.Text = "6"
					Case "white"
						Txt_TxtClrIndex.Text = "7"
					Case Else
						MsgBox("The color index of text is invalid.", MsgBoxStyle.Critical, "AutoXlsTable")
						Exit Sub
				End Select
			End If

			' CShort rounds, so "3.6" becomes 4. Accepted indexes are 1 to 255. A numeric entry
			' beyond Short range raises an error and goes to ErrHandler instead of reaching this
			' message.
			If CShort(Txt_TxtClrIndex.Text) <= 0 Or CShort(Txt_TxtClrIndex.Text) >= 256 Then
				MsgBox("The color index of text is invalid.", MsgBoxStyle.Critical, "AutoXlsTable")
				Exit Sub
			End If
		End If
		' Same validation and name-to-digit mapping as for text, applied to the line index.
		If LineColorOpt = 2 Then
			Dim Setting As String
			If Txt_LineClrIndex.Text = "" Then
				MsgBox("The color index of line is invalid.", MsgBoxStyle.Critical, "AutoXlsTable")
				Exit Sub
			End If

			If Not IsNumeric(Txt_LineClrIndex.Text) Then
				Setting = VB6.Format(Trim(Txt_LineClrIndex.Text), "<")
				Select Case Setting
					Case "red"
						Txt_LineClrIndex.Text = "1"
					Case "yellow"
						Txt_LineClrIndex.Text = "2"
					Case "green"
						Txt_LineClrIndex.Text = "3"
					Case "cyan"
						Txt_LineClrIndex.Text = "4"
					Case "blue"
						Txt_LineClrIndex.Text = "5"
					Case "magenta"
						Txt_LineClrIndex.Text = "6"
					Case "white"
						Txt_LineClrIndex.Text = "7"
					Case Else
						MsgBox("The color index of line is invalid.", MsgBoxStyle.Critical, "AutoXlsTable")
						Exit Sub
				End Select
			End If

			If CShort(Txt_LineClrIndex.Text) <= 0 Or CShort(Txt_LineClrIndex.Text) >= 256 Then
				MsgBox("The color index of line is invalid.", MsgBoxStyle.Critical, "AutoXlsTable")
				Exit Sub
			End If
		End If
		' Blank fields are saved as a single space, so every string written has at least one
		' character. Load's Trim turns the space back into empty text, and the layer TextChanged
		' handlers then show "By Layer(Current)".
		If Trim(Txt_LayerLine.Text) = "" Then
			Txt_LayerLine.Text = " "
		End If
		If Trim(Txt_LayerText.Text) = "" Then
			Txt_LayerText.Text = " "
		End If
		If Trim(Txt_TxtClrIndex.Text) = "" Then
			Txt_TxtClrIndex.Text = " "
		End If
		If Trim(Txt_LineClrIndex.Text) = "" Then
			Txt_LineClrIndex.Text = " "
		End If
		' Opens the key, or creates it if missing, with set-value access only. On success res
		' becomes ERROR_SUCCESS, which is what ErrHandler tests.
		res = RegCreateKeyEx(HKEY_CURRENT_USER, InstallRegPathSetupKey, 0, vbNullString, REG_OPTION_NON_VOLATILE, KEY_SET_VALUE, SAtt, hKey, 0)
		If res = ERROR_SUCCESS Then
			RegSetValueEx(hKey, "LayerLine", 0, REG_SZ, Txt_LayerLine.Text, LenB(Txt_LayerLine.Text))
			RegSetValueEx(hKey, "LayerText", 0, REG_SZ, Txt_LayerText.Text, LenB(Txt_LayerText.Text))
			RegSetValueEx(hKey, "TextClrIndex", 0, REG_SZ, Txt_TxtClrIndex.Text, LenB(Txt_TxtClrIndex.Text))
			RegSetValueEx(hKey, "LineClrIndex", 0, REG_SZ, Txt_LineClrIndex.Text, LenB(Txt_LineClrIndex.Text))
			Dim lpData As String
			' Trim converts the Short to text, so an option of 2 is saved as "2".
			lpData = Trim(TextColorOpt)
			RegSetValueEx(hKey, "TextClrOpt", 0, REG_SZ, lpData, LenB(lpData))
			lpData = Trim(LineColorOpt)
			RegSetValueEx(hKey, "LineClrOpt", 0, REG_SZ, lpData, LenB(lpData))
			' The decimal count is saved as its truncated integer, so "3.7" is stored as "3".
			lpData = Trim(Int(CDbl(Trim(Txt_Decimal.Text))))
			RegSetValueEx(hKey, "Decimal", 0, REG_SZ, lpData, LenB(lpData))
			' CheckState is saved as its number, 0 for unchecked and 1 for checked. bHasBorder and
			' bHasText are updated only when the key opened successfully.
			lpData = Trim(Chk_CellBorders.CheckState)
			bHasBorder = lpData
			RegSetValueEx(hKey, "HasCellBorders", 0, REG_SZ, lpData, LenB(lpData))
			lpData = Trim(Chk_CellText.CheckState)
			bHasText = lpData
			RegSetValueEx(hKey, "HasCellText", 0, REG_SZ, lpData, LenB(lpData))
			RegSetValueEx(hKey, "ConvertScale", 0, REG_SZ, Txt_Scale.Text, LenB(Txt_Scale.Text))
			RegCloseKey(hKey)
		End If
		' The form is hidden rather than closed, both on success and after an error. If the key
		' could not be opened, the form is hidden without anything being saved.
		Me.Hide()
		Exit Sub

ErrHandler:
		MsgBox("Saving setting fails.", MsgBoxStyle.Critical, "AutoXlsTable")
		If res = ERROR_SUCCESS Then
			RegCloseKey(hKey)
		End If
		Me.Hide()
		Exit Sub
	End Sub

	''' <summary>
	''' Text-color counterpart of Cmd_LineClr_Click. It round-trips the index through Frm_Color in
	''' the same way.
	''' </summary>
	Private Sub Cmd_TxtClr_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmd_TxtClr.Click
		On Error GoTo ErrHandler
		Dim FrmColor As New Frm_Color
		FrmColor.Txt_ColorIndex.Text = Txt_TxtClrIndex.Text
		FrmColor.ShowDialog()
		Txt_TxtClrIndex.Text = FrmColor.Txt_ColorIndex.Text
		FrmColor.Close()
		FrmColor.Dispose()
		Exit Sub

ErrHandler:
	End Sub

	''' <summary>
	''' Both options start at 0, so a missing key or missing values leave ByLayer checked. res
	''' starts at 1 so ErrHandler closes the key only after RegOpenKeyEx succeeded.
	''' </summary>
	Private Sub Frm_Setup_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim res As Integer
		Dim key As Integer
		Dim bufferType As Integer
		Dim bufferSize As Integer
		Dim RegStr As String
		On Error GoTo ErrHandler
		res = 1
		TextColorOpt = 0
		LineColorOpt = 0
		' Tests the scale text the form already holds, before the registry is read. If it is not
		' numeric, the handler returns before loading any value or checking any option.
		If Not (IsNumeric(Txt_Scale.Text)) Then
			MsgBox("Wrong scale.", MsgBoxStyle.Critical, "AutoXlsTable")
			Exit Sub
		End If
		res = RegOpenKeyEx(HKEY_CURRENT_USER, InstallRegPathSetupKey, 0, KEY_QUERY_VALUE, key)
		If res = ERROR_SUCCESS Then
			' bufferSize is both input and output for RegQueryValueEx, so it is reset to 255 and
			' the buffer refilled before every query.
			bufferSize = 255
			RegStr = New String(Chr(0), bufferSize)
			RegQueryValueEx(key, "LayerLine", 0, bufferType, RegStr, bufferSize)
			If bufferType = REG_SZ Then
				Txt_LayerLine.Text = Trim(RegStr)
			End If
			bufferSize = 255
			RegStr = New String(Chr(0), bufferSize)
			RegQueryValueEx(key, "LayerText", 0, bufferType, RegStr, bufferSize)
			If bufferType = REG_SZ Then
				Txt_LayerText.Text = Trim(RegStr)
			End If
			bufferSize = 255
			RegStr = New String(Chr(0), bufferSize)
			RegQueryValueEx(key, "TextClrIndex", 0, bufferType, RegStr, bufferSize)
			If bufferType = REG_SZ Then
				Txt_TxtClrIndex.Text = Trim(RegStr)
				' Indexes 1 to 7 are shown as their color names, the reverse of OK's mapping. Any
				' other index stays as digits.
				Select Case Trim(Txt_TxtClrIndex.Text)
					Case "1"
						Txt_TxtClrIndex.Text = "red"
					Case "2"
						Txt_TxtClrIndex.Text = "yellow"
					Case "3"
						Txt_TxtClrIndex.Text = "green"
					Case "4"
						Txt_TxtClrIndex.Text = "cyan"
					Case "5"
						Txt_TxtClrIndex.Text = "blue"
					Case "6"
						Txt_TxtClrIndex.Text = "magenta"
					Case "7"
						Txt_TxtClrIndex.Text = "white"
				End Select
			End If
			bufferSize = 255
			RegStr = New String(Chr(0), bufferSize)
			RegQueryValueEx(key, "LineClrIndex", 0, bufferType, RegStr, bufferSize)
			If bufferType = REG_SZ Then
				Txt_LineClrIndex.Text = Trim(RegStr)
				Select Case Trim(Txt_LineClrIndex.Text)
					Case "1"
						Txt_LineClrIndex.Text = "red"
					Case "2"
						Txt_LineClrIndex.Text = "yellow"
					Case "3"
						Txt_LineClrIndex.Text = "green"
					Case "4"
						Txt_LineClrIndex.Text = "cyan"
					Case "5"
						Txt_LineClrIndex.Text = "blue"
					Case "6"
						Txt_LineClrIndex.Text = "magenta"
					Case "7"
						Txt_LineClrIndex.Text = "white"
				End Select
			End If
			bufferSize = 255
			RegStr = New String(Chr(0), bufferSize)
			RegQueryValueEx(key, "TextClrOpt", 0, bufferType, RegStr, bufferSize)
			If bufferType = REG_SZ And IsNumeric(Trim(RegStr)) Then
				' Under Option Strict Off the trimmed string converts implicitly to Short. The
				' IsNumeric test above keeps that conversion from failing on text.
				TextColorOpt = Trim(RegStr)
			End If
			bufferSize = 255
			RegStr = New String(Chr(0), bufferSize)
			RegQueryValueEx(key, "LineClrOpt", 0, bufferType, RegStr, bufferSize)
			If bufferType = REG_SZ And IsNumeric(Trim(RegStr)) Then
				LineColorOpt = Trim(RegStr)
			End If
			bufferSize = 255
			RegStr = New String(Chr(0), bufferSize)
			RegQueryValueEx(key, "Decimal", 0, bufferType, RegStr, bufferSize)
			If bufferType = REG_SZ And IsNumeric(Trim(RegStr)) Then
				Txt_Decimal.Text = Trim(RegStr)
			End If
			bufferSize = 255
			RegStr = New String(Chr(0), bufferSize)
			RegQueryValueEx(key, "HasCellBorders", 0, bufferType, RegStr, bufferSize)
			' Restores the number that OK saved from CheckState.
			If bufferType = REG_SZ And IsNumeric(Trim(RegStr)) Then Chk_CellBorders.CheckState = CShort(Trim(RegStr))
			bufferSize = 255
			RegStr = New String(Chr(0), bufferSize)
			RegQueryValueEx(key, "HasCellText", 0, bufferType, RegStr, bufferSize)
			If bufferType = REG_SZ And IsNumeric(Trim(RegStr)) Then Chk_CellText.CheckState = CShort(Trim(RegStr))
			bufferSize = 255
			RegStr = New String(Chr(0), bufferSize)
			RegQueryValueEx(key, "ConvertScale", 0, bufferType, RegStr, bufferSize)
			If bufferType = REG_SZ Then
				Txt_Scale.Text = RegStr
			End If
			RegCloseKey(key)
		End If
		' Setting Checked raises the option's CheckedChanged handler, which enables or disables
		' the index box and assigns the field again. A stored value other than 0, 1 or 2 matches
		' no case, so no option is checked.
		Select Case TextColorOpt
			Case 0
				Opt_TxtClrByLayer.Checked = True
			Case 1
				Opt_TxtClrByExcel.Checked = True
			Case 2
				Opt_TxtClrByAcad.Checked = True
		End Select
		Select Case LineColorOpt
			Case 0
				Opt_LineClrByLayer.Checked = True
			Case 1
				Opt_LineClrByExcel.Checked = True
			Case 2
				Opt_LineClrByAcad.Checked = True
		End Select
		Exit Sub

' Any failure while reading reports the error, closes the key if it was opened, and hides the
' form.
ErrHandler:
		MsgBox("Reading setting fails.", MsgBoxStyle.Critical, "AutoXlsTable")
		If res = ERROR_SUCCESS Then
			RegCloseKey(key)
		End If
		Me.Hide()
		Exit Sub
	End Sub

	''' <summary>
	''' CheckedChanged fires for the button losing its check as well as the one gaining it. The If
	''' lets only the newly checked button act, and Checked is read late-bound under Option Strict
	''' Off.
	''' </summary>
	Private Sub Opt_LineClrByAcad_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_LineClrByAcad.CheckedChanged
		If eventSender.Checked Then
			Txt_LineClrIndex.Enabled = True
			Txt_LineClrIndex.BackColor = System.Drawing.SystemColors.Window
			Cmd_LineClr.Enabled = True
			LineColorOpt = 2
		End If
	End Sub

	Private Sub Opt_LineClrByExcel_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_LineClrByExcel.CheckedChanged
		If eventSender.Checked Then
			Txt_LineClrIndex.Enabled = False
			Txt_LineClrIndex.BackColor = System.Drawing.SystemColors.Control
			Cmd_LineClr.Enabled = False
			LineColorOpt = 1
		End If
	End Sub

	Private Sub Opt_LineClrByLayer_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_LineClrByLayer.CheckedChanged
		If eventSender.Checked Then
			Txt_LineClrIndex.Enabled = False
			Txt_LineClrIndex.BackColor = System.Drawing.SystemColors.Control
			Cmd_LineClr.Enabled = False
			LineColorOpt = 0
		End If
	End Sub

	Private Sub Opt_TxtClrByAcad_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_TxtClrByAcad.CheckedChanged
		If eventSender.Checked Then
			Txt_TxtClrIndex.Enabled = True
			Txt_TxtClrIndex.BackColor = System.Drawing.SystemColors.Window
			Cmd_TxtClr.Enabled = True
			TextColorOpt = 2
		End If
	End Sub

	Private Sub Opt_TxtClrByExcel_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_TxtClrByExcel.CheckedChanged
		If eventSender.Checked Then
			Txt_TxtClrIndex.Enabled = False
			Txt_TxtClrIndex.BackColor = System.Drawing.SystemColors.Control
			Cmd_TxtClr.Enabled = False
			TextColorOpt = 1
		End If
	End Sub

	Private Sub Opt_TxtClrByLayer_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_TxtClrByLayer.CheckedChanged
		If eventSender.Checked Then
			Txt_TxtClrIndex.Enabled = False
			Txt_TxtClrIndex.BackColor = System.Drawing.SystemColors.Control
			Cmd_TxtClr.Enabled = False
			TextColorOpt = 0
		End If
	End Sub

	''' <summary>
	''' Selects all of the existing text on entry, so typing replaces the whole value.
	''' </summary>
	Private Sub Txt_Decimal_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_Decimal.Enter
		On Error GoTo ErrHandler
		Txt_Decimal.SelectionStart = 0
		Txt_Decimal.SelectionLength = Len(Txt_Decimal.Text)
		Exit Sub

ErrHandler:
	End Sub

	''' <summary>
	''' Keeps the ByLayer option's label showing the layer name entered, or "Current" when the box
	''' is blank or only spaces.
	''' </summary>
	Private Sub Txt_LayerLine_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_LayerLine.TextChanged
		If Trim(Txt_LayerLine.Text) = "" Then
			Opt_LineClrByLayer.Text = "By Layer(Current)"
		Else
			Opt_LineClrByLayer.Text = "By Layer(" & Trim(Txt_LayerLine.Text) & ")"
		End If
	End Sub

	Private Sub Txt_LayerLine_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_LayerLine.Enter
		On Error GoTo ErrHandler
		Txt_LayerLine.SelectionStart = 0
		Txt_LayerLine.SelectionLength = Len(Txt_LayerLine.Text)
		Exit Sub

ErrHandler:
	End Sub

	Private Sub Txt_LayerText_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_LayerText.TextChanged
		If Trim(Txt_LayerText.Text) = "" Then
			Opt_TxtClrByLayer.Text = "By Layer(Current)"
		Else
			Opt_TxtClrByLayer.Text = "By Layer(" & Trim(Txt_LayerText.Text) & ")"
		End If
	End Sub

	Private Sub Txt_LayerText_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_LayerText.Enter
		On Error GoTo ErrHandler
		Txt_LayerText.SelectionStart = 0
		Txt_LayerText.SelectionLength = Len(Txt_LayerText.Text)
		Exit Sub

ErrHandler:
	End Sub

	''' <summary>
	''' Text is selected only when the box is enabled, which happens only while the line ByAcad
	''' option is checked.
	''' </summary>
	Private Sub Txt_LineClrIndex_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_LineClrIndex.Enter
		On Error GoTo ErrHandler
		If Txt_LineClrIndex.Enabled = True Then
			Txt_LineClrIndex.SelectionStart = 0
			Txt_LineClrIndex.SelectionLength = Len(Txt_LineClrIndex.Text)
		End If
		Exit Sub

ErrHandler:
	End Sub

	Private Sub Txt_Scale_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_Scale.Enter
		On Error GoTo ErrHandler
		Txt_Scale.SelectionStart = 0
		Txt_Scale.SelectionLength = Len(Txt_Scale.Text)
		Exit Sub

ErrHandler:
	End Sub

	''' <summary>
	''' Same as for the line index: the text is selected only while the text ByAcad option has
	''' enabled the box.
	''' </summary>
	Private Sub Txt_TxtClrIndex_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_TxtClrIndex.Enter
		On Error GoTo ErrHandler
		If Txt_TxtClrIndex.Enabled = True Then
			Txt_TxtClrIndex.SelectionStart = 0
			Txt_TxtClrIndex.SelectionLength = Len(Txt_TxtClrIndex.Text)
		End If
		Exit Sub

ErrHandler:
	End Sub

	Private Sub Cmd_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		' Nothing is saved; the form is hidden, as on OK.
		Me.Hide()
	End Sub
End Class
End Namespace
