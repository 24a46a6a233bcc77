' Presents a settings dialog whose choices (layers, colour modes and indices, scales, font
' handling, which cell content to include, text reversal) are kept as string values in one
' registry key under HKEY_CURRENT_USER. The Load handler opens that key and reads each value into
' the controls. It then selects the colour radio buttons, whose handlers set the two colour-mode
' fields and enable or disable the index boxes. Cmd_OK_Click validates any explicit colour index
' through GetColor before touching the registry, then creates or opens the key, writes every
' setting and updates several in-memory flags. SetColor and GetColor convert between stored
' numeric indices and colour names in opposite directions, and the form is hidden rather than
' closed so one instance keeps its state.
Imports Microsoft.VisualBasic.Compatibility

Namespace XlsTable
''' <summary>
''' Besides its controls, the form keeps just the two colour-mode fields below; the radio handlers
''' write them, and both Load and Cmd_OK_Click read them.
''' </summary>
Friend Class Frm_Setup_All
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Text colour mode: 0 for Opt_TxtClrByLayer, 1 for Opt_TxtClrByExcel, 2 for Opt_TxtClrByAcad,
    ''' 3 from Opt_TxtClrByFontStyle_Click. Cmd_OK_Click validates and saves the typed index only in
    ''' mode 2.
    ''' </summary>
    Dim TextColorOpt As Short
    ''' <summary>
    ''' Line colour mode, numbered like TextColorOpt but driven by the Opt_LineClrBy radios; 3 comes
    ''' from Opt_LineClrByLineWeight_Click.
    ''' </summary>
    Dim LineColorOpt As Short

    ''' <summary>
    ''' Turns a stored index string into a colour name for display. Null characters are removed
    ''' first because Load passes a 255-character buffer prefilled with Chr(0); after that, "3"
    ''' gives "green". Any other text, such as "9", matches no case, so ColorTxt is returned as
    ''' passed in and the caller's box keeps its previous text.
    ''' </summary>
    Function SetColor(ByRef ColorTxt As String, ByRef lpData As String) As Object
        On Error GoTo SetColor_Error
        Select Case Trim(Replace(lpData, Chr(0), ""))
            Case "1"
                ColorTxt = "red"
            Case "2"
                ColorTxt = "yellow"
            Case "3"
                ColorTxt = "green"
            Case "4"
                ColorTxt = "cyan"
            Case "5"
                ColorTxt = "blue"
            Case "6"
                ColorTxt = "magenta"
            Case "7"
                ColorTxt = "white"
        End Select
        ' Returning here keeps normal flow out of the error label below, whose empty result would
        ' otherwise replace the box text.
        Return ColorTxt

SetColor_Error:
        Return ""
    End Function

    ''' <summary>
    ''' Inverse of SetColor, with validation: accepts a number or one of the seven names and returns
    ''' the number as a string. IsText only chooses the error message. The caller must check for
    ''' Nothing after an empty or unknown entry (it equals "" in VB string comparison) and for "256"
    ''' when a number falls outside 1 to 255. For example, " Blue " gives "5". Because ColorTxt is
    ''' ByRef, a recognised name is also rewritten in the caller's variable or property.
    ''' </summary>
    Function GetColor(ByRef ColorTxt As String, ByRef IsText As Boolean) As Object
        Dim lpMsgErrorTxt As String
        lpMsgErrorTxt = ""
        If IsText = False Then lpMsgErrorTxt = "The color index of line is invalid."
        If IsText = True Then lpMsgErrorTxt = "The color index of text is invalid."
        If ColorTxt = "" Then
            MsgBox(lpMsgErrorTxt, MsgBoxStyle.Critical, "AutoXlsTable")
            Exit Function
        End If
        If Not IsNumeric(ColorTxt) Then
            Dim lpColorTxt As String
            ' Format with "<" lowercases the text, so "RED" and "Red" both match "red"; the
            ' numbers follow SetColor's table.
            lpColorTxt = VB6.Format(Trim(ColorTxt), "<")
            Select Case lpColorTxt
                Case "red"
                    ColorTxt = "1"
                Case "yellow"
                    ColorTxt = "2"
                Case "green"
                    ColorTxt = "3"
                Case "cyan"
                    ColorTxt = "4"
                Case "blue"
                    ColorTxt = "5"
                Case "magenta"
                    ColorTxt = "6"
                Case "white"
                    ColorTxt = "7"
                ' Any other non-numeric text, such as "orange", ends here with Nothing as the
                ' result.
                Case Else
                    MsgBox(lpMsgErrorTxt, MsgBoxStyle.Critical, "AutoXlsTable")
                    Exit Function

            End Select
        End If
        ' The numeric range check: "0" or "300" returns the sentinel "256", which Cmd_OK_Click
        ' treats as a refusal. A value too large for Short, such as "70000", raises instead, and
        ' with no handler here the error reaches the caller's handler.
        If CShort(ColorTxt) <= 0 Or CShort(ColorTxt) >= 256 Then
            GetColor = "256"
            MsgBox(lpMsgErrorTxt, MsgBoxStyle.Critical, "AutoXlsTable")
            Exit Function
        End If
        GetColor = CStr(ColorTxt)
    End Function

    ''' <summary>
    ''' Checked (1) locks both font scale boxes and greys their background; unchecked restores them
    ''' for editing. Setting this box from Load or Default_Renamed_Click also runs this handler when
    ''' the state changes.
    ''' </summary>
    Private Sub Chk_AutoFitCell_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Chk_AutoFitCell.CheckStateChanged
        If Chk_AutoFitCell.CheckState = 1 Then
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

    ''' <summary>
    ''' Opens a Frm_Color dialog seeded with the current line index and, after it closes, copies
    ''' back whatever its box holds. No validation happens here; that waits for GetColor in
    ''' Cmd_OK_Click. Any error jumps to the empty label, so the box keeps its old text if the
    ''' failure comes before the copy back.
    ''' </summary>
    Private Sub Cmd_LineClr_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmd_LineClr.Click
        On Error GoTo Cmd_LineClr_Click_Error
        Dim LineClrFrm As New Frm_Color
        LineClrFrm.Txt_ColorIndex.Text = Txt_LineClrIndex.Text
        LineClrFrm.ShowDialog()
        Txt_LineClrIndex.Text = LineClrFrm.Txt_ColorIndex.Text
        ' ShowDialog leaves the form undisposed after it closes, so it is released explicitly
        ' here.
        LineClrFrm.Close()
        LineClrFrm.Dispose()
        Exit Sub
Cmd_LineClr_Click_Error:
    End Sub

    ''' <summary>
    ''' Saves every control to the key named by InstallRegPathSetupKey as string values, then hides
    ''' the form. Both colour indices are checked before the key is opened, so a rejected index
    ''' returns early with nothing written and the form still shown.
    ''' </summary>
    Private Sub Cmd_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmd_Ok.Click
        On Error GoTo Cmd_Ok_Click_Error
        Dim CurReg, hKey, RegOption As Integer
        Dim TxtClrIndex, LineClrIndex, strData As String
        Dim ExcelReverseOpt, TextReverseOpt, UseExcelFont, AutoCADTable, LinePlineOpt, TextMTextOpt As Short
        Dim tSecurity As SECURITY_ATTRIBUTES
        Dim lpRegPath As String
        Dim OK As Integer
        Dim lpReturnValue As Object
        ' A single space is the value saved for an index whose mode is not 2, because GetColor
        ' then never runs and these defaults pass the checks below.
        TxtClrIndex = " "
        LineClrIndex = " "
        RegOption = 1
        ' Each radio group becomes a small code; if no radio in a group is checked, the Short
        ' keeps its default 0. AutoCADTable becomes 2 or 3, matching what Load expects.
        If Option_Border_Pline.Checked = True Then LinePlineOpt = 1
        If Option_Border_Line.Checked = True Then LinePlineOpt = 0
        If Option_Text_MText.Checked = True Then TextMTextOpt = 1
        If Option_Text_Text.Checked = True Then TextMTextOpt = 0
        If Opt_ExcelFont.Checked = True Then UseExcelFont = 1
        If Opt_AcadFont.Checked = True Then UseExcelFont = 0
        If Opt_Anon.Checked = True Then AutoCADTable = 2
        If Opt_ACAD.Checked = True Then AutoCADTable = 3
        ' In mode 2, GetColor both validates and may rewrite the text box; for example, "white"
        ' becomes "7" in the box and in TxtClrIndex. An empty or unknown entry yields Nothing,
        ' which compares equal to "" here, so those failures and "256" all stop the save.
        If TextColorOpt = 2 Then TxtClrIndex = GetColor(Txt_TxtClrIndex.Text, True)
        If TxtClrIndex = "" Or TxtClrIndex = "256" Then Exit Sub
        If LineColorOpt = 2 Then LineClrIndex = GetColor(Txt_LineClrIndex.Text, False)
        If LineClrIndex = "" Or LineClrIndex = "256" Then Exit Sub
        ' Blank layer boxes are saved as one space rather than an empty string. The two index
        ' boxes are only refilled with a space in the form, because the variables, not the boxes,
        ' are written below.
        If Trim(Txt_LayerLine.Text) = "" Then Txt_LayerLine.Text = " "
        If Trim(Txt_LayerText.Text) = "" Then Txt_LayerText.Text = " "
        If Trim(Txt_TxtClrIndex.Text) = "" Then Txt_TxtClrIndex.Text = " "
        If Trim(Txt_LineClrIndex.Text) = "" Then Txt_LineClrIndex.Text = " "
        If Opt_ExcelReverse_Nor.Checked = True Then ExcelReverseOpt = 0
        If Opt_ExcelReverse_Rev.Checked = True Then ExcelReverseOpt = 1
        If Opt_TextReverse_Nor.Checked = True Then TextReverseOpt = 0
        If Opt_TextReverse_Word.Checked = True Then TextReverseOpt = 1
        If Opt_TextReverse_Char.Checked = True Then TextReverseOpt = 2


        ' RegCreateKeyEx opens the key or creates it if absent, so saving works when no settings
        ' exist yet; a failure goes to the error path with nothing written.
        lpRegPath = InstallRegPathSetupKey
        OK = RegCreateKeyEx(HKEY_CURRENT_USER, (lpRegPath), 0, vbNullString, REG_OPTION_NON_VOLATILE, KEY_ALL_ACCESS, tSecurity, hKey, lpReturnValue)

        If OK <> ERROR_SUCCESS Then GoTo Cmd_Ok_Click_Error

        ' The results of the individual RegSetValueEx calls are assigned to OK but not tested, so
        ' one write does not stop the ones after it.
        OK = RegSetValueEx(hKey, "LayerLine", 0, REG_SZ, Txt_LayerLine.Text, LenB(Txt_LayerLine.Text))
        OK = RegSetValueEx(hKey, "LayerText", 0, REG_SZ, Txt_LayerText.Text, LenB(Txt_LayerText.Text))

        OK = RegSetValueEx(hKey, "TextClrIndex", 0, REG_SZ, TxtClrIndex, LenB(TxtClrIndex))
        OK = RegSetValueEx(hKey, "LineClrIndex", 0, REG_SZ, LineClrIndex, LenB(LineClrIndex))
        ' The colour-mode fields are saved so Load can restore the radio choice; mode 3 is saved
        ' too, but Load's Select Case only reselects 0, 1 or 2.
        strData = Trim(CStr(TextColorOpt))
        OK = RegSetValueEx(hKey, "TextClrOpt", 0, REG_SZ, strData, LenB(strData))
        strData = Trim(CStr(LineColorOpt))
        OK = RegSetValueEx(hKey, "LineClrOpt", 0, REG_SZ, strData, LenB(strData))
        strData = Trim(CStr(UseExcelFont))
        OK = RegSetValueEx(hKey, "UseExcelFont", 0, REG_SZ, strData, LenB(strData))
        strData = Trim(CStr(AutoCADTable))
        OK = RegSetValueEx(hKey, "AutoCADTable", 0, REG_SZ, strData, LenB(strData))
        strData = Trim(CStr(LinePlineOpt))
        OK = RegSetValueEx(hKey, "UsePline", 0, REG_SZ, strData, LenB(strData))
        strData = Trim(CStr(TextMTextOpt))
        OK = RegSetValueEx(hKey, "UseMText", 0, REG_SZ, strData, LenB(strData))

        ' Each content check box is saved and also copied into a shared Boolean, so code reading
        ' bHasText and the others sees the new choice without rereading the registry. CheckState
        ' is 0, 1 or 2, and CBool turns "0" into False and "1" or "2" into True.
        strData = Trim(CStr(Chk_Text.CheckState))
        bHasText = CBool(strData)
        OK = RegSetValueEx(hKey, "HasCellText", 0, REG_SZ, strData, LenB(strData))

        strData = Trim(CStr(Chk_Border.CheckState))
        bHasBorder = CBool(strData)
        OK = RegSetValueEx(hKey, "HasCellBorders", 0, REG_SZ, strData, LenB(strData))

        strData = Trim(CStr(Chk_Shading.CheckState))
        bHasShading = CBool(strData)
        OK = RegSetValueEx(hKey, "HasShading", 0, REG_SZ, strData, LenB(strData))

        strData = Trim(CStr(Chk_Pattern.CheckState))
        bHasPattern = CBool(strData)
        OK = RegSetValueEx(hKey, "HasPattern", 0, REG_SZ, strData, LenB(strData))

        strData = Trim(CStr(Chk_Picture.CheckState))
        bHasPicture = CBool(strData)
        OK = RegSetValueEx(hKey, "HasPicture", 0, REG_SZ, strData, LenB(strData))

        strData = Trim(CStr(Chk_Chart.CheckState))
        bHasChart = CBool(strData)
        OK = RegSetValueEx(hKey, "HasChart", 0, REG_SZ, strData, LenB(strData))

        strData = Trim(CStr(Chk_AutoShape.CheckState))
        bHasAutoShape = CBool(strData)
        OK = RegSetValueEx(hKey, "HasAutoShape", 0, REG_SZ, strData, LenB(strData))

        ' TabSel stores the selected tab index so Load can reopen on the same tab; the scale and
        ' font boxes are written as typed, without numeric checks.
        strData = Trim(CStr(Tab_Func_Sel.SelectedIndex))
        OK = RegSetValueEx(hKey, "TabSel", 0, REG_SZ, strData, LenB(strData))
        OK = RegSetValueEx(hKey, "BScaleCAD", 0, REG_SZ, Txt_Scale_CAD.Text, LenB(Txt_Scale_CAD.Text))
        OK = RegSetValueEx(hKey, "BScaleXls", 0, REG_SZ, Txt_Scale_Excel.Text, LenB(Txt_Scale_Excel.Text))
        OK = RegSetValueEx(hKey, "FScaleCAD", 0, REG_SZ, Txt_Font_CAD.Text, LenB(Txt_Font_CAD.Text))
        OK = RegSetValueEx(hKey, "FScaleXls", 0, REG_SZ, Txt_Font_Excel.Text, LenB(Txt_Font_Excel.Text))
        strData = Trim(CStr(Chk_AutoFitCell.CheckState))
        OK = RegSetValueEx(hKey, "AutoFitCell", 0, REG_SZ, strData, LenB(strData))


        strData = Trim(CStr(Chk_DisplayFontMap.CheckState))
        OK = RegSetValueEx(hKey, "DisplayFontMap", 0, REG_SZ, strData, LenB(strData))
        strData = Trim(CStr(ExcelReverseOpt))
        OK = RegSetValueEx(hKey, "ReverseExcel", 0, REG_SZ, strData, Len(strData))
        strData = Trim(CStr(TextReverseOpt))
        OK = RegSetValueEx(hKey, "ReverseText", 0, REG_SZ, strData, Len(strData))

        ' Like the FormClosing handler, Hide keeps this instance and its values alive for the next
        ' showing.
        OK = RegCloseKey(hKey)

        Me.Hide()
        Exit Sub

' Reached when key creation fails or any statement above raises, including an overflow thrown
' inside GetColor. The key is closed only when OK last held ERROR_SUCCESS, and the form is hidden
' even though the save was incomplete.
Cmd_Ok_Click_Error:
        MsgBox("Saving setting fails.", MsgBoxStyle.Critical, "AutoXlsTable")
        If OK = ERROR_SUCCESS Then OK = RegCloseKey(hKey)
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Same dialog round trip as Cmd_LineClr_Click, applied to the text colour index.
    ''' </summary>
    Private Sub Cmd_TxtClr_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmd_TxtClr.Click
        On Error GoTo Cmd_TxtClr_Click_Error
        Dim TxtClrFrm As New Frm_Color
        TxtClrFrm.Txt_ColorIndex.Text = Txt_TxtClrIndex.Text
        TxtClrFrm.ShowDialog()
        Txt_TxtClrIndex.Text = TxtClrFrm.Txt_ColorIndex.Text
        TxtClrFrm.Close()
        TxtClrFrm.Dispose()
        Exit Sub
Cmd_TxtClr_Click_Error:
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for both the radio being checked and the one being cleared, so the
    ''' Checked test acts only for the one being selected. Choosing this option enables the font map
    ''' box, and the Excel font handler below disables it.
    ''' </summary>
    Private Sub Opt_AcadFont_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_AcadFont.CheckedChanged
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
    ''' Modes 0 and 1 lock the line index box and its picker because no explicit index is used; mode
    ''' 2 below unlocks both.
    ''' </summary>
    Private Sub Opt_LineClrByLayer_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_LineClrByLayer.CheckedChanged
        If eventSender.Checked Then

            Txt_LineClrIndex.Enabled = False
            Txt_LineClrIndex.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
            Cmd_LineClr.Enabled = False
            LineColorOpt = 0
        End If

    End Sub

    Private Sub Opt_LineClrByExcel_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_LineClrByExcel.CheckedChanged
        If eventSender.Checked Then

            Txt_LineClrIndex.Enabled = False
            Txt_LineClrIndex.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
            Cmd_LineClr.Enabled = False
            LineColorOpt = 1
        End If
    End Sub

    Private Sub Opt_LineClrByAcad_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_LineClrByAcad.CheckedChanged
        If eventSender.Checked Then

            Txt_LineClrIndex.Enabled = True
            Txt_LineClrIndex.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
            Cmd_LineClr.Enabled = True
            LineColorOpt = 2
        End If
    End Sub

    ''' <summary>
    ''' Sets line mode 3; because it is not 2, Cmd_OK_Click saves a space instead of the typed
    ''' index, and Load reselects no line radio for it.
    ''' </summary>
    Private Sub Opt_LineClrByLineWeight_Click()
        Txt_LineClrIndex.Enabled = True
        Txt_LineClrIndex.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
        Cmd_LineClr.Enabled = False
        LineColorOpt = 3
    End Sub

    ''' <summary>
    ''' Text colour radios mirror the line colour ones: modes 0 and 1 lock Txt_TxtClrIndex and
    ''' Cmd_TxtClr, and mode 2 unlocks them.
    ''' </summary>
    Private Sub Opt_TxtClrByLayer_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_TxtClrByLayer.CheckedChanged
        If eventSender.Checked Then

            Txt_TxtClrIndex.Enabled = False
            Txt_TxtClrIndex.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
            Cmd_TxtClr.Enabled = False
            TextColorOpt = 0
        End If
    End Sub

    Private Sub Opt_TxtClrByExcel_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_TxtClrByExcel.CheckedChanged
        If eventSender.Checked Then

            Txt_TxtClrIndex.Enabled = False
            Txt_TxtClrIndex.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
            Cmd_TxtClr.Enabled = False
            TextColorOpt = 1
        End If
    End Sub

    Private Sub Opt_TxtClrByAcad_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Opt_TxtClrByAcad.CheckedChanged
        If eventSender.Checked Then

            Txt_TxtClrIndex.Enabled = True
            Txt_TxtClrIndex.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
            Cmd_TxtClr.Enabled = True
            TextColorOpt = 2
        End If
    End Sub

    ''' <summary>
    ''' Mode 3 locks the box like modes 0 and 1; Load's Select Case has no branch for 3, so no text
    ''' colour radio is reselected from it.
    ''' </summary>
    Private Sub Opt_TxtClrByFontStyle_Click()
        Txt_TxtClrIndex.Enabled = False
        Txt_TxtClrIndex.BackColor = System.Drawing.ColorTranslator.FromOle(&H8000000F)
        Cmd_TxtClr.Enabled = False
        TextColorOpt = 3
    End Sub

    ''' <summary>
    ''' Reads each saved value and applies it only when lpType comes back as 1, the REG_SZ string
    ''' type that Cmd_OK_Click writes. The option radios are selected last, after the key is closed.
    ''' </summary>
    Private Sub Frm_Setup_All_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo Frm_Setup_All_Load_Error
        Dim Cur, CurReg, hKey, RegOption As Integer
        Dim lpcbData As Integer
        Dim strData As String
        Dim FontMap As Boolean
        Dim ScaleOpt As Integer
        Dim TabSelOpt, AutoCADTable, lpType As Integer
        Dim lpRegPath As String
        Dim OK As Integer
        Dim strDataLen As Short
        CurReg = 0
        ' Both colour modes start at 0, so an absent or non-numeric TextClrOpt or LineClrOpt value
        ' ends with the layer radios selected.
        TextColorOpt = 0
        LineColorOpt = 0
        Cur = 1

        lpRegPath = InstallRegPathSetupKey

        ' RegOpenKeyEx does not create the key, so before the first save this goes to the error
        ' path.
        OK = RegOpenKeyEx(HKEY_CURRENT_USER, lpRegPath, 0, KEY_ALL_ACCESS, hKey)

        If OK <> ERROR_SUCCESS Then GoTo Frm_Setup_All_Load_Error

        ' The size is reset to 255 and a fresh null-filled buffer is made before every query,
        ' because RegQueryValueEx rewrites the size argument with the length it read; reusing that
        ' size would shrink the buffer for the next value.
        strDataLen = 255
        strData = New String(Chr(0), strDataLen)
        OK = RegQueryValueEx(hKey, "TabSel", 0, lpType, strData, strDataLen)
        ' CShort of non-numeric text raises here and ends the whole load in the error path; most
        ' later numeric values are guarded with IsNumeric first.
        If lpType = 1 Then Tab_Func_Sel.SelectedIndex = CShort(Trim(strData))

        strDataLen = 255
        strData = New String(Chr(0), strDataLen)
        OK = RegQueryValueEx(hKey, "BScaleCAD", 0, lpType, strData, strDataLen)
        If lpType = 1 Then Txt_Scale_CAD.Text = Trim(strData)
        strDataLen = 255
        strData = New String(Chr(0), strDataLen)
        OK = RegQueryValueEx(hKey, "BScaleXls", 0, lpType, strData, strDataLen)
        If lpType = 1 Then Txt_Scale_Excel.Text = Trim(strData)
        strDataLen = 255
        strData = New String(Chr(0), strDataLen)
        OK = RegQueryValueEx(hKey, "FScaleCAD", 0, lpType, strData, strDataLen)
        If lpType = 1 Then Txt_Font_CAD.Text = Trim(strData)
        strDataLen = 255
        strData = New String(Chr(0), strDataLen)
        OK = RegQueryValueEx(hKey, "FScaleXls", 0, lpType, strData, strDataLen)
        If lpType = 1 Then Txt_Font_Excel.Text = Trim(strData)
        strDataLen = 255
        strData = New String(Chr(0), strDataLen)
        OK = RegQueryValueEx(hKey, "LayerLine", 0, lpType, strData, strDataLen)
        If lpType = 1 Then Txt_LayerLine.Text = Trim(strData)
        strDataLen = 255
        strData = New String(Chr(0), strDataLen)
        OK = RegQueryValueEx(hKey, "LayerText", 0, lpType, strData, strDataLen)
        If lpType = 1 Then Txt_LayerText.Text = Trim(strData)
        strDataLen = 255
        strData = New String(Chr(0), strDataLen)
        OK = RegQueryValueEx(hKey, "TextClrIndex", 0, lpType, strData, strDataLen)
        ' SetColor turns the stored index into a name for display, so "2" shows as "yellow";
        ' Cmd_OK_Click later converts the name back through GetColor.
        If lpType = 1 Then Txt_TxtClrIndex.Text = SetColor(Txt_TxtClrIndex.Text, strData)
        strDataLen = 255
        strData = New String(Chr(0), strDataLen)
        OK = RegQueryValueEx(hKey, "LineClrIndex", 0, lpType, strData, strDataLen)
        If lpType = 1 Then Txt_LineClrIndex.Text = SetColor(Txt_LineClrIndex.Text, strData)
        strDataLen = 255
        strData = New String(Chr(0), strDataLen)
        OK = RegQueryValueEx(hKey, "TextClrOpt", 0, lpType, strData, strDataLen)
        ' Only the field is set here; the matching radio is selected after the key is closed.
        If lpType = 1 And IsNumeric(Trim(strData)) Then TextColorOpt = CShort(Trim(strData))

        strDataLen = 255
        strData = New String(Chr(0), strDataLen)
        OK = RegQueryValueEx(hKey, "LineClrOpt", 0, lpType, strData, strDataLen)
        If lpType = 1 And IsNumeric(Trim(strData)) Then LineColorOpt = CShort(Trim(strData))

        strDataLen = 255
        strData = New String(Chr(0), strDataLen)
        OK = RegQueryValueEx(hKey, "AutoFitCell", 0, lpType, strData, strDataLen)
        If lpType = 1 And IsNumeric(Trim(strData)) Then Chk_AutoFitCell.CheckState = CShort(Trim(strData))

        strDataLen = 255
        strData = New String(Chr(0), strDataLen)
        OK = RegQueryValueEx(hKey, "UsePline", 0, lpType, strData, strDataLen)
        ' Both radios of the pair are set explicitly, and any number other than 1 selects the
        ' second option.
        If lpType = 1 And IsNumeric(Trim(strData)) Then
            If CShort(Trim(strData)) = 1 Then
                Option_Border_Pline.Checked = True
                Option_Border_Line.Checked = False
            Else
                Option_Border_Pline.Checked = False
                Option_Border_Line.Checked = True
            End If
        End If

        strDataLen = 255
        strData = New String(Chr(0), strDataLen)
        OK = RegQueryValueEx(hKey, "UseMText", 0, lpType, strData, strDataLen)
        If lpType = 1 And IsNumeric(Trim(strData)) Then
            If CShort(Trim(strData)) = 1 Then
                Option_Text_MText.Checked = True
                Option_Text_Text.Checked = False
            Else
                Option_Text_MText.Checked = False
                Option_Text_Text.Checked = True
            End If
        End If

        strDataLen = 255
        strData = New String(Chr(0), strDataLen)
        OK = RegQueryValueEx(hKey, "UseExcelFont", 0, lpType, strData, strDataLen)
        If lpType = 1 And IsNumeric(Trim(strData)) Then
            If CShort(Trim(strData)) = 1 Then
                Opt_ExcelFont.Checked = True
                Opt_AcadFont.Checked = False
                ' The font handlers are called directly so that Chk_DisplayFontMap's enabled state
                ' follows the restored choice even if setting Checked raised no CheckedChanged
                ' event.
                Opt_ExcelFont_CheckedChanged(Opt_ExcelFont, New System.EventArgs())
            Else
                Opt_ExcelFont.Checked = False
                Opt_AcadFont.Checked = True
                Opt_AcadFont_CheckedChanged(Opt_AcadFont, New System.EventArgs())
            End If
        End If

        strDataLen = 255
        strData = New String(Chr(0), strDataLen)
        OK = RegQueryValueEx(hKey, "ReverseExcel", 0, lpType, strData, strDataLen)
        If lpType = 1 And IsNumeric(Trim(strData)) Then
            If CShort(Trim(strData)) = 1 Then
                Opt_ExcelReverse_Nor.Checked = False
                Opt_ExcelReverse_Rev.Checked = True
            Else
                Opt_ExcelReverse_Nor.Checked = True
                Opt_ExcelReverse_Rev.Checked = False
            End If
        End If

        strDataLen = 255
        strData = New String(Chr(0), strDataLen)
        OK = RegQueryValueEx(hKey, "ReverseText", 0, lpType, strData, strDataLen)
        ' 0 selects Nor and 1 selects Word; any other number, including the 2 that Cmd_OK_Click
        ' writes for Char, selects Char.
        If lpType = 1 And IsNumeric(Trim(strData)) Then
            If CShort(Trim(strData)) = 0 Then
                Opt_TextReverse_Nor.Checked = True
                Opt_TextReverse_Word.Checked = False
                Opt_TextReverse_Char.Checked = False
            ElseIf CShort(Trim(strData)) = 1 Then
                Opt_TextReverse_Nor.Checked = False
                Opt_TextReverse_Word.Checked = True
                Opt_TextReverse_Char.Checked = False
            Else
                Opt_TextReverse_Nor.Checked = False
                Opt_TextReverse_Word.Checked = False
                Opt_TextReverse_Char.Checked = True
            End If
        End If

        strDataLen = 255
        strData = New String(Chr(0), strDataLen)
        OK = RegQueryValueEx(hKey, "HasCellText", 0, lpType, strData, strDataLen)
        ' Check boxes take the stored 0, 1 or 2 directly as CheckState; the shared bHas flags are
        ' set only by Cmd_OK_Click, not here.
        If lpType = 1 And IsNumeric(Trim(strData)) Then Chk_Text.CheckState = CShort(Trim(strData))

        strDataLen = 255
        strData = New String(Chr(0), strDataLen)
        OK = RegQueryValueEx(hKey, "HasCellBorders", 0, lpType, strData, strDataLen)
        If lpType = 1 And IsNumeric(Trim(strData)) Then Chk_Border.CheckState = CShort(Trim(strData))


        strDataLen = 255
        strData = New String(Chr(0), strDataLen)
        OK = RegQueryValueEx(hKey, "HasShading", 0, lpType, strData, strDataLen)
        If lpType = 1 And IsNumeric(Trim(strData)) Then Chk_Shading.CheckState = CShort(Trim(strData))

        strDataLen = 255
        strData = New String(Chr(0), strDataLen)
        OK = RegQueryValueEx(hKey, "HasPattern", 0, lpType, strData, strDataLen)
        If lpType = 1 And IsNumeric(Trim(strData)) Then Chk_Pattern.CheckState = CShort(Trim(strData))

        strDataLen = 255
        strData = New String(Chr(0), strDataLen)
        OK = RegQueryValueEx(hKey, "HasAutoShape", 0, lpType, strData, strDataLen)
        If lpType = 1 And IsNumeric(Trim(strData)) Then Chk_AutoShape.CheckState = CShort(Trim(strData))

        strDataLen = 255
        strData = New String(Chr(0), strDataLen)
        OK = RegQueryValueEx(hKey, "HasPicture", 0, lpType, strData, strDataLen)
        If lpType = 1 And IsNumeric(Trim(strData)) Then Chk_Picture.CheckState = CShort(Trim(strData))

        strDataLen = 255
        strData = New String(Chr(0), strDataLen)
        OK = RegQueryValueEx(hKey, "HasChart", 0, lpType, strData, strDataLen)
        If lpType = 1 And IsNumeric(Trim(strData)) Then Chk_Chart.CheckState = CShort(Trim(strData))

        strDataLen = 255
        strData = New String(Chr(0), strDataLen)
        OK = RegQueryValueEx(hKey, "AutoFitCell", 0, lpType, strData, strDataLen)
        If lpType = 1 And IsNumeric(Trim(strData)) Then Chk_AutoFitCell.CheckState = CShort(Trim(strData))

        strDataLen = 255
        strData = New String(Chr(0), strDataLen)
        OK = RegQueryValueEx(hKey, "DisplayFontMap", 0, lpType, strData, strDataLen)
        If lpType = 1 And IsNumeric(Trim(strData)) Then Chk_DisplayFontMap.CheckState = CShort(Trim(strData))

        strDataLen = 255
        strData = New String(Chr(0), strDataLen)
        OK = RegQueryValueEx(hKey, "AutoCADTable", 0, lpType, strData, strDataLen)
        ' 2 and 3 select Opt_Anon and Opt_ACAD, and 1 clears both. Other numbers, including the 0
        ' that Cmd_OK_Click writes when neither is checked, change nothing.
        If lpType = 1 And IsNumeric(Trim(strData)) Then
            If CShort(Trim(strData)) = 1 Then
                Opt_Anon.Checked = False
                Opt_ACAD.Checked = False
            End If
            If CShort(Trim(strData)) = 2 Then
                Opt_Anon.Checked = True
                Opt_ACAD.Checked = False
            End If
            If CShort(Trim(strData)) = 3 Then
                Opt_Anon.Checked = False
                Opt_ACAD.Checked = True
            End If
        End If

        ' Selecting a radio here runs its CheckedChanged handler when the selection changes. That
        ' handler rewrites the mode field with the same number and sets whether the index box and
        ' picker are enabled. Any number other than 0, 1 or 2 selects no radio.
        OK = RegCloseKey(hKey)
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
' Any failure, from opening the key to a bad conversion, lands here. The key is closed only when
' OK holds ERROR_SUCCESS, and the controls keep whatever values were read before the failure.
Frm_Setup_All_Load_Error:
        MsgBox("Reading setting fails.", MsgBoxStyle.Critical, "AutoXlsTable")
        If OK = ERROR_SUCCESS Then OK = RegCloseKey(hKey)
        Me.Hide()
    End Sub

    ''' <summary>
    ''' After a Yes answer, resets every control to fixed defaults; No and Cancel leave everything
    ''' as it is. Nothing reaches the registry until Cmd_OK_Click runs.
    ''' </summary>
    Private Sub Default_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Default_Renamed.Click
        If MsgBox("Are you sure? This will clear your setup data!", MsgBoxStyle.YesNoCancel) = MsgBoxResult.Yes Then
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
            ' Checked takes a Boolean, so 1 converts to True and 0 to False.
            Opt_ExcelFont.Checked = 1
            Opt_AcadFont.Checked = 0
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
            ' The layer handlers are called directly so both mode fields become 0 and the index
            ' boxes are locked even when those radios were already checked and no event fired.
            Opt_LineClrByLayer_CheckedChanged(Opt_LineClrByLayer, New System.EventArgs())
            Opt_TxtClrByLayer_CheckedChanged(Opt_TxtClrByLayer, New System.EventArgs())
            Opt_Anon.Checked = True
            ' Checking AutoFitCell also locks the font scale boxes through its handler when the
            ' state changes.
            Chk_AutoFitCell.CheckState = CheckState.Checked
            Opt_ACAD.Checked = False
        End If
    End Sub

    Private Sub Frm_Setup_All_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Closing by the user is cancelled and the form only hidden, so this instance and its
        ' control values survive to be shown again.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
End Namespace
