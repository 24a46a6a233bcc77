' Lets the user change the font size of the current Excel selection and keeps two font options in
' the registry. On load it reads the saved options from the current user's InstallRegPathSetupKey,
' ticks the matching radio buttons, and fills the size combo from the selection's font size. A
' second box shows that size times 0.69, and each box rewrites the other when it loses focus. OK
' checks the combo's size, applies it to the selection, and writes the options back before hiding
' the dialog.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Namespace XlsTable
Friend Class Frm_Font
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Size input mode: 0 means the Excel size combo is editable, and 1 means the scaled text box
	''' is editable. It defaults to 0 and is stored as "FontSizeOpt".
	''' </summary>
	Private FontSizeOpt As Short
	''' <summary>
	''' Font choice: Opt_AcadFont sets 0 and Opt_ExcelFont sets 1, with 1 as the default. It is only
	''' saved as "FontOpt" here and is never applied to the range.
	''' </summary>
	Private FontOpt As Short
	
	''' <summary>
	''' Val gives 0 for non-numeric text, so a typed 10 shows 6.9 and junk shows 0. Errors are
	''' ignored.
	''' </summary>
	Private Sub Cmb_ExcelFontSize_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmb_ExcelFontSize.Leave
		
		On Error GoTo Cmb_ExcelFontSize_Err
		
100:    Txt_AcadFontSize.Text = Val(Cmb_ExcelFontSize.Text) * 0.69
		
		Exit Sub
		
Cmb_ExcelFontSize_Err: 
		
	End Sub
	
	Private Sub Cmd_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmd_Cancel.Click
		
		Me.Hide()
		
	End Sub
	
	''' <summary>
	''' Only the combo's text is used as the size, whatever box the user typed in. This works
	''' because Txt_AcadFontSize_Leave copies the scaled value back into the combo first.
	''' </summary>
	Private Sub Cmd_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmd_OK.Click
		Dim XlsRange As Microsoft.Office.Interop.Excel.Range
		Dim x_lRes As Integer
		Dim x_stHandle As Integer
		Dim x_strSubKey As String
		Dim x_StringValue As String
		Dim SecAttr As SECURITY_ATTRIBUTES
		
		On Error GoTo Cmd_OK_Err
		
		Dim StrData As String
		Dim Str As String = ""
		
100:    If Val(Cmb_ExcelFontSize.Text) < 1 Or Val(Cmb_ExcelFontSize.Text) > 409 Then
101:        MsgBox("The font size is too small.", MsgBoxStyle.Information, "AutoXlsTable")
102:        Exit Sub
		End If
		
103:    XlsRange = oXL.XlsApp.selection
104:    XlsRange.Font.Size = Val(Cmb_ExcelFontSize.Text)
105:    XlsRange = Nothing
		
106:    x_lRes = 1
107:    x_strSubKey = InstallRegPathSetupKey
108:    x_lRes = RegCreateKeyEx(HKEY_CURRENT_USER, x_strSubKey, 0, vbNullString, REG_OPTION_NON_VOLATILE, KEY_SET_VALUE, SecAttr, x_stHandle, 0)
109:    If x_lRes = ERROR_SUCCESS Then
110:        x_StringValue = Str
111:        x_lRes = RegSetValueEx(x_stHandle, "SizeType", 0, REG_SZ, x_StringValue, LenB(x_StringValue))
112:        StrData = Trim(FontSizeOpt)
113:        x_lRes = RegSetValueEx(x_stHandle, "FontSizeOpt", 0, REG_SZ, StrData, LenB(StrData))
114:        StrData = Trim(FontOpt)
115:        x_lRes = RegSetValueEx(x_stHandle, "FontOpt", 0, REG_SZ, StrData, LenB(StrData))
116:        x_lRes = RegCloseKey(x_stHandle)
	End If
117:    Me.Hide()
		Exit Sub
		
' Any failure shows its message and then hides the dialog. The Excel size may already be set when a
' registry write fails.
Cmd_OK_Err: 
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "AutoXlsTable")
118:    Me.Hide()
		Exit Sub
		
	End Sub
	
	''' <summary>
	''' If the key can't be opened or a value is not a numeric REG_SZ, the defaults set at its start
	''' are kept. Any error, such as having no selection, exits silently and leaves the controls
	''' partly filled.
	''' </summary>
	Private Sub Frm_Font_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim XlsRange As Microsoft.Office.Interop.Excel.Range
		Dim x_lRes As Integer
		Dim x_stHandle As Integer
		Dim x_strSubKey As String
		Dim nValueLen As Integer
		Dim sValue As String
		Dim lValueType As Integer
		
		On Error GoTo Frm_Font_Err
		
100:    x_lRes = 1
101:    FontSizeOpt = 0
102:    FontOpt = 1
103:    x_strSubKey = InstallRegPathSetupKey
104:    x_lRes = RegOpenKeyEx(HKEY_CURRENT_USER, x_strSubKey, 0, KEY_QUERY_VALUE, x_stHandle)
105:    If x_lRes = ERROR_SUCCESS Then
106:        nValueLen = 255
107:        sValue = New String(vbNullChar, nValueLen)
108:        x_lRes = RegQueryValueEx(x_stHandle, "FontSizeOpt", 0, lValueType, sValue, nValueLen)
109:        If lValueType = REG_SZ And IsNumeric(Trim(sValue)) Then FontSizeOpt = Trim(sValue)
110:        nValueLen = 255
111:        sValue = New String(vbNullChar, nValueLen)
112:        x_lRes = RegQueryValueEx(x_stHandle, "FontOpt", 0, lValueType, sValue, nValueLen)
113:        If lValueType = REG_SZ And IsNumeric(Trim(sValue)) Then FontOpt = Trim(sValue)
114:        x_lRes = RegCloseKey(x_stHandle)
	End If
		
115:    Select Case FontSizeOpt
			' Setting Checked fires the matching CheckedChanged handler, which sets which size box
			' is enabled. A stored value other than 0 or 1 leaves both buttons unchecked.
			Case 0
116:            Opt_ExcelFontSize.Checked = True
			Case 1
117:            Opt_AcadFontSize.Checked = True
		End Select
		
118:    Select Case FontOpt
			Case 0
119:            Opt_AcadFont.Checked = True
			Case 1
120:            Opt_ExcelFont.Checked = True
		End Select
		
121:    XlsRange = oXL.XlsApp.selection
122:    Cmb_ExcelFontSize.Text = XlsRange.Font.Size
123:    XlsRange = Nothing
        ' For example, an Excel size of 11 gives 7.59 here.
        Txt_AcadFontSize.Text = Val(Cmb_ExcelFontSize.Text) * 0.69
		
		Exit Sub
		
Frm_Font_Err: 
		
	End Sub
	
	Private Sub Opt_AcadFont_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_AcadFont.CheckedChanged
		If eventSender.Checked Then
			
100:        FontOpt = 0
			
		End If
	End Sub
	
	''' <summary>
	''' Makes only the scaled box editable and greys the combo.
	''' </summary>
	Private Sub Opt_AcadFontSize_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_AcadFontSize.CheckedChanged
		If eventSender.Checked Then
			
100:        FontSizeOpt = 1
101:        Cmb_ExcelFontSize.Enabled = False
102:        Cmb_ExcelFontSize.BackColor = System.Drawing.SystemColors.Control
103:        Txt_AcadFontSize.Enabled = True
104:        Txt_AcadFontSize.BackColor = System.Drawing.SystemColors.Window
			
		End If
	End Sub
	
	Private Sub Opt_ExcelFont_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_ExcelFont.CheckedChanged
		If eventSender.Checked Then
			
100:        FontOpt = 1
			
		End If
	End Sub
	
	''' <summary>
	''' Makes only the combo editable and greys the scaled box.
	''' </summary>
	Private Sub Opt_ExcelFontSize_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_ExcelFontSize.CheckedChanged
		If eventSender.Checked Then
			
100:        FontSizeOpt = 0
101:        Cmb_ExcelFontSize.Enabled = True
102:        Cmb_ExcelFontSize.BackColor = System.Drawing.SystemColors.Window
103:        Txt_AcadFontSize.Enabled = False
104:        Txt_AcadFontSize.BackColor = System.Drawing.SystemColors.Control
			
		End If
	End Sub
	
	''' <summary>
	''' This reverses the 0.69 scale and rounds to one decimal, so 6.9 becomes "10.0" and 5 becomes
	''' "7.2". The rounded combo value is what OK will apply.
	''' </summary>
	Private Sub Txt_AcadFontSize_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Txt_AcadFontSize.Leave
		
		On Error GoTo Txt_AcadFontSize_Err
		
100:    Cmb_ExcelFontSize.Text = VB6.Format(Val(Txt_AcadFontSize.Text) / 0.69, "0.0")
		
		Exit Sub
		
Txt_AcadFontSize_Err: 
		
	End Sub
End Class
End Namespace
