' Lets the user edit the table-import settings and keeps them as string values under a setup key
' in HKEY_CURRENT_USER. On Load each stored value is read back into a control: digits become check
' states and radio choices, and SetColor turns colour indexes 1 to 7 into names. On OK, GetColor
' checks any colour index typed by index and turns a name back into digits, and only then is every
' control written back; several check boxes are also copied into bHas… variables declared outside
' this class. The radio handlers keep the two colour-mode fields in step with the enabled state of
' the index boxes, and Default resets the controls without touching the registry. OK, Cancel and
' the close box all hide the form, so one instance keeps its control values between showings.
Option Strict Off
Option Explicit On
Namespace XlsTable15
''' <summary>
''' Instances are hidden rather than closed, so any caller that shows the form again sees the last
''' values the user left in it.
''' </summary>
Friend Class Frm_Setup_All
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Colour modes: 0 by layer, 1 by Excel, 2 by typed index, and 3 set only by the two _Click
    ''' subs. The CheckedChanged handlers set these, Load restores them, and Cmd_OK saves them and
    ''' decides from them whether to validate an index.
    ''' </summary>
    Dim TextColorOpt, LineColorOpt As Short

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Cmd_Cancel_Click has no Handles clause, so it is wired here, after InitializeComponent
        ' has created the button.
        AddHandler Cmd_Cancel.Click, AddressOf Cmd_Cancel_Click
    End Sub

    '**************************************************************************************************
    '   Function    :   SetColor()
    '   Purpose     :   Set Text Color Option by Color Index
    '**************************************************************************************************
    Function SetColor(ByRef ColorTxt As String, ByRef lpData As String)
        ' Turns a stored index into a colour name for display. For example, "3" gives "green". The
        ' result is also returned, so callers can assign it straight to a text box.
        On Error GoTo Err_Handle
        ' A non-numeric value or one outside the Short range raises an error, which jumps to
        ' Err_Handle and yields "".
        Select Case CShort(Trim(lpData))
            Case 1
                ColorTxt = "red"
            Case 2
                ColorTxt = "yellow"
            Case 3
                ColorTxt = "green"
            Case 4
                ColorTxt = "cyan"
            Case 5
                ColorTxt = "blue"
            Case 6
                ColorTxt = "magenta"
            Case 7
                ColorTxt = "white"
        End Select
        ' A number outside 1 to 7, for example 42, matches no Case, so the caller's current text
        ' comes back unchanged rather than the number.
        SetColor = ColorTxt
        Exit Function
Err_Handle:
        SetColor = ""
    End Function
    '**************************************************************************************************
    '   Function    :   GetColor()
    '   Purpose     :   Get Text Color Option by Color Index
    '**************************************************************************************************
    Function GetColor(ByRef ColorTxt As String, ByRef IsText As Boolean)
        ' Validates a colour typed by the user and returns it as digits. A valid entry gives its
        ' index, an out-of-range one gives the "256" marker, and an empty or unknown name exits
        ' with no value set, which is Nothing for this untyped function. Each failure also shows
        ' the error message.
        Dim Msg As String

        Msg = ""
        ' IsText only chooses which message wording is shown; the checks are the same for text and
        ' line colours.
        If IsText = False Then Msg = "The color index of line is invalid."
        If IsText = True Then Msg = "The color index of text is invalid."

        ' An empty entry exits before any conversion. The Nothing result compares equal to "" in
        ' Cmd_OK, which then stops.
        If ColorTxt = "" Then
            MsgBox(Msg, MsgBoxStyle.Critical, "AutoXlsTable")
            Exit Function
        End If
        If IsNumeric(ColorTxt) = False Then
            ' Format with "<" lowercases the trimmed text, so " Green " matches "green" and
            ' becomes "3". Any other word is rejected here.
            Select Case Microsoft.VisualBasic.Compatibility.VB6.Format(Trim(ColorTxt), "<")
                Case Is = "red"
                    ColorTxt = "1"
                Case Is = "yellow"
                    ColorTxt = "2"
                Case Is = "green"
                    ColorTxt = "3"
                Case Is = "cyan"
                    ColorTxt = "4"
                Case Is = "blue"
                    ColorTxt = "5"
                Case Is = "magenta"
                    ColorTxt = "6"
                Case Is = "white"
                    ColorTxt = "7"
                Case Else
                    MsgBox(Msg, MsgBoxStyle.Critical, "AutoXlsTable")
                    Exit Function
            End Select
        End If
        ' Accepts 1 to 255. "0" or "300" return "256", which Cmd_OK treats as a rejection. A
        ' number beyond the Short range makes CShort raise an error, and with no handler here it
        ' reaches the caller's Err_Handle.
        If CShort(ColorTxt) <= 0 Or CShort(ColorTxt) >= 256 Then
            GetColor = "256"
            MsgBox(Msg, MsgBoxStyle.Critical, "AutoXlsTable")
            Exit Function
        Else
            ' A numeric entry is returned exactly as typed, for example "42" stays "42", while a
            ' recognised name is returned in its digit form.
            GetColor = ColorTxt
        End If
    End Function

    Private Sub Chk_AutoFitCell_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Chk_AutoFitCell.CheckStateChanged
        ' With auto-fit on, the two font-scale boxes are greyed and locked; their text is kept and
        ' still saved by Cmd_OK.
        If Chk_AutoFitCell.CheckState = CheckState.Checked Then
            Txt_Font_CAD.Enabled = False
            Txt_Font_Excel.Enabled = False
            Txt_Font_CAD.BackColor = System.Drawing.SystemColors.Control
            Txt_Font_Excel.BackColor = System.Drawing.SystemColors.Control
        Else
            Txt_Font_CAD.Enabled = True
            Txt_Font_Excel.Enabled = True
            Txt_Font_CAD.BackColor = System.Drawing.SystemColors.Window
            Txt_Font_Excel.BackColor = System.Drawing.SystemColors.Window
        End If
    End Sub
    Private Sub Cmd_LineClr_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmd_LineClr.Click
        On Error GoTo Err_Handle
        ' The current line index is handed to the picker through its text box and read back after
        ' the modal dialog closes. Unlike the text-colour button, no range check is made first.
        Dim FrmColor As New Frm_Color()
        FrmColor.Txt_ColorIndex.Text = Txt_LineClrIndex.Text
        FrmColor.ShowDialog()
        Txt_LineClrIndex.Text = FrmColor.Txt_ColorIndex.Text
        FrmColor.Close()
        FrmColor.Dispose()
' The normal path falls through this label too. Any error in the picker simply ends the handler
' with no message.
Err_Handle:
    End Sub
    Private Sub Cmd_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmd_Ok.Click
        ' Validates the colour indexes first and then writes every setting under the setup key. A
        ' rejected colour returns before any registry call, so nothing is saved and the form stays
        ' open for correction. After a save, or after a save error, the form is hidden.
        Dim RetCode, hKey As Integer
        Dim sKey As String
        Dim SecAttr As CommonModule.SECURITY_ATTRIBUTES
        Dim lpData As String
        Dim FontSize As Double
        Dim UsePline, UseMtext As Short
        Dim UseExcelFont, TableStyle As Short
        Dim TextClrIndex, LineClrIndex As String
        Dim ReverseExcel, TextReverse As Short

        On Error GoTo Err_Handle
        ' A colour that is not in index mode is saved as a single space instead of an index.
        TextClrIndex = " "
        LineClrIndex = " "
        ' Starts as a value other than ERROR_SUCCESS, so an error raised before the key is opened
        ' does not make Err_Handle close an unopened handle.
        RetCode = 1
        ' Each pair of radios maps to 1 or 0. If neither is checked, the Short keeps its default
        ' of 0.
        If Option_Border_Pline.Checked = True Then UsePline = 1
        If Option_Border_Line.Checked = True Then UsePline = 0
        If Option_Text_MText.Checked = True Then UseMtext = 1
        If Option_Text_Text.Checked = True Then UseMtext = 0
        ' UseExcelFont holds the font choice (1 = Excel fonts, 0 = CAD fonts) and is saved under
        ' that name.
        If Opt_ExcelFont.Checked = True Then UseExcelFont = 1
        If Opt_AcadFont.Checked = True Then UseExcelFont = 0
        ' TableStyle holds the table style (2 = anonymous block, 3 = CAD table) and is saved as
        ' AutoCADTable.
        If Opt_Anon.Checked = True Then TableStyle = 2
        If Opt_ACAD.Checked = True Then TableStyle = 3

        ' The parentheses pass a copy, so the name-to-digit rewrite inside GetColor does not alter
        ' the text box. Typing "Blue" saves "5" while the box still shows "Blue".
        If TextColorOpt = 2 Then TextClrIndex = GetColor((Txt_TxtClrIndex.Text), True)
        ' Both failure results stop the save here: "256" for an out-of-range number, and a Nothing
        ' or "" result for an empty or unknown entry.
        If TextClrIndex = "" Or TextClrIndex = "256" Then Exit Sub

        If LineColorOpt = 2 Then LineClrIndex = GetColor((Txt_LineClrIndex.Text), False)
        If LineClrIndex = "" Or LineClrIndex = "256" Then Exit Sub

        ' Blank boxes are stored as a single space rather than an empty string. This runs after
        ' validation, so it does not affect GetColor.
        If Trim(Txt_LayerLine.Text) = "" Then Txt_LayerLine.Text = " "
        If Trim(Txt_LayerText.Text) = "" Then Txt_LayerText.Text = " "
        If Trim(Txt_TxtClrIndex.Text) = "" Then Txt_TxtClrIndex.Text = " "
        If Trim(Txt_LineClrIndex.Text) = "" Then Txt_LineClrIndex.Text = " "

        ' ReverseExcel is 0 or 1, and TextReverse is 0, 1 or 2. Load maps any ReverseText value
        ' other than 0 or 1 to the character option.
        If Opt_ExcelReverse_Nor.Checked = True Then ReverseExcel = 0
        If Opt_ExcelReverse_Rev.Checked = True Then ReverseExcel = 1

        If Opt_TextReverse_Nor.Checked = True Then TextReverse = 0
        If Opt_TextReverse_Word.Checked = True Then TextReverse = 1
        If Opt_TextReverse_Char.Checked = True Then TextReverse = 2

        sKey = InstallRegPathSetupKey
        ' The setup key is created if it does not exist.
        RetCode = RegCreateKeyEx(HKEY_CURRENT_USER, sKey, 0, vbNullString, REG_OPTION_NON_VOLATILE, KEY_SET_VALUE, SecAttr, hKey, 0)

        ' If the key cannot be created or opened, nothing is written and no message is shown; the
        ' form is still hidden below.
        If RetCode <> ERROR_SUCCESS Then
        Else
            ' Every setting, numbers included, is written as REG_SZ text, which is why Load
            ' accepts only REG_SZ values and converts them with CShort.
            RegSetValueEx(hKey, "LayerLine", 0, REG_SZ, Txt_LayerLine.Text, LenB(Txt_LayerLine.Text))
            RegSetValueEx(hKey, "LayerText", 0, REG_SZ, Txt_LayerText.Text, LenB(Txt_LayerText.Text))
            RegSetValueEx(hKey, "TextClrIndex", 0, REG_SZ, TextClrIndex, LenB(TextClrIndex))
            RegSetValueEx(hKey, "LineClrIndex", 0, REG_SZ, LineClrIndex, LenB(LineClrIndex))
            lpData = Trim(CStr(TextColorOpt))
            RegSetValueEx(hKey, "TextClrOpt", 0, REG_SZ, lpData, LenB(lpData))
            lpData = Trim(CStr(LineColorOpt))
            RegSetValueEx(hKey, "LineClrOpt", 0, REG_SZ, lpData, LenB(lpData))
            lpData = Trim(CStr(UseExcelFont))
            RegSetValueEx(hKey, "UseExcelFont", 0, REG_SZ, lpData, LenB(lpData))
            lpData = Trim(CStr(TableStyle))
            RegSetValueEx(hKey, "AutoCADTable", 0, REG_SZ, lpData, LenB(lpData))
            lpData = Trim(CStr(UsePline))
            RegSetValueEx(hKey, "UsePline", 0, REG_SZ, lpData, LenB(lpData))
            lpData = Trim(CStr(UseMtext))
            RegSetValueEx(hKey, "UseMText", 0, REG_SZ, lpData, LenB(lpData))
            lpData = Trim(CStr(Chk_Text.CheckState))
            ' CheckState is 0, 1 or 2, so CBool gives False only for an unchecked box; an
            ' indeterminate box counts as True.
            bHasText = CBool(lpData)
            RegSetValueEx(hKey, "HasCellText", 0, REG_SZ, lpData, LenB(lpData))
            lpData = Trim(CStr(Chk_Border.CheckState))
            bHasBorder = CBool(lpData)
            RegSetValueEx(hKey, "HasCellBorders", 0, REG_SZ, lpData, LenB(lpData))
            lpData = Trim(CStr(Chk_Shading.CheckState))
            bHasShading = CBool(lpData)
            RegSetValueEx(hKey, "HasShading", 0, REG_SZ, lpData, LenB(lpData))
            lpData = Trim(CStr(Chk_Pattern.CheckState))
            bHasPattern = CBool(lpData)
            RegSetValueEx(hKey, "HasPattern", 0, REG_SZ, lpData, LenB(lpData))
            lpData = Trim(CStr(Chk_Picture.CheckState))
            bHasPicture = CBool(lpData)
            RegSetValueEx(hKey, "HasPicture", 0, REG_SZ, lpData, LenB(lpData))
            lpData = Trim(CStr(Chk_Chart.CheckState))
            bHasChart = CBool(lpData)
            RegSetValueEx(hKey, "HasChart", 0, REG_SZ, lpData, LenB(lpData))
            lpData = Trim(CStr(Chk_AutoShape.CheckState))
            bHasAutoShape = CBool(lpData)
            RegSetValueEx(hKey, "HasAutoShape", 0, REG_SZ, lpData, LenB(lpData))
            ' The selected tab is saved too, so the form reopens on the same page.
            lpData = Trim(CStr(Tab_Func_Sel.SelectedIndex))
            RegSetValueEx(hKey, "TabSel", 0, REG_SZ, lpData, LenB(lpData))
            RegSetValueEx(hKey, "BScaleCAD", 0, REG_SZ, Txt_Scale_CAD.Text, LenB(Txt_Scale_CAD.Text))
            RegSetValueEx(hKey, "BScaleXls", 0, REG_SZ, Txt_Scale_Excel.Text, LenB(Txt_Scale_Excel.Text))

            RegSetValueEx(hKey, "FScaleCAD", 0, REG_SZ, Txt_Font_CAD.Text, LenB(Txt_Font_CAD.Text))
            RegSetValueEx(hKey, "FScaleXls", 0, REG_SZ, Txt_Font_Excel.Text, LenB(Txt_Font_Excel.Text))
            lpData = Trim(CStr(Chk_AutoFitCell.CheckState))
            RegSetValueEx(hKey, "AutoFitCell", 0, REG_SZ, lpData, LenB(lpData))

            lpData = Trim(CStr(Chk_DisplayFontMap.CheckState))
            RegSetValueEx(hKey, "DisplayFontMap", 0, REG_SZ, lpData, LenB(lpData))

            lpData = Trim(CStr(ReverseExcel))
            RegSetValueEx(hKey, "ReverseExcel", 0, REG_SZ, lpData, Len(lpData))

            lpData = Trim(CStr(TextReverse))
            RegSetValueEx(hKey, "ReverseText", 0, REG_SZ, lpData, Len(lpData))

            ' The handle is closed only on this path; Err_Handle closes it when an error occurs
            ' after a successful create.
            RegCloseKey(hKey)
        End If
        ' The form is hidden, not closed, so the same instance and its control values remain for
        ' the next showing.
        Me.Hide()
        Exit Sub
Err_Handle:
        MsgBox("Saving setting fails.", MsgBoxStyle.Critical, "AutoXlsTable")
        ' ERROR_SUCCESS means RegCreateKeyEx succeeded and hKey is open.
        If RetCode = ERROR_SUCCESS Then RegCloseKey(hKey)
        Me.Hide()
        Exit Sub
    End Sub
    ''' <summary>
    ''' The picker opens only for a numeric index from 1 to 256. Anything else clears the box, shows
    ''' the message and leaves the picker closed.
    ''' </summary>
    Private Sub Cmd_TxtClr_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmd_TxtClr.Click
        On Error GoTo Err_Handle
        Dim FrmColor As New Frm_Color()
        If (IsNumeric(Txt_TxtClrIndex.Text)) = False Then
            Txt_TxtClrIndex.Text = ""
            MsgBox("The color index of text is invalid.", MsgBoxStyle.Critical, "AutoXlsTable")
            Exit Sub
        Else
            If CShort(Txt_TxtClrIndex.Text) <= 0 Or CShort(Txt_TxtClrIndex.Text) > 256 Then
                Txt_TxtClrIndex.Text = ""
                MsgBox("The color index of text is invalid.", MsgBoxStyle.Critical, "AutoXlsTable")
                Exit Sub
            End If
        End If
        ' The picker receives and returns the index through its own text box, as in
        ' Cmd_LineClr_Click.
        FrmColor.Txt_ColorIndex.Text = Txt_TxtClrIndex.Text
        FrmColor.ShowDialog()
        Txt_TxtClrIndex.Text = FrmColor.Txt_ColorIndex.Text
        FrmColor.Close()
        FrmColor.Dispose()

Err_Handle:
    End Sub
    Private Sub Opt_AcadFont_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_AcadFont.CheckedChanged
        ' eventSender is untyped, so .Checked is late-bound; that compiles because Option Strict
        ' is Off. Both radios raise this event when the choice moves, and only the one becoming
        ' checked acts.
        If eventSender.Checked Then
            Chk_DisplayFontMap.Enabled = True
        End If
    End Sub
    Private Sub Opt_ExcelFont_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_ExcelFont.CheckedChanged
        If eventSender.Checked Then
            Chk_DisplayFontMap.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Of the CheckedChanged colour handlers, only the by-index option makes the index box and
    ''' picker usable. Each handler records its mode in LineColorOpt or TextColorOpt, which Cmd_OK
    ''' reads.
    ''' </summary>
    Private Sub Opt_LineClrByLayer_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_LineClrByLayer.CheckedChanged
        If eventSender.Checked Then
            Txt_LineClrIndex.Enabled = False
            ' The system button-face colour; the window background, used below. Together they
            ' show a field as greyed or editable.
            Txt_LineClrIndex.BackColor = System.Drawing.SystemColors.Control
            Cmd_LineClr.Enabled = False
            LineColorOpt = 0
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
    Private Sub Opt_LineClrByAcad_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_LineClrByAcad.CheckedChanged
        If eventSender.Checked Then
            Txt_LineClrIndex.Enabled = True
            Txt_LineClrIndex.BackColor = System.Drawing.SystemColors.Window
            Cmd_LineClr.Enabled = True
            LineColorOpt = 2
        End If
    End Sub
    ''' <summary>
    ''' Sets mode 3 and leaves the index box enabled but painted in the greyed colour, with the
    ''' picker button disabled. Load's Select Case has no radio for mode 3.
    ''' </summary>
    Private Sub Opt_LineClrByLineWeight_Click()
        Txt_LineClrIndex.Enabled = True
        Txt_LineClrIndex.BackColor = System.Drawing.SystemColors.Control
        Cmd_LineClr.Enabled = False
        LineColorOpt = 3
    End Sub
    Private Sub Opt_TxtClrByLayer_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_TxtClrByLayer.CheckedChanged
        If eventSender.Checked Then
            Txt_TxtClrIndex.Enabled = False
            Txt_TxtClrIndex.BackColor = System.Drawing.SystemColors.Control
            Cmd_TxtClr.Enabled = False
            TextColorOpt = 0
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
    Private Sub Opt_TxtClrByAcad_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_TxtClrByAcad.CheckedChanged
        If eventSender.Checked Then
            Txt_TxtClrIndex.Enabled = True
            Txt_TxtClrIndex.BackColor = System.Drawing.SystemColors.Window
            Cmd_TxtClr.Enabled = True
            TextColorOpt = 2
        End If
    End Sub

    ''' <summary>
    ''' Sets mode 3 with the text index box and picker both disabled. Load's Select Case has no
    ''' radio for this mode either.
    ''' </summary>
    Private Sub Opt_TxtClrByFontStyle_Click()
        Txt_TxtClrIndex.Enabled = False
        Txt_TxtClrIndex.BackColor = System.Drawing.SystemColors.Control
        Cmd_TxtClr.Enabled = False
        TextColorOpt = 3
    End Sub
    Private Sub Frm_Setup_All_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        'AutoCad属性初始化
        On Error GoTo Err_Handle
        ' Reads each setting from the setup key and applies only values that exist as REG_SZ and,
        ' for the numeric ones, pass IsNumeric. Anything else leaves the control at its designer
        ' default.
        Dim RetCode, hKey As Integer
        Dim sKey As String
        Dim lpData As String
        Dim lpcbData, lpType As Integer
        RetCode = 1
        ' Reset first, so a missing key or missing colour values leave both colour groups on
        ' by-layer below.
        TextColorOpt = 0
        LineColorOpt = 0

        sKey = InstallRegPathSetupKey
        ' If the key is absent, every control keeps its designer default.
        RetCode = RegOpenKeyEx(HKEY_CURRENT_USER, sKey, 0, KEY_QUERY_VALUE, hKey)
        If RetCode = ERROR_SUCCESS Then
            ' Each query replaces lpcbData with the size actually returned, so the 255-character
            ' buffer and its size are renewed before every read.
            lpcbData = 255

            lpData = New String(Chr(0), lpcbData)
            RegQueryValueEx(hKey, "TabSel", 0, lpType, lpData, lpcbData)
            ' The saved tab index is applied without a range check; an error here jumps to
            ' Err_Handle.
            If lpType = REG_SZ Then Tab_Func_Sel.SelectedIndex = CShort(Trim(lpData))

            lpcbData = 255

            lpData = New String(Chr(0), lpcbData)
            RegQueryValueEx(hKey, "BScaleCAD", 0, lpType, lpData, lpcbData)
            If lpType = REG_SZ Then Txt_Scale_CAD.Text = Trim(lpData)

            lpcbData = 255

            lpData = New String(Chr(0), lpcbData)
            RegQueryValueEx(hKey, "BScaleXls", 0, lpType, lpData, lpcbData)
            If lpType = REG_SZ Then Txt_Scale_Excel.Text = Trim(lpData)

            lpcbData = 255

            lpData = New String(Chr(0), lpcbData)
            RegQueryValueEx(hKey, "FScaleCAD", 0, lpType, lpData, lpcbData)
            If lpType = REG_SZ Then Txt_Font_CAD.Text = Trim(lpData)

            lpcbData = 255

            lpData = New String(Chr(0), lpcbData)
            RegQueryValueEx(hKey, "FScaleXls", 0, lpType, lpData, lpcbData)
            If lpType = REG_SZ Then Txt_Font_Excel.Text = Trim(lpData)

            lpcbData = 255

            lpData = New String(Chr(0), lpcbData)
            RegQueryValueEx(hKey, "LayerLine", 0, lpType, lpData, lpcbData)
            If lpType = REG_SZ Then Txt_LayerLine.Text = Trim(lpData)

            lpcbData = 255

            lpData = New String(Chr(0), lpcbData)
            RegQueryValueEx(hKey, "LayerText", 0, lpType, lpData, lpcbData)
            If lpType = REG_SZ Then Txt_LayerText.Text = Trim(lpData)

            lpcbData = 255
            lpData = New String(Chr(0), lpcbData)
            RegQueryValueEx(hKey, "TextClrIndex", 0, lpType, lpData, lpcbData)
            ' The copy in parentheses is SetColor's fallback. A stored "5" shows "blue", and an
            ' index outside 1 to 7 keeps the box's current text.
            If lpType = REG_SZ Then Txt_TxtClrIndex.Text = SetColor((Txt_TxtClrIndex.Text), lpData)

            lpcbData = 255

            lpData = New String(Chr(0), lpcbData)
            RegQueryValueEx(hKey, "LineClrIndex", 0, lpType, lpData, lpcbData)
            If lpType = REG_SZ Then Txt_LineClrIndex.Text = SetColor((Txt_LineClrIndex.Text), lpData)

            lpcbData = 255

            lpData = New String(Chr(0), lpcbData)
            RegQueryValueEx(hKey, "TextClrOpt", 0, lpType, lpData, lpcbData)
            ' Only the mode numbers are restored at this point. The matching radios are checked
            ' after the key is closed, and their handlers reapply the same modes.
            If lpType = REG_SZ And IsNumeric(Trim(lpData)) Then
                TextColorOpt = CShort(Trim(lpData))
            End If

            lpcbData = 255

            lpData = New String(Chr(0), lpcbData)
            RegQueryValueEx(hKey, "LineClrOpt", 0, lpType, lpData, lpcbData)
            If lpType = REG_SZ And IsNumeric(Trim(lpData)) Then
                LineColorOpt = CShort(Trim(lpData))
            End If

            lpcbData = 255

            lpData = New String(Chr(0), lpcbData)
            RegQueryValueEx(hKey, "AutoFitCell", 0, lpType, lpData, lpcbData)
            If lpType = REG_SZ And IsNumeric(Trim(lpData)) Then
                ' Setting CheckState raises CheckStateChanged when the value changes, so the
                ' font-scale boxes are locked or unlocked as well.
                Chk_AutoFitCell.CheckState = CShort(Trim(lpData))
            End If

            lpcbData = 255

            lpData = New String(Chr(0), lpcbData)
            RegQueryValueEx(hKey, "UsePline", 0, lpType, lpData, lpcbData)
            If lpType = REG_SZ And IsNumeric(Trim(lpData)) Then
                If CShort(Trim(lpData)) = 1 Then
                    Option_Border_Pline.Checked = True
                    Option_Border_Line.Checked = False
                Else
                    Option_Border_Pline.Checked = False
                    Option_Border_Line.Checked = True
                End If
            End If

            lpcbData = 255

            lpData = New String(Chr(0), lpcbData)
            RegQueryValueEx(hKey, "UseMText", 0, lpType, lpData, lpcbData)
            If lpType = REG_SZ And IsNumeric(Trim(lpData)) Then
                If CShort(Trim(lpData)) = 1 Then
                    Option_Text_MText.Checked = True
                    Option_Text_Text.Checked = False
                Else
                    Option_Text_MText.Checked = False
                    Option_Text_Text.Checked = True
                End If
            End If

            lpcbData = 255
            lpData = New String(Chr(0), lpcbData)
            RegQueryValueEx(hKey, "UseExcelFont", 0, lpType, lpData, lpcbData)
            If lpType = REG_SZ And IsNumeric(Trim(lpData)) Then
                If CShort(Trim(lpData)) = 1 Then
                    Opt_ExcelFont.Checked = True
                    Opt_AcadFont.Checked = False
                    ' CheckedChanged does not fire when a radio is already checked, so the handler
                    ' is called directly to set the font-map box either way.
                    Opt_ExcelFont_CheckedChanged(Opt_ExcelFont, New System.EventArgs())
                Else
                    Opt_ExcelFont.Checked = False
                    Opt_AcadFont.Checked = True
                    Opt_AcadFont_CheckedChanged(Opt_AcadFont, New System.EventArgs())
                End If
            End If

            lpcbData = 255
            lpData = New String(Chr(0), lpcbData)
            RegQueryValueEx(hKey, "ReverseExcel", 0, lpType, lpData, lpcbData)
            If lpType = REG_SZ And IsNumeric(Trim(lpData)) Then
                If CShort(Trim(lpData)) = 1 Then
                    Opt_ExcelReverse_Nor.Checked = False
                    Opt_ExcelReverse_Rev.Checked = True
                Else
                    Opt_ExcelReverse_Nor.Checked = True
                    Opt_ExcelReverse_Rev.Checked = False
                End If
            End If

            lpcbData = 255
            lpData = New String(Chr(0), lpcbData)
            RegQueryValueEx(hKey, "ReverseText", 0, lpType, lpData, lpcbData)
            If lpType = REG_SZ And IsNumeric(Trim(lpData)) Then
                ' 0 selects normal, 1 selects word and any other number selects character order.
                If CShort(Trim(lpData)) = 0 Then
                    Opt_TextReverse_Nor.Checked = True
                    Opt_TextReverse_Word.Checked = False
                    Opt_TextReverse_Char.Checked = False
                Else
                    If CShort(Trim(lpData)) = 1 Then
                        Opt_TextReverse_Nor.Checked = False
                        Opt_TextReverse_Word.Checked = True
                        Opt_TextReverse_Char.Checked = False
                    Else
                        Opt_TextReverse_Nor.Checked = False
                        Opt_TextReverse_Word.Checked = False
                        Opt_TextReverse_Char.Checked = True
                    End If
                End If
            End If

            lpcbData = 255

            lpData = New String(Chr(0), lpcbData)
            RegQueryValueEx(hKey, "HasCellText", 0, lpType, lpData, lpcbData)
            If lpType = REG_SZ And IsNumeric(Trim(lpData)) Then
                Chk_Text.CheckState = CShort(Trim(lpData))
            End If

            lpcbData = 255
            lpData = New String(Chr(0), lpcbData)
            RegQueryValueEx(hKey, "HasCellBorders", 0, lpType, lpData, lpcbData)
            If lpType = REG_SZ And IsNumeric(Trim(lpData)) Then
                Chk_Border.CheckState = CShort(Trim(lpData))
            End If

            lpcbData = 255

            lpData = New String(Chr(0), lpcbData)
            RegQueryValueEx(hKey, "HasShading", 0, lpType, lpData, lpcbData)
            If lpType = REG_SZ And IsNumeric(Trim(lpData)) Then
                Chk_Shading.CheckState = CShort(Trim(lpData))
            End If

            lpcbData = 255

            lpData = New String(Chr(0), lpcbData)
            RegQueryValueEx(hKey, "HasPattern", 0, lpType, lpData, lpcbData)
            If lpType = REG_SZ And IsNumeric(Trim(lpData)) Then
                Chk_Pattern.CheckState = CShort(Trim(lpData))
            End If

            lpcbData = 255

            lpData = New String(Chr(0), lpcbData)
            RegQueryValueEx(hKey, "HasAutoShape", 0, lpType, lpData, lpcbData)
            If lpType = REG_SZ And IsNumeric(Trim(lpData)) Then
                Chk_AutoShape.CheckState = CShort(Trim(lpData))
            End If

            lpcbData = 255

            lpData = New String(Chr(0), lpcbData)
            RegQueryValueEx(hKey, "HasPicture", 0, lpType, lpData, lpcbData)
            If lpType = REG_SZ And IsNumeric(Trim(lpData)) Then
                Chk_Picture.CheckState = CShort(Trim(lpData))
            End If

            lpcbData = 255

            lpData = New String(Chr(0), lpcbData)
            RegQueryValueEx(hKey, "HasChart", 0, lpType, lpData, lpcbData)
            If lpType = REG_SZ And IsNumeric(Trim(lpData)) Then
                Chk_Chart.CheckState = CShort(Trim(lpData))
            End If

            lpcbData = 255

            lpData = New String(Chr(0), lpcbData)
            RegQueryValueEx(hKey, "AutoFitCell", 0, lpType, lpData, lpcbData)
            If lpType = REG_SZ And IsNumeric(Trim(lpData)) Then
                Chk_AutoFitCell.CheckState = CShort(Trim(lpData))
            End If

            lpcbData = 255

            lpData = New String(Chr(0), lpcbData)
            RegQueryValueEx(hKey, "DisplayFontMap", 0, lpType, lpData, lpcbData)
            If lpType = REG_SZ And IsNumeric(Trim(lpData)) Then
                Chk_DisplayFontMap.CheckState = CShort(Trim(lpData))
            End If

            lpcbData = 255

            lpData = New String(Chr(0), lpcbData)
            ' 2 selects the anonymous-block style and 3 the CAD table. 1 clears both radios, and
            ' any other number leaves them as they were.
            RegQueryValueEx(hKey, "AutoCADTable", 0, lpType, lpData, lpcbData)
            If lpType = REG_SZ And IsNumeric(Trim(lpData)) Then
                If CShort(Trim(lpData)) = 1 Then
                    Opt_Anon.Checked = False
                    Opt_ACAD.Checked = False
                End If
                If CShort(Trim(lpData)) = 2 Then
                    Opt_Anon.Checked = True
                    Opt_ACAD.Checked = False
                End If
                If CShort(Trim(lpData)) = 3 Then
                    Opt_Anon.Checked = False
                    Opt_ACAD.Checked = True
                End If
            End If

            RegCloseKey(hKey)
        End If
        ' Checking a radio runs its CheckedChanged handler, which sets the index box and picker
        ' state. Modes other than 0, 1 and 2 check no radio and leave the controls at their
        ' designer state.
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
Err_Handle:
        ' Any conversion error, such as a stored value out of range, lands here. Values already
        ' applied stay in place, the open key is closed, and the form is hidden.
        MsgBox("Reading setting fails.", MsgBoxStyle.Critical, "AutoXlsTable")
        If RetCode = ERROR_SUCCESS Then RegCloseKey(hKey)
        Me.Hide()
    End Sub
    Private Sub Default_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Default_Renamed.Click
        ' Only Yes resets; No and Cancel do nothing. This changes the controls only, and the
        ' registry is rewritten only if OK is then pressed.
        If MsgBox("Are you sure? This will clear your setup data!", MsgBoxStyle.YesNoCancel, Nothing) = MsgBoxResult.Yes Then
            Option_Border_Line.Checked = False
            Option_Border_Pline.Checked = True
            Option_Text_MText.Checked = True
            Option_Text_Text.Checked = False
            Chk_Text.CheckState = CheckState.Checked
            Chk_Border.CheckState = CheckState.Checked
            Chk_Shading.CheckState = CheckState.Checked
            Chk_Pattern.CheckState = CheckState.Checked
            Chk_Picture.CheckState = CheckState.Checked
            Chk_Chart.CheckState = CheckState.Checked
            Chk_AutoShape.CheckState = CheckState.Checked
            Chk_DisplayFontMap.CheckState = CheckState.Unchecked
            Txt_Scale_CAD.Text = "1"
            Txt_Scale_Excel.Text = "1"
            Txt_Font_CAD.Text = "8.28"
            Txt_Font_Excel.Text = "12"
            Opt_ExcelFont.Checked = True
            Opt_AcadFont.Checked = False
            Txt_LayerLine.Text = ""
            Txt_LayerText.Text = ""
            Txt_TxtClrIndex.Text = ""
            Txt_LineClrIndex.Text = ""
            Opt_TxtClrByLayer.Checked = True
            Opt_TxtClrByExcel.Checked = False
            Opt_TxtClrByAcad.Checked = False
            Opt_LineClrByLayer.Checked = True
            Opt_LineClrByExcel.Checked = False
            Opt_LineClrByAcad.Checked = False
            ' These calls apply the by-layer state even when the radios were already checked and
            ' so raised no CheckedChanged event.
            Opt_LineClrByLayer_CheckedChanged(Opt_LineClrByLayer, New System.EventArgs())
            Opt_TxtClrByLayer_CheckedChanged(Opt_TxtClrByLayer, New System.EventArgs())
            Opt_Anon.Checked = True
            Chk_AutoFitCell.CheckState = CheckState.Checked
            Opt_ACAD.Checked = False
        End If

    End Sub
    Private Sub Cmd_Cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' Nothing is saved; the form is hidden, as on OK.
        Me.Hide()
    End Sub
    Private Sub Frm_Setup_All_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' This is to make sure that when the user clicks on the top X (close) 
        ' that the form does not get destroyed.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
End Namespace
