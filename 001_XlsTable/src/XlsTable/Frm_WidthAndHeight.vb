' A dialog that sets the column width and row height of the current Excel selection, with sizes
' typed either in Excel's units or in CAD units and converted between the two. Load reads a
' registry value to choose which unit option starts checked, and the option handlers enable only
' that unit's boxes. OK converts any pending CAD width, checks both sizes, applies them to the
' selection and writes the unit choice back under the same key. Closing and cancelling only hide
' the form, so one instance keeps its values between showings. Option Strict Off allows the
' late-bound eventSender.Checked calls below.
Option Compare Text
Option Strict Off
Option Explicit On
Namespace XlsTable
Partial Friend Class Frm_WidthAndHeight
	Inherits System.Windows.Forms.Form
	Private Sub Frm_WidthAndHeight_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Any failure while reading the registry ends the handler silently and leaves the options
        ' as the designer set them.
        On Error GoTo ErrHandle
		
		Dim lngResult As Integer
		Dim lngHKey As Integer, strbuffer As String
		Dim bufLen As Integer, lngDataType As Integer
		
		lngResult = 1
		
		' The setup key is opened for reading only.
		lngResult = RegOpenKeyEx(HKEY_CURRENT_USER, InstallRegPathSetupKey, 0, KEY_QUERY_VALUE, lngHKey)
		If lngResult = ERROR_SUCCESS Then
			'OK,key exist!get key value
			bufLen = 255
			' The buffer is 255 null characters; bufLen goes in as its capacity and comes back as
			' the length actually written.
			strbuffer = New String(Chr(0), bufLen)
			RegQueryValueEx(lngHKey, "SizeType", 0, lngDataType, strbuffer, bufLen)
			If bufLen > 0 Then
				'the key value is fetched ,then put it into the controls
				If StrComp(Microsoft.VisualBasic.Left(strbuffer, bufLen), "0") = 0 Then
					Opt_Excel.Checked = True
				Else
					Opt_CAD.Checked = True
				End If
			End If
			RegCloseKey(lngHKey)
		End If
		Exit Sub
ErrHandle: 
	End Sub
	
	Private Sub Txt_CADHeight_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_CADHeight.TextChanged
		On Error GoTo ErrHandle
        ' Val reads the leading number, so text that is not a number copies as 0.
        Txt_ExcelHeight.Text = CStr(Val(Txt_CADHeight.Text))
		Exit Sub
ErrHandle: 
	End Sub
	
	Private Sub Txt_CADHeight_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_CADHeight.Enter
		On Error GoTo ErrHandle
        ' Selecting the whole text on entry lets typing replace the old value; the other Enter
        ' handlers do the same for their boxes.
        Txt_CADHeight.SelectionStart = 0
        Txt_CADHeight.SelectionLength = Len(Txt_CADHeight.Text)
		Exit Sub
ErrHandle: 
	End Sub
	
    Private Sub Txt_CADWidth_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_CADWidth.Enter
        On Error GoTo ErrHandle
        Txt_CADWidth.SelectionStart = 0
        Txt_CADWidth.SelectionLength = Len(Txt_CADWidth.Text)
        Exit Sub
ErrHandle:
    End Sub
	
    Private Sub Txt_CADWidth_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_CADWidth.Leave
        On Error GoTo ErrHandle
        Dim dblCadWidth, dblExcelWidth As Double
        Dim iSteps As Integer
        dblCadWidth = Val(Txt_CADWidth.Text)
        ' Each 0.75 CAD units is one step, five steps are taken off, and each pair of remaining
        ' steps is 0.25 Excel units, with an odd step adding 0.12. Example: 30 gives 40 steps,
        ' then 35; Int(17.5) is 17, so 4.25, and 35 is odd, so 4.37. A width of 3.75 or less gives
        ' 0 or less, which OK rejects.
        iSteps = Int(dblCadWidth / 0.75)
        iSteps = iSteps - 5
        dblExcelWidth = Int(iSteps / 2) * 0.25
        If iSteps Mod 2 Then
            dblExcelWidth = dblExcelWidth + 0.12
        End If
        Txt_ExcelWidth.Text = CStr(dblExcelWidth)
        Exit Sub
ErrHandle:
    End Sub
	
    Private Sub Txt_ExcelHeight_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_ExcelHeight.Enter
        On Error GoTo ErrHandle
        Txt_ExcelHeight.SelectionStart = 0
        Txt_ExcelHeight.SelectionLength = Len(Txt_ExcelHeight.Text)
        Exit Sub
ErrHandle:
    End Sub

    Private Sub Txt_ExcelWidth_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_ExcelWidth.Enter
        On Error GoTo ErrHandle
        Txt_ExcelWidth.SelectionStart = 0
        Txt_ExcelWidth.SelectionLength = Len(Txt_ExcelWidth.Text)
        Exit Sub
ErrHandle:
    End Sub
	
    Private Sub Txt_ExcelWidth_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_ExcelWidth.Leave
        On Error GoTo ErrHandle
        Dim dblCadLength, dblExcelLength As Double
        Dim iSteps As Integer
        dblExcelLength = Val(Txt_ExcelWidth.Text)
        ' This inverts the CAD conversion above. Example: 4.37 becomes 437; Int(437/25) is 17,
        ' giving 34 steps. The remainder 12 is not zero, so 6 is added, giving 40 steps and 40 ×
        ' 0.75 = 30. A whole multiple such as 4.25 adds 5 instead, giving 39 steps and 29.25.
        dblExcelLength = dblExcelLength * 100
        iSteps = Int(dblExcelLength / 25) * 2
        If dblExcelLength Mod 25 Then
            iSteps = iSteps + 6
        Else
            iSteps = iSteps + 5
        End If
        dblCadLength = iSteps * 0.75
        Txt_CADWidth.Text = CStr(dblCadLength)
        Exit Sub
ErrHandle:
    End Sub

    Private Sub Txt_ExcelHeight_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        On Error GoTo ErrHandle
        ' Height is the same in both units. It is copied only when the value differs, so the copy
        ' that Txt_CADHeight makes back leaves the text being typed alone.
        If Val(Txt_CADHeight.Text) <> Val(Txt_ExcelHeight.Text) Then Txt_CADHeight.Text = CStr(Val(Txt_ExcelHeight.Text))
        Exit Sub
ErrHandle:
    End Sub

    Private Sub Opt_Excel_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' The sizes are typed in Excel's units; the CAD row follows.
        If eventSender.Checked Then
            Txt_ExcelWidth.Enabled = True
            Txt_ExcelHeight.Enabled = True
            Txt_CADWidth.Enabled = False
            Txt_CADHeight.Enabled = False
        End If
    End Sub

    Private Sub Opt_CAD_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' The sizes are typed in CAD units; the Excel row follows.
        If eventSender.Checked Then
            Txt_ExcelWidth.Enabled = False
            Txt_ExcelHeight.Enabled = False
            Txt_CADWidth.Enabled = True
            Txt_CADHeight.Enabled = True
        End If
    End Sub

    Private Sub Cmd_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        On Error GoTo ErrHandle
        Dim XlsRange As Microsoft.Office.Interop.Excel.Range
        Dim hKey As Integer
        Dim SecAttr As SECURITY_ATTRIBUTES
        Dim strSizeType As String

        ' A CAD width is converted when its box is left, which Enter skips.
        If Opt_CAD.Checked Then Txt_CADWidth_Leave(Txt_CADWidth, New System.EventArgs())
        ' Width is checked before height, so only the first bad size is reported.
        If Val(Txt_ExcelWidth.Text) <= 0 Then
            MsgBox(XlsTable_Addin_Error8, MsgBoxStyle.Information, XlsTable_MsgBox_Title)
            Exit Sub
        End If
        If Val(Txt_ExcelHeight.Text) <= 0 Then
            MsgBox(XlsTable_Addin_Error7, MsgBoxStyle.Information, XlsTable_MsgBox_Title)
            Exit Sub
        End If

        ' The selection takes the sizes in Excel's units.
        XlsRange = oXL.XlsApp.Selection
        XlsRange.ColumnWidth = Val(Txt_ExcelWidth.Text)
        XlsRange.RowHeight = Val(Txt_ExcelHeight.Text)
        XlsRange = Nothing

        ' "0" for sizes typed in Excel's units, "1" for CAD units, as Load reads it.
        strSizeType = IIf(Opt_Excel.Checked, "0", "1")
        ' The key is created if absent and opened with write access only. A registry failure is
        ' skipped silently, and the form still hides.
        If RegCreateKeyEx(HKEY_CURRENT_USER, InstallRegPathSetupKey, 0, vbNullString, REG_OPTION_NON_VOLATILE, KEY_SET_VALUE, SecAttr, hKey, 0) = ERROR_SUCCESS Then
            RegSetValueEx(hKey, SizeType, 0, REG_SZ, strSizeType, LenB(strSizeType))
            RegCloseKey(hKey)
        End If
        ' Hiding rather than closing keeps the typed sizes for the next time the form is shown.
        Me.Hide()
        Exit Sub
ErrHandle:
        ' Errors from the conversion, the Excel calls or the registry all end here, leaving the
        ' dialog visible.
        MsgBox(Err.Description, MsgBoxStyle.Critical, XlsTable_MsgBox_Title)
    End Sub

    Private Sub Cmd_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' Nothing is applied to the selection or saved to the registry.
        Me.Hide()
    End Sub

    Private Sub Frm_WidthAndHeight_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Cancelling a close by the user keeps this instance and its values so it can be shown again.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
End Namespace
