' Settings dialog that loads its values from a registry key under HKEY_CURRENT_USER when it loads
' and validates and writes them back when OK is clicked. Load fills the text boxes and check boxes
' and sets the two colour-source fields, and checking a radio button then enables or disables the
' matching index box and colour button. The radio handlers keep the colour-source fields in step
' with the user's choice, and the OK handler reads those fields to decide whether a colour index
' must be validated. OK also copies the two check box states into bHasBorder and bHasText before
' hiding the form.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Namespace XlsTable
Friend Class Frm_Setup
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Colour-source codes for text and lines: 0 goes with the ByLayer option, 1 with ByExcel and 2
	''' with ByAcad. Only the radio CheckedChanged handlers and Load change them, and OK validates
	''' an index only when the code is 2.
	''' </summary>
	Dim TextColorOpt, LineColorOpt As Short
	''' <summary>
	''' Opens the colour dialog seeded with the current line index and copies its text back after it
	''' closes, whatever button closed it.
	''' </summary>
	Private Sub Cmd_LineClr_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmd_LineClr.Click
        On Error GoTo Cmd_LineClr_Click_Error
        Dim Frm_Color_Temp As New Frm_Color

        Frm_Color_Temp.Txt_ColorIndex.Text = Me.Txt_LineClrIndex.Text
        Frm_Color_Temp.ShowDialog()

        Me.Txt_LineClrIndex.Text = Frm_Color_Temp.Txt_ColorIndex.Text
        Frm_Color_Temp.Close()
        Frm_Color_Temp.Dispose()
        Exit Sub

' Any error in the handler lands here and is swallowed, leaving the index box as it was.
Cmd_LineClr_Click_Error:
	End Sub
	
	
	''' <summary>
	''' Validates all inputs and stops at the first failure with a message, leaving the form open.
	''' Only when every check passes does it write the values to the registry and hide the form.
	''' </summary>
	Private Sub Cmd_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmd_Ok.Click
        On Error GoTo Cmd_OK_Click_Error

        Dim classKey As String
        Dim disp As Integer
        Dim iAns As Integer
        Dim newKey As SECURITY_ATTRIBUTES
        Dim rc As Integer
        Dim hKey As Integer
        Dim sLinetmp As String
        Dim sTexttmp As String

        ' Seeded with a non-zero value so the error handler closes hKey only after RegCreateKeyEx
        ' has returned success.
        iAns = 1
        If IsNumeric(Me.Txt_Scale.Text) = False Then
            MsgBox("Wrong scale.", MsgBoxStyle.Critical, "AutoXlsTable")
            Exit Sub
        ElseIf CDbl(Me.Txt_Scale.Text) <= 0 Then
            MsgBox("Wrong scale.", MsgBoxStyle.Critical, "AutoXlsTable")
            Exit Sub
        ElseIf CDbl(Me.Txt_Scale.Text) < 0.00001 Or CDbl(Me.Txt_Scale.Text) > 100000 Then
            MsgBox("The scale is too large or too small.", MsgBoxStyle.Critical, "AutoXlsTable")
            Exit Sub
        End If

        If IsNumeric(Me.Txt_Decimal.Text) = False Then
            MsgBox("Your entry cannot be used. An integer or decimal number may be required.", MsgBoxStyle.Information, "AutoXlsTable")
            Exit Sub
        ElseIf Int(CDbl(Me.Txt_Decimal.Text)) < 0 Then
            MsgBox("Your entry cannot be used. An integer or decimal number may be required.", MsgBoxStyle.Information, "AutoXlsTable")
            Exit Sub
        ElseIf Int(CDbl(Me.Txt_Decimal.Text)) > 8 Then
            MsgBox("Your entry cannot be used. An integer or decimal number may be required.", MsgBoxStyle.Information, "AutoXlsTable")
            Exit Sub
        End If

        ' The text colour index is checked only when the text colour comes from the ByAcad option.
        If TextColorOpt = 2 Then
            If Me.Txt_TxtClrIndex.Text = "" Then
                MsgBox("The color index of text is invalid.", MsgBoxStyle.Critical, "AutoXlsTable")
                Exit Sub
            ElseIf IsNumeric(Me.Txt_TxtClrIndex.Text) = False Then
                ' The name is trimmed and lowercased, so " Blue " becomes "blue", is replaced by
                ' "5", and then passes the numeric range check below.
                Dim sText As String = VB6.Format(Trim(Me.Txt_TxtClrIndex.Text), "<")
                If sText = "red" Then
                    Me.Txt_TxtClrIndex.Text = "1"
                ElseIf sText = "yellow" Then
                    Me.Txt_TxtClrIndex.Text = "2"
                ElseIf sText = "green" Then
                    Me.Txt_TxtClrIndex.Text = "3"
                ElseIf sText = "cyan" Then
                    Me.Txt_TxtClrIndex.Text = "4"
                ElseIf sText = "blue" Then
                    Me.Txt_TxtClrIndex.Text = "5"
                ElseIf sText = "magenta" Then
                    Me.Txt_TxtClrIndex.Text = "6"
                ElseIf sText = "white" Then
                    Me.Txt_TxtClrIndex.Text = "7"
                Else
                    MsgBox("The color index of line is invalid.", MsgBoxStyle.Critical, "AutoXlsTable")
                    Exit Sub
                End If
            End If
            ' CShort rounds, so "12.6" is accepted as 13. "300" is rejected, and a value too large
            ' for Short such as "99999" raises an error that jumps to the save-failure handler.
            If CShort(Me.Txt_TxtClrIndex.Text) <= 0 Or CShort(Me.Txt_TxtClrIndex.Text) >= 256 Then
                MsgBox("The color index of line is invalid.", MsgBoxStyle.Critical, "AutoXlsTable")
                Exit Sub
            End If
        End If

        ' Same validation as for text, applied to the line index only when the line colour comes
        ' from the ByAcad option.
        If LineColorOpt = 2 Then
            If Me.Txt_LineClrIndex.Text = "" Then
                MsgBox("The color index of line is invalid.", MsgBoxStyle.Critical, "AutoXlsTable")
                Exit Sub
            ElseIf IsNumeric(Me.Txt_LineClrIndex.Text) = False Then
                Dim sText As String = VB6.Format(Trim(Me.Txt_LineClrIndex.Text), "<")
                If sText = "red" Then
                    Me.Txt_LineClrIndex.Text = "1"
                ElseIf sText = "yellow" Then
                    Me.Txt_LineClrIndex.Text = "2"
                ElseIf sText = "green" Then
                    Me.Txt_LineClrIndex.Text = "3"
                ElseIf sText = "cyan" Then
                    Me.Txt_LineClrIndex.Text = "4"
                ElseIf sText = "blue" Then
                    Me.Txt_LineClrIndex.Text = "5"
                ElseIf sText = "magenta" Then
                    Me.Txt_LineClrIndex.Text = "6"
                ElseIf sText = "white" Then
                    Me.Txt_LineClrIndex.Text = "7"
                Else
                    MsgBox("The color index of line is invalid.", MsgBoxStyle.Critical, "AutoXlsTable")
                    Exit Sub
                End If
            End If
            ' After a colour name has been mapped to a digit string, it always falls inside 1 to
            ' 255 here.
            If CShort(Me.Txt_LineClrIndex.Text) <= 0 Or CShort(Me.Txt_LineClrIndex.Text) >= 256 Then
                MsgBox("The color index of line is invalid.", MsgBoxStyle.Critical, "AutoXlsTable")
                Exit Sub
            End If
        End If

        ' Blank layer and index boxes are stored as a single space rather than an empty string.
        If Trim(Me.Txt_LayerLine.Text) = "" Then
            Me.Txt_LayerLine.Text = " "
        End If
        If Trim(Me.Txt_LayerText.Text) = "" Then
            Me.Txt_LayerText.Text = " "
        End If
        If Trim(Me.Txt_TxtClrIndex.Text) = "" Then
            Me.Txt_TxtClrIndex.Text = " "
        End If
        If Trim(Me.Txt_LineClrIndex.Text) = "" Then
            Me.Txt_LineClrIndex.Text = " "
        End If

        classKey = InstallRegPathSetupKey
        ' Creates or opens the settings key for writing. A non-zero result skips every write, but
        ' the form is still hidden as if the save worked.
        iAns = RegCreateKeyEx(HKEY_CURRENT_USER, classKey, 0, Nothing, REG_OPTION_NON_VOLATILE, 2, newKey, hKey, disp)

        If iAns = 0 Then
            ' Each value is written as a type 1 (REG_SZ) string. The return codes in rc are not
            ' checked, so one failed write does not stop the others.
            rc = RegSetValueEx(hKey, "LayerLine", CType(0, Integer), 1, Me.Txt_LayerLine.Text, LenB(Me.Txt_LayerLine.Text))
            rc = RegSetValueEx(hKey, "LayerText", CType(0, Integer), 1, Me.Txt_LayerText.Text, LenB(Me.Txt_LayerText.Text))
            rc = RegSetValueEx(hKey, "TextClrIndex", CType(0, Integer), 1, Me.Txt_TxtClrIndex.Text, LenB(Me.Txt_TxtClrIndex.Text))
            rc = RegSetValueEx(hKey, "LineClrIndex", CType(0, Integer), 1, Me.Txt_LineClrIndex.Text, LenB(Me.Txt_LineClrIndex.Text))

            sTexttmp = Trim(CStr(TextColorOpt))
            rc = RegSetValueEx(hKey, "TextClrOpt", 0, 1, sTexttmp, LenB(sTexttmp))
            sLinetmp = Trim(CStr(LineColorOpt))
            rc = RegSetValueEx(hKey, "LineClrOpt", 0, 1, sLinetmp, LenB(sLinetmp))

            ' Stores only the integer part of the decimal count, so "3.7" is saved as "3".
            sTexttmp = Trim(CStr(Int(CDbl(Trim(Me.Txt_Decimal.Text)))))
            rc = RegSetValueEx(hKey, "Decimal", 0, 1, sTexttmp, LenB(sTexttmp))

            sLinetmp = Trim(CStr(Me.Chk_CellBorders.CheckState))
            ' CheckState is 0, 1 or 2, and CBool turns "0" into False and both "1" and "2" into
            ' True. The global is updated only when the key was opened.
            bHasBorder = CBool(sLinetmp)
            rc = RegSetValueEx(hKey, "HasCellBorders", 0, 1, sLinetmp, LenB(sLinetmp))

            sLinetmp = Trim(CStr(Me.Chk_CellText.CheckState))
            bHasText = CBool(sLinetmp)
            rc = RegSetValueEx(hKey, "HasCellText", 0, 1, sLinetmp, LenB(sLinetmp))

            ' The scale is saved exactly as typed, without trimming.
            rc = RegSetValueEx(hKey, "ConvertScale", CType(0, Integer), 1, Me.Txt_Scale.Text, LenB(Me.Txt_Scale.Text))

            rc = RegCloseKey(hKey)

        End If
        Me.Hide()

        Exit Sub

' Any runtime error after validation ends here. It closes the key only if it was opened, then
' hides the form anyway.
Cmd_OK_Click_Error:
        MsgBox("Saving setting fails.", MsgBoxStyle.Critical, "AutoXlsTable")
        If iAns = 0 Then
            rc = RegCloseKey(hKey)
        End If
        Me.Hide()
        Exit Sub
	End Sub
	
	
	''' <summary>
	''' Mirror of the line-colour button: seeds the colour dialog with the text index and copies
	''' back its result, swallowing any error.
	''' </summary>
	Private Sub Cmd_TxtClr_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmd_TxtClr.Click
        On Error GoTo Cmd_TxtClr_Click_Error

        Dim Frm_Color_Temp As New Frm_Color

        Frm_Color_Temp.Txt_ColorIndex.Text = Me.Txt_TxtClrIndex.Text
        Frm_Color_Temp.ShowDialog()
        Me.Txt_TxtClrIndex.Text = Frm_Color_Temp.Txt_ColorIndex.Text
        Frm_Color_Temp.Close()
        Frm_Color_Temp.Dispose()
        Exit Sub

Cmd_TxtClr_Click_Error:
	End Sub
	
	
	''' <summary>
	''' Resets both colour-source codes to 0, overlays the stored registry values, and then checks
	''' the radio button for each code. That check fires its CheckedChanged handler, which enables
	''' or disables the related controls.
	''' </summary>
	Private Sub Frm_Setup_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo Frm_Setup_Load_Error

        Dim iAns As Integer
        Dim classKey As String
        Dim hKey As Integer
        Dim sSize As Integer
        Dim SBuffer As String
        Dim ivType As Integer
        Dim sTemp As String

        iAns = 1
        TextColorOpt = 0
        LineColorOpt = 0

        ' Tests the scale box's current text before reading anything. If that text is not numeric,
        ' the handler exits and no stored setting is loaded.
        If IsNumeric(Me.Txt_Scale.Text) = False Then
            MsgBox("Wrong scale.", MsgBoxStyle.Critical, "AutoXlsTable")
            Exit Sub
        End If

        classKey = InstallRegPathSetupKey
        ' Opens the key for querying only. If the key is missing, the defaults stay in place and
        ' both colour sources fall back to the ByLayer option.
        iAns = RegOpenKeyEx(HKEY_CURRENT_USER, classKey, 0, 1, hKey)
        If iAns = 0 Then
            ' Each query gets a fresh 255-character buffer of Chr(0), and sSize is reset because
            ' RegQueryValueEx overwrites it with the length it read. A value is used only when its
            ' type is 1 (string).
            sSize = 255
            SBuffer = New String(Chr(0), sSize)
            RegQueryValueEx(hKey, "LayerLine", 0, ivType, SBuffer, sSize)
            If ivType = 1 Then
                Me.Txt_LayerLine.Text = Trim(SBuffer)
            End If

            sSize = 255
            SBuffer = New String(Chr(0), sSize)
            RegQueryValueEx(hKey, "LayerText", 0, ivType, SBuffer, sSize)
            If ivType = 1 Then
                Me.Txt_LayerText.Text = Trim(SBuffer)
            End If

            sSize = 255
            SBuffer = New String(Chr(0), sSize)
            RegQueryValueEx(hKey, "TextClrIndex", 0, ivType, SBuffer, sSize)
            If ivType = 1 Then
                Me.Txt_TxtClrIndex.Text = Trim(SBuffer)
                ' Stored indexes 1 to 7 are shown as the same colour names that OK accepts, so "5"
                ' becomes "blue". Any other value stays numeric.
                sTemp = Trim(Me.Txt_TxtClrIndex.Text)
                If sTemp = "1" Then
                    Me.Txt_TxtClrIndex.Text = "red"
                ElseIf sTemp = "2" Then
                    Me.Txt_TxtClrIndex.Text = "yellow"
                ElseIf sTemp = "3" Then
                    Me.Txt_TxtClrIndex.Text = "green"
                ElseIf sTemp = "4" Then
                    Me.Txt_TxtClrIndex.Text = "cyan"
                ElseIf sTemp = "5" Then
                    Me.Txt_TxtClrIndex.Text = "blue"
                ElseIf sTemp = "6" Then
                    Me.Txt_TxtClrIndex.Text = "magenta"
                ElseIf sTemp = "7" Then
                    Me.Txt_TxtClrIndex.Text = "white"
                End If
            End If

            sSize = 255
            SBuffer = New String(Chr(0), sSize)
            RegQueryValueEx(hKey, "LineClrIndex", 0, ivType, SBuffer, sSize)
            If ivType = 1 Then
                Me.Txt_LineClrIndex.Text = Trim(SBuffer)
                sTemp = Trim(Me.Txt_LineClrIndex.Text)
                If sTemp = "1" Then
                    Me.Txt_LineClrIndex.Text = "red"
                ElseIf sTemp = "2" Then
                    Me.Txt_LineClrIndex.Text = "yellow"
                ElseIf sTemp = "3" Then
                    Me.Txt_LineClrIndex.Text = "green"
                ElseIf sTemp = "4" Then
                    Me.Txt_LineClrIndex.Text = "cyan"
                ElseIf sTemp = "5" Then
                    Me.Txt_LineClrIndex.Text = "blue"
                ElseIf sTemp = "6" Then
                    Me.Txt_LineClrIndex.Text = "magenta"
                ElseIf sTemp = "7" Then
                    Me.Txt_LineClrIndex.Text = "white"
                End If
            End If

            sSize = 255
            SBuffer = New String(Chr(0), sSize)
            RegQueryValueEx(hKey, "TextClrOpt", 0, ivType, SBuffer, sSize)
            ' Numeric stored codes are loaded as is. A code outside 0 to 2 matches no case in the
            ' Select blocks below, so no option button for it is checked.
            If ivType = 1 And IsNumeric(Trim(SBuffer)) Then
                TextColorOpt = CShort(Trim(SBuffer))
            End If

            sSize = 255
            SBuffer = New String(Chr(0), sSize)
            RegQueryValueEx(hKey, "LineClrOpt", 0, ivType, SBuffer, sSize)
            If ivType = 1 And IsNumeric(Trim(SBuffer)) Then
                LineColorOpt = CShort(Trim(SBuffer))
            End If

            sSize = 255
            SBuffer = New String(Chr(0), sSize)
            RegQueryValueEx(hKey, "Decimal", 0, ivType, SBuffer, sSize)
            If ivType = 1 And IsNumeric(Trim(SBuffer)) Then
                Me.Txt_Decimal.Text = Trim(SBuffer)
            End If

            sSize = 255
            SBuffer = New String(Chr(0), sSize)
            RegQueryValueEx(hKey, "HasCellBorders", 0, ivType, SBuffer, sSize)
            If ivType = 1 And IsNumeric(Trim(SBuffer)) Then
                ' The stored text is converted to a Short and assigned directly as the CheckState
                ' value.
                Me.Chk_CellBorders.CheckState = CShort(Trim(SBuffer))
            End If


            sSize = 255
            SBuffer = New String(Chr(0), sSize)
            RegQueryValueEx(hKey, "HasCellText", 0, ivType, SBuffer, sSize)
            If ivType = 1 And IsNumeric(Trim(SBuffer)) Then
                Me.Chk_CellText.CheckState = CShort(Trim(SBuffer))
            End If

            sSize = 255
            SBuffer = New String(Chr(0), sSize)
            RegQueryValueEx(hKey, "ConvertScale", 0, ivType, SBuffer, sSize)
            If ivType = 1 Then
                ' The raw buffer is assigned untrimmed, unlike the other values.
                Me.Txt_Scale.Text = SBuffer
            End If

            RegCloseKey(hKey)
        End If

        ' Checking a button here raises its CheckedChanged handler, which re-sets the same code
        ' and the enabled state of the index box and colour button.
        Select Case TextColorOpt
            Case 0
                Me.Opt_TxtClrByLayer.Checked = True
            Case 1
                Me.Opt_TxtClrByExcel.Checked = True
            Case 2
                Me.Opt_TxtClrByAcad.Checked = True
        End Select

        Select Case LineColorOpt
            Case 0
                Me.Opt_LineClrByLayer.Checked = True
            Case 1
                Me.Opt_LineClrByExcel.Checked = True
            Case 2
                Me.Opt_LineClrByAcad.Checked = True
        End Select

        Exit Sub

' Read failures show a message, close the key if it was opened and hide the form.
Frm_Setup_Load_Error:
        MsgBox("Reading setting fails.", MsgBoxStyle.Critical, "AutoXlsTable")
        If iAns = 0 Then
            RegCloseKey(hKey)
        End If
        Me.Hide()
        Exit Sub
	End Sub
	
	
	Private Sub Opt_LineClrByAcad_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_LineClrByAcad.CheckedChanged
		' The sender is read late-bound (Option Strict Off). The guard skips the event raised for
		' the button that is being unchecked.
		If eventSender.Checked Then
			Me.Txt_LineClrIndex.Enabled = True
			' Enables the index box and picker and gives the box the back colour that the two
			' disabling handlers replace with another.
			Me.Txt_LineClrIndex.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
			Me.Cmd_LineClr.Enabled = True
			LineColorOpt = 2
		End If
	End Sub
	
	
	''' <summary>
	''' Disables the line index box and picker and records code 1, so OK skips validating the line
	''' index.
	''' </summary>
	Private Sub Opt_LineClrByExcel_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_LineClrByExcel.CheckedChanged
		If eventSender.Checked Then
			Me.Txt_LineClrIndex.Enabled = False
			Me.Txt_LineClrIndex.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
			Me.Cmd_LineClr.Enabled = False
			LineColorOpt = 1
		End If
	End Sub
	
	
	''' <summary>
	''' Same as the Excel choice except that it records code 0.
	''' </summary>
	Private Sub Opt_LineClrByLayer_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_LineClrByLayer.CheckedChanged
		If eventSender.Checked Then
			Me.Txt_LineClrIndex.Enabled = False
			Me.Txt_LineClrIndex.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
			Me.Cmd_LineClr.Enabled = False
			LineColorOpt = 0
		End If
	End Sub
	
	
	''' <summary>
	''' Text-colour counterpart of the line ByAcad handler: enables entry and records code 2, so OK
	''' validates the text index.
	''' </summary>
	Private Sub Opt_TxtClrByAcad_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_TxtClrByAcad.CheckedChanged
		If eventSender.Checked Then
			Me.Txt_TxtClrIndex.Enabled = True
			Me.Txt_TxtClrIndex.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
			Me.Cmd_TxtClr.Enabled = True
			TextColorOpt = 2
		End If
	End Sub
	
	
	''' <summary>
	''' Disables text index entry and records code 1.
	''' </summary>
	Private Sub Opt_TxtClrByExcel_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_TxtClrByExcel.CheckedChanged
		If eventSender.Checked Then
			Me.Txt_TxtClrIndex.Enabled = False
			Me.Txt_TxtClrIndex.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
			Me.Cmd_TxtClr.Enabled = False
			TextColorOpt = 1
		End If
	End Sub
	
	
	''' <summary>
	''' Disables text index entry and records code 0.
	''' </summary>
	Private Sub Opt_TxtClrByLayer_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_TxtClrByLayer.CheckedChanged
		If eventSender.Checked Then
			Me.Txt_TxtClrIndex.Enabled = False
			Me.Txt_TxtClrIndex.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
			Me.Cmd_TxtClr.Enabled = False
			TextColorOpt = 0
		End If
	End Sub
	
	
	''' <summary>
	''' Decrements the integer part of the text and wraps from Min to Max. For example "3.9" becomes
	''' 3 and then "2". Text that is not numeric resets to Min, and out-of-range values are clamped
	''' to the nearer bound.
	''' </summary>
	Private Sub SpinBtn_Decimal_SpinDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SpinBtn_Decimal.SpinDown
        On Error GoTo SpinBtn_Decimal_SpinDown_Error

        Dim iValueTemp As Short

        If IsNumeric(Me.Txt_Decimal.Text) = False Then
            Me.Txt_Decimal.Text = CStr(Me.SpinBtn_Decimal.Min)
        Else
            iValueTemp = CShort(Int(CDbl(Trim(Me.Txt_Decimal.Text))))
            If iValueTemp < Me.SpinBtn_Decimal.Min Then
                Me.Txt_Decimal.Text = CStr(Me.SpinBtn_Decimal.Min)
            ElseIf iValueTemp > Me.SpinBtn_Decimal.Max Then
                Me.Txt_Decimal.Text = CStr(Me.SpinBtn_Decimal.Max)
            ElseIf iValueTemp = Me.SpinBtn_Decimal.Min Then
                Me.Txt_Decimal.Text = CStr(Me.SpinBtn_Decimal.Max)
            Else
                Me.Txt_Decimal.Text = CStr(iValueTemp - 1)
            End If
            ' Keeps the spin control's Value in step with the text it just wrote.
            Me.SpinBtn_Decimal.Value = CInt(Int(CDbl(Me.Txt_Decimal.Text)))
        End If

        Exit Sub

' Errors, such as a value too large for Short, are swallowed and leave the text unchanged.
SpinBtn_Decimal_SpinDown_Error:
	End Sub
	
	
	''' <summary>
	''' Increments the integer part of the text and wraps from Max back to Min, with the same reset
	''' and clamping as SpinDown.
	''' </summary>
	Private Sub SpinBtn_Decimal_SpinUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SpinBtn_Decimal.SpinUp
        On Error GoTo SpinBtn_Decimal_SpinUp_Error

        Dim iValueTemp As Short

        If IsNumeric(Me.Txt_Decimal.Text) = False Then
            Me.Txt_Decimal.Text = CStr(Me.SpinBtn_Decimal.Min)
        Else
            iValueTemp = CShort(Int(CDbl(Trim(Me.Txt_Decimal.Text))))
            If iValueTemp < Me.SpinBtn_Decimal.Min Then
                Me.Txt_Decimal.Text = CStr(Me.SpinBtn_Decimal.Min)
            ElseIf iValueTemp > Me.SpinBtn_Decimal.Max Then
                Me.Txt_Decimal.Text = CStr(Me.SpinBtn_Decimal.Max)
            ElseIf iValueTemp = Me.SpinBtn_Decimal.Max Then
                Me.Txt_Decimal.Text = CStr(Me.SpinBtn_Decimal.Min)
            Else
                Me.Txt_Decimal.Text = CStr(iValueTemp + 1)
            End If
            Me.SpinBtn_Decimal.Value = CInt(Int(CDbl(Me.Txt_Decimal.Text)))
        End If

        Exit Sub

SpinBtn_Decimal_SpinUp_Error:
	End Sub
	
	
	''' <summary>
	''' Selects the whole entry on focus so that typing replaces it. The same pattern is used for
	''' the other text boxes below.
	''' </summary>
	Private Sub Txt_Decimal_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_Decimal.Enter
        On Error GoTo Txt_Decimal_Enter_Error

        Me.Txt_Decimal.SelectionStart = 0
        Me.Txt_Decimal.SelectionLength = Len(Me.Txt_Decimal.Text)

        Exit Sub

Txt_Decimal_Enter_Error:
	End Sub
	
	
	''' <summary>
	''' Shows the chosen layer name in the ByLayer option's caption, or "Current" when the box is
	''' blank or only spaces.
	''' </summary>
	Private Sub Txt_LayerLine_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_LayerLine.TextChanged
        If Trim(Me.Txt_LayerLine.Text) = "" Then
            Me.Opt_LineClrByLayer.Text = "By Layer(Current)"
        Else
            Me.Opt_LineClrByLayer.Text = "By Layer(" & Trim(Me.Txt_LayerLine.Text) & ")"
        End If
	End Sub
	
	
	Private Sub Txt_LayerLine_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_LayerLine.Enter
        On Error GoTo Txt_LayerLine_Enter_Error

        Me.Txt_LayerLine.SelectionStart = 0
        Me.Txt_LayerLine.SelectionLength = Len(Me.Txt_LayerLine.Text)

        Exit Sub

Txt_LayerLine_Enter_Error:
	End Sub
	
	
	''' <summary>
	''' Same caption update for the text ByLayer option, driven by the text layer box.
	''' </summary>
	Private Sub Txt_LayerText_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_LayerText.TextChanged
        If Trim(Me.Txt_LayerText.Text) = "" Then
            Me.Opt_TxtClrByLayer.Text = "By Layer(Current)"
        Else
            Me.Opt_TxtClrByLayer.Text = "By Layer(" & Trim(Me.Txt_LayerText.Text) & ")"
        End If
	End Sub
	
	
	Private Sub Txt_LayerText_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_LayerText.Enter
        On Error GoTo Txt_LayerText_Enter_Error

        Me.Txt_LayerText.SelectionStart = 0
        Me.Txt_LayerText.SelectionLength = Len(Me.Txt_LayerText.Text)

        Exit Sub

Txt_LayerText_Enter_Error:
	End Sub
	
	
	''' <summary>
	''' Selects the text only while the box is enabled, that is while the line colour comes from
	''' ByAcad.
	''' </summary>
	Private Sub Txt_LineClrIndex_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_LineClrIndex.Enter
        On Error GoTo Txt_LineClrIndex_Enter_Error

        If Me.Txt_LineClrIndex.Enabled = True Then
            Me.Txt_LineClrIndex.SelectionStart = 0
            Me.Txt_LineClrIndex.SelectionLength = Len(Me.Txt_LineClrIndex.Text)
        End If

        Exit Sub

Txt_LineClrIndex_Enter_Error:
	End Sub
	
	
	Private Sub Txt_Scale_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_Scale.Enter
        On Error GoTo Txt_Scale_Enter_Error

        Me.Txt_Scale.SelectionStart = 0
        Me.Txt_Scale.SelectionLength = Len(Me.Txt_Scale.Text)

		Exit Sub
		
Txt_Scale_Enter_Error: 
	End Sub
	
	
	''' <summary>
	''' Selects the text only while the box is enabled, that is while the text colour comes from
	''' ByAcad.
	''' </summary>
	Private Sub Txt_TxtClrIndex_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_TxtClrIndex.Enter
        On Error GoTo Txt_TxtClrIndex_Enter_Error

        If Me.Txt_TxtClrIndex.Enabled = True Then
            Me.Txt_TxtClrIndex.SelectionStart = 0
            Me.Txt_TxtClrIndex.SelectionLength = Len(Me.Txt_TxtClrIndex.Text)
        End If

		Exit Sub
		
Txt_TxtClrIndex_Enter_Error: 
	End Sub
End Class
End Namespace
