Namespace XlsTable15
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class Frm_Setup_All
#Region "Windows Form Designer generated code "
    'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents Cmd_Cancel As System.Windows.Forms.Button
	Public WithEvents Default_Renamed As System.Windows.Forms.Button
	Public WithEvents Cmd_Ok As System.Windows.Forms.Button
	Public WithEvents Option_Text_Text As System.Windows.Forms.RadioButton
	Public WithEvents Option_Text_MText As System.Windows.Forms.RadioButton
	Public WithEvents _Frame2_0 As System.Windows.Forms.GroupBox
	Public WithEvents Option_Border_Pline As System.Windows.Forms.RadioButton
	Public WithEvents Option_Border_Line As System.Windows.Forms.RadioButton
	Public WithEvents _Frame1_0 As System.Windows.Forms.GroupBox
	Public WithEvents Chk_AutoShape As System.Windows.Forms.CheckBox
	Public WithEvents Chk_Chart As System.Windows.Forms.CheckBox
	Public WithEvents Chk_Picture As System.Windows.Forms.CheckBox
	Public WithEvents Chk_Pattern As System.Windows.Forms.CheckBox
	Public WithEvents Chk_Shading As System.Windows.Forms.CheckBox
	Public WithEvents Chk_Border As System.Windows.Forms.CheckBox
	Public WithEvents Chk_Text As System.Windows.Forms.CheckBox
	Public WithEvents Frame_ExcelObject As System.Windows.Forms.GroupBox
	Public WithEvents Opt_ACAD As System.Windows.Forms.RadioButton
	Public WithEvents Opt_Anon As System.Windows.Forms.RadioButton
	Public WithEvents TableStyle As System.Windows.Forms.GroupBox
	Public WithEvents _Tab_Func_Sel_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents Chk_AutoFitCell As System.Windows.Forms.CheckBox
	Public WithEvents Txt_Font_Excel As System.Windows.Forms.TextBox
	Public WithEvents Txt_Font_CAD As System.Windows.Forms.TextBox
	Public WithEvents _Label2_6 As System.Windows.Forms.Label
	Public WithEvents _Label1_6 As System.Windows.Forms.Label
	Public WithEvents _Label2_10 As System.Windows.Forms.Label
	Public WithEvents Frame5 As System.Windows.Forms.GroupBox
	Public WithEvents Txt_Scale_Excel As System.Windows.Forms.TextBox
	Public WithEvents Txt_Scale_CAD As System.Windows.Forms.TextBox
	Public WithEvents _Label1_0 As System.Windows.Forms.Label
	Public WithEvents _Label2_0 As System.Windows.Forms.Label
	Public WithEvents _Label2_7 As System.Windows.Forms.Label
	Public WithEvents _Frame3_0 As System.Windows.Forms.GroupBox
	Public WithEvents _Tab_Func_Sel_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents Opt_AcadFont As System.Windows.Forms.RadioButton
	Public WithEvents Opt_ExcelFont As System.Windows.Forms.RadioButton
	Public WithEvents _Frame2_1 As System.Windows.Forms.GroupBox
	Public WithEvents Chk_DisplayFontMap As System.Windows.Forms.CheckBox
	Public WithEvents Opt_ExcelReverse_Rev As System.Windows.Forms.RadioButton
	Public WithEvents Opt_ExcelReverse_Nor As System.Windows.Forms.RadioButton
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents Opt_TextReverse_Char As System.Windows.Forms.RadioButton
	Public WithEvents Opt_TextReverse_Word As System.Windows.Forms.RadioButton
	Public WithEvents Opt_TextReverse_Nor As System.Windows.Forms.RadioButton
	Public WithEvents Frame6 As System.Windows.Forms.GroupBox
	Public WithEvents _Tab_Func_Sel_TabPage2 As System.Windows.Forms.TabPage
	Public WithEvents Txt_LayerLine As System.Windows.Forms.TextBox
	Public WithEvents Txt_LayerText As System.Windows.Forms.TextBox
	Public WithEvents Label_Line As System.Windows.Forms.Label
	Public WithEvents Label_Text As System.Windows.Forms.Label
	Public WithEvents Layer As System.Windows.Forms.GroupBox
	Public WithEvents Cmd_TxtClr As System.Windows.Forms.Button
	Public WithEvents Txt_TxtClrIndex As System.Windows.Forms.TextBox
	Public WithEvents Opt_TxtClrByAcad As System.Windows.Forms.RadioButton
	Public WithEvents Opt_TxtClrByExcel As System.Windows.Forms.RadioButton
	Public WithEvents Opt_TxtClrByLayer As System.Windows.Forms.RadioButton
	Public WithEvents _Label1_2 As System.Windows.Forms.Label
	Public WithEvents TextColor As System.Windows.Forms.GroupBox
	Public WithEvents Cmd_LineClr As System.Windows.Forms.Button
	Public WithEvents Txt_LineClrIndex As System.Windows.Forms.TextBox
	Public WithEvents Opt_LineClrByAcad As System.Windows.Forms.RadioButton
	Public WithEvents Opt_LineClrByExcel As System.Windows.Forms.RadioButton
	Public WithEvents Opt_LineClrByLayer As System.Windows.Forms.RadioButton
	Public WithEvents _Label2_2 As System.Windows.Forms.Label
	Public WithEvents LineColor As System.Windows.Forms.GroupBox
	Public WithEvents _Tab_Func_Sel_TabPage3 As System.Windows.Forms.TabPage
	Public WithEvents Tab_Func_Sel As System.Windows.Forms.TabControl
	Public WithEvents Frame1 As Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray
	Public WithEvents Frame2 As Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray
	Public WithEvents Frame3 As Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray
	Public WithEvents Label1 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents Label2 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Frm_Setup_All))
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.Cmd_Cancel = New System.Windows.Forms.Button
        Me.Default_Renamed = New System.Windows.Forms.Button
        Me.Cmd_Ok = New System.Windows.Forms.Button
        Me.Tab_Func_Sel = New System.Windows.Forms.TabControl
        Me._Tab_Func_Sel_TabPage0 = New System.Windows.Forms.TabPage
        Me._Frame2_0 = New System.Windows.Forms.GroupBox
        Me.Option_Text_Text = New System.Windows.Forms.RadioButton
        Me.Option_Text_MText = New System.Windows.Forms.RadioButton
        Me._Frame1_0 = New System.Windows.Forms.GroupBox
        Me.Option_Border_Pline = New System.Windows.Forms.RadioButton
        Me.Option_Border_Line = New System.Windows.Forms.RadioButton
        Me.Frame_ExcelObject = New System.Windows.Forms.GroupBox
        Me.Chk_AutoShape = New System.Windows.Forms.CheckBox
        Me.Chk_Chart = New System.Windows.Forms.CheckBox
        Me.Chk_Picture = New System.Windows.Forms.CheckBox
        Me.Chk_Pattern = New System.Windows.Forms.CheckBox
        Me.Chk_Shading = New System.Windows.Forms.CheckBox
        Me.Chk_Border = New System.Windows.Forms.CheckBox
        Me.Chk_Text = New System.Windows.Forms.CheckBox
        Me.TableStyle = New System.Windows.Forms.GroupBox
        Me.Opt_ACAD = New System.Windows.Forms.RadioButton
        Me.Opt_Anon = New System.Windows.Forms.RadioButton
        Me._Tab_Func_Sel_TabPage1 = New System.Windows.Forms.TabPage
        Me.Frame5 = New System.Windows.Forms.GroupBox
        Me.Chk_AutoFitCell = New System.Windows.Forms.CheckBox
        Me.Txt_Font_Excel = New System.Windows.Forms.TextBox
        Me.Txt_Font_CAD = New System.Windows.Forms.TextBox
        Me._Label2_6 = New System.Windows.Forms.Label
        Me._Label1_6 = New System.Windows.Forms.Label
        Me._Label2_10 = New System.Windows.Forms.Label
        Me._Frame3_0 = New System.Windows.Forms.GroupBox
        Me.Txt_Scale_Excel = New System.Windows.Forms.TextBox
        Me.Txt_Scale_CAD = New System.Windows.Forms.TextBox
        Me._Label1_0 = New System.Windows.Forms.Label
        Me._Label2_0 = New System.Windows.Forms.Label
        Me._Label2_7 = New System.Windows.Forms.Label
        Me._Tab_Func_Sel_TabPage2 = New System.Windows.Forms.TabPage
        Me._Frame2_1 = New System.Windows.Forms.GroupBox
        Me.Opt_AcadFont = New System.Windows.Forms.RadioButton
        Me.Opt_ExcelFont = New System.Windows.Forms.RadioButton
        Me.Chk_DisplayFontMap = New System.Windows.Forms.CheckBox
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.Opt_ExcelReverse_Rev = New System.Windows.Forms.RadioButton
        Me.Opt_ExcelReverse_Nor = New System.Windows.Forms.RadioButton
        Me.Frame6 = New System.Windows.Forms.GroupBox
        Me.Opt_TextReverse_Char = New System.Windows.Forms.RadioButton
        Me.Opt_TextReverse_Word = New System.Windows.Forms.RadioButton
        Me.Opt_TextReverse_Nor = New System.Windows.Forms.RadioButton
        Me._Tab_Func_Sel_TabPage3 = New System.Windows.Forms.TabPage
        Me.Layer = New System.Windows.Forms.GroupBox
        Me.Txt_LayerLine = New System.Windows.Forms.TextBox
        Me.Txt_LayerText = New System.Windows.Forms.TextBox
        Me.Label_Line = New System.Windows.Forms.Label
        Me.Label_Text = New System.Windows.Forms.Label
        Me.TextColor = New System.Windows.Forms.GroupBox
        Me.Cmd_TxtClr = New System.Windows.Forms.Button
        Me.Txt_TxtClrIndex = New System.Windows.Forms.TextBox
        Me.Opt_TxtClrByAcad = New System.Windows.Forms.RadioButton
        Me.Opt_TxtClrByExcel = New System.Windows.Forms.RadioButton
        Me.Opt_TxtClrByLayer = New System.Windows.Forms.RadioButton
        Me._Label1_2 = New System.Windows.Forms.Label
        Me.LineColor = New System.Windows.Forms.GroupBox
        Me.Cmd_LineClr = New System.Windows.Forms.Button
        Me.Txt_LineClrIndex = New System.Windows.Forms.TextBox
        Me.Opt_LineClrByAcad = New System.Windows.Forms.RadioButton
        Me.Opt_LineClrByExcel = New System.Windows.Forms.RadioButton
        Me.Opt_LineClrByLayer = New System.Windows.Forms.RadioButton
        Me._Label2_2 = New System.Windows.Forms.Label
        Me.Frame1 = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
        Me.Frame2 = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
        Me.Frame3 = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
        Me.Label1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.Label2 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.Tab_Func_Sel.SuspendLayout()
        Me._Tab_Func_Sel_TabPage0.SuspendLayout()
        Me._Frame2_0.SuspendLayout()
        Me._Frame1_0.SuspendLayout()
        Me.Frame_ExcelObject.SuspendLayout()
        Me.TableStyle.SuspendLayout()
        Me._Tab_Func_Sel_TabPage1.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me._Frame3_0.SuspendLayout()
        Me._Tab_Func_Sel_TabPage2.SuspendLayout()
        Me._Frame2_1.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame6.SuspendLayout()
        Me._Tab_Func_Sel_TabPage3.SuspendLayout()
        Me.Layer.SuspendLayout()
        Me.TextColor.SuspendLayout()
        Me.LineColor.SuspendLayout()
        Me.SuspendLayout()
        Me.ToolTip1.Active = True
        CType(Me.Frame1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Frame2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Frame3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Text = "Setup"
        Me.ClientSize = New System.Drawing.Size(354, 340)
        Me.Location = New System.Drawing.Point(4, 30)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.ControlBox = True
        Me.Enabled = True
        Me.KeyPreview = False
        Me.MaximizeBox = True
        Me.MinimizeBox = True
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = True
        Me.HelpButton = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.Name = "Frm_Setup_All"
        Me.Cmd_Cancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CancelButton = Me.Cmd_Cancel
        Me.Cmd_Cancel.Text = "&Cancel"
        Me.Cmd_Cancel.Size = New System.Drawing.Size(68, 21)
        Me.Cmd_Cancel.Location = New System.Drawing.Point(136, 312)
        Me.Cmd_Cancel.TabIndex = 0
        Me.Cmd_Cancel.BackColor = System.Drawing.SystemColors.Control
        Me.Cmd_Cancel.CausesValidation = True
        Me.Cmd_Cancel.Enabled = True
        Me.Cmd_Cancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Cmd_Cancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.Cmd_Cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cmd_Cancel.TabStop = True
        Me.Cmd_Cancel.Name = "Cmd_Cancel"
        Me.Default_Renamed.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Default_Renamed.Text = "&Default "
        Me.Default_Renamed.Size = New System.Drawing.Size(71, 21)
        Me.Default_Renamed.Location = New System.Drawing.Point(232, 312)
        Me.Default_Renamed.TabIndex = 1
        Me.Default_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.Default_Renamed.CausesValidation = True
        Me.Default_Renamed.Enabled = True
        Me.Default_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Default_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.Default_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Default_Renamed.TabStop = True
        Me.Default_Renamed.Name = "Default_Renamed"
        Me.Cmd_Ok.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Cmd_Ok.Text = "&OK"
        Me.AcceptButton = Me.Cmd_Ok
        Me.Cmd_Ok.Size = New System.Drawing.Size(68, 21)
        Me.Cmd_Ok.Location = New System.Drawing.Point(40, 312)
        Me.Cmd_Ok.TabIndex = 2
        Me.Cmd_Ok.BackColor = System.Drawing.SystemColors.Control
        Me.Cmd_Ok.CausesValidation = True
        Me.Cmd_Ok.Enabled = True
        Me.Cmd_Ok.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Cmd_Ok.Cursor = System.Windows.Forms.Cursors.Default
        Me.Cmd_Ok.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cmd_Ok.TabStop = True
        Me.Cmd_Ok.Name = "Cmd_Ok"
        Me.Tab_Func_Sel.Size = New System.Drawing.Size(355, 305)
        Me.Tab_Func_Sel.Location = New System.Drawing.Point(0, 0)
        Me.Tab_Func_Sel.TabIndex = 4
        Me.Tab_Func_Sel.ItemSize = New System.Drawing.Size(42, 18)
        Me.Tab_Func_Sel.Name = "Tab_Func_Sel"
        Me._Tab_Func_Sel_TabPage0.Text = "Object"
        Me._Frame2_0.Text = "Text Object Style"
        Me._Frame2_0.Size = New System.Drawing.Size(297, 49)
        Me._Frame2_0.Location = New System.Drawing.Point(16, 88)
        Me._Frame2_0.TabIndex = 40
        Me._Frame2_0.BackColor = System.Drawing.SystemColors.Control
        Me._Frame2_0.Enabled = True
        Me._Frame2_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame2_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame2_0.Visible = True
        Me._Frame2_0.Padding = New System.Windows.Forms.Padding(0)
        Me._Frame2_0.Name = "_Frame2_0"
        Me.Option_Text_Text.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Option_Text_Text.Text = "Text"
        Me.Option_Text_Text.Size = New System.Drawing.Size(73, 17)
        Me.Option_Text_Text.Location = New System.Drawing.Point(16, 24)
        Me.Option_Text_Text.TabIndex = 42
        Me.Option_Text_Text.Checked = True
        Me.Option_Text_Text.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Option_Text_Text.BackColor = System.Drawing.SystemColors.Control
        Me.Option_Text_Text.CausesValidation = True
        Me.Option_Text_Text.Enabled = True
        Me.Option_Text_Text.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option_Text_Text.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option_Text_Text.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option_Text_Text.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Option_Text_Text.TabStop = True
        Me.Option_Text_Text.Visible = True
        Me.Option_Text_Text.Name = "Option_Text_Text"
        Me.Option_Text_MText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Option_Text_MText.Text = "MText"
        Me.Option_Text_MText.Size = New System.Drawing.Size(81, 17)
        Me.Option_Text_MText.Location = New System.Drawing.Point(176, 24)
        Me.Option_Text_MText.TabIndex = 41
        Me.Option_Text_MText.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Option_Text_MText.BackColor = System.Drawing.SystemColors.Control
        Me.Option_Text_MText.CausesValidation = True
        Me.Option_Text_MText.Enabled = True
        Me.Option_Text_MText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option_Text_MText.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option_Text_MText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option_Text_MText.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Option_Text_MText.TabStop = True
        Me.Option_Text_MText.Checked = False
        Me.Option_Text_MText.Visible = True
        Me.Option_Text_MText.Name = "Option_Text_MText"
        Me._Frame1_0.Text = "Border Object Style"
        Me._Frame1_0.Size = New System.Drawing.Size(297, 49)
        Me._Frame1_0.Location = New System.Drawing.Point(16, 32)
        Me._Frame1_0.TabIndex = 43
        Me._Frame1_0.BackColor = System.Drawing.SystemColors.Control
        Me._Frame1_0.Enabled = True
        Me._Frame1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame1_0.Visible = True
        Me._Frame1_0.Padding = New System.Windows.Forms.Padding(0)
        Me._Frame1_0.Name = "_Frame1_0"
        Me.Option_Border_Pline.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Option_Border_Pline.Text = "Pline"
        Me.Option_Border_Pline.Size = New System.Drawing.Size(57, 25)
        Me.Option_Border_Pline.Location = New System.Drawing.Point(176, 16)
        Me.Option_Border_Pline.TabIndex = 45
        Me.Option_Border_Pline.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Option_Border_Pline.BackColor = System.Drawing.SystemColors.Control
        Me.Option_Border_Pline.CausesValidation = True
        Me.Option_Border_Pline.Enabled = True
        Me.Option_Border_Pline.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option_Border_Pline.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option_Border_Pline.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option_Border_Pline.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Option_Border_Pline.TabStop = True
        Me.Option_Border_Pline.Checked = False
        Me.Option_Border_Pline.Visible = True
        Me.Option_Border_Pline.Name = "Option_Border_Pline"
        Me.Option_Border_Line.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Option_Border_Line.Text = "Line"
        Me.Option_Border_Line.Size = New System.Drawing.Size(57, 25)
        Me.Option_Border_Line.Location = New System.Drawing.Point(16, 16)
        Me.Option_Border_Line.TabIndex = 44
        Me.Option_Border_Line.Checked = True
        Me.Option_Border_Line.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Option_Border_Line.BackColor = System.Drawing.SystemColors.Control
        Me.Option_Border_Line.CausesValidation = True
        Me.Option_Border_Line.Enabled = True
        Me.Option_Border_Line.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option_Border_Line.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option_Border_Line.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option_Border_Line.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Option_Border_Line.TabStop = True
        Me.Option_Border_Line.Visible = True
        Me.Option_Border_Line.Name = "Option_Border_Line"
        Me.Frame_ExcelObject.Text = "Import Excel Object"
        Me.Frame_ExcelObject.Size = New System.Drawing.Size(297, 89)
        Me.Frame_ExcelObject.Location = New System.Drawing.Point(16, 144)
        Me.Frame_ExcelObject.TabIndex = 46
        Me.Frame_ExcelObject.BackColor = System.Drawing.SystemColors.Control
        Me.Frame_ExcelObject.Enabled = True
        Me.Frame_ExcelObject.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame_ExcelObject.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame_ExcelObject.Visible = True
        Me.Frame_ExcelObject.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame_ExcelObject.Name = "Frame_ExcelObject"
        Me.Chk_AutoShape.Text = "AutoShape"
        Me.Chk_AutoShape.Size = New System.Drawing.Size(73, 25)
        Me.Chk_AutoShape.Location = New System.Drawing.Point(152, 48)
        Me.Chk_AutoShape.TabIndex = 53
        Me.Chk_AutoShape.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_AutoShape.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Chk_AutoShape.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.Chk_AutoShape.BackColor = System.Drawing.SystemColors.Control
        Me.Chk_AutoShape.CausesValidation = True
        Me.Chk_AutoShape.Enabled = True
        Me.Chk_AutoShape.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Chk_AutoShape.Cursor = System.Windows.Forms.Cursors.Default
        Me.Chk_AutoShape.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Chk_AutoShape.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Chk_AutoShape.TabStop = True
        Me.Chk_AutoShape.Visible = True
        Me.Chk_AutoShape.Name = "Chk_AutoShape"
        Me.Chk_Chart.Text = "Chart"
        Me.Chk_Chart.Size = New System.Drawing.Size(57, 25)
        Me.Chk_Chart.Location = New System.Drawing.Point(80, 48)
        Me.Chk_Chart.TabIndex = 52
        Me.Chk_Chart.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_Chart.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Chk_Chart.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.Chk_Chart.BackColor = System.Drawing.SystemColors.Control
        Me.Chk_Chart.CausesValidation = True
        Me.Chk_Chart.Enabled = True
        Me.Chk_Chart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Chk_Chart.Cursor = System.Windows.Forms.Cursors.Default
        Me.Chk_Chart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Chk_Chart.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Chk_Chart.TabStop = True
        Me.Chk_Chart.Visible = True
        Me.Chk_Chart.Name = "Chk_Chart"
        Me.Chk_Picture.Text = "Picture"
        Me.Chk_Picture.Size = New System.Drawing.Size(57, 25)
        Me.Chk_Picture.Location = New System.Drawing.Point(8, 48)
        Me.Chk_Picture.TabIndex = 51
        Me.Chk_Picture.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_Picture.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Chk_Picture.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.Chk_Picture.BackColor = System.Drawing.SystemColors.Control
        Me.Chk_Picture.CausesValidation = True
        Me.Chk_Picture.Enabled = True
        Me.Chk_Picture.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Chk_Picture.Cursor = System.Windows.Forms.Cursors.Default
        Me.Chk_Picture.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Chk_Picture.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Chk_Picture.TabStop = True
        Me.Chk_Picture.Visible = True
        Me.Chk_Picture.Name = "Chk_Picture"
        Me.Chk_Pattern.Text = "Pattern"
        Me.Chk_Pattern.Size = New System.Drawing.Size(57, 17)
        Me.Chk_Pattern.Location = New System.Drawing.Point(232, 24)
        Me.Chk_Pattern.TabIndex = 50
        Me.Chk_Pattern.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_Pattern.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Chk_Pattern.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.Chk_Pattern.BackColor = System.Drawing.SystemColors.Control
        Me.Chk_Pattern.CausesValidation = True
        Me.Chk_Pattern.Enabled = True
        Me.Chk_Pattern.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Chk_Pattern.Cursor = System.Windows.Forms.Cursors.Default
        Me.Chk_Pattern.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Chk_Pattern.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Chk_Pattern.TabStop = True
        Me.Chk_Pattern.Visible = True
        Me.Chk_Pattern.Name = "Chk_Pattern"
        Me.Chk_Shading.Text = "Shading"
        Me.Chk_Shading.Size = New System.Drawing.Size(65, 17)
        Me.Chk_Shading.Location = New System.Drawing.Point(152, 24)
        Me.Chk_Shading.TabIndex = 49
        Me.Chk_Shading.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_Shading.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Chk_Shading.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.Chk_Shading.BackColor = System.Drawing.SystemColors.Control
        Me.Chk_Shading.CausesValidation = True
        Me.Chk_Shading.Enabled = True
        Me.Chk_Shading.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Chk_Shading.Cursor = System.Windows.Forms.Cursors.Default
        Me.Chk_Shading.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Chk_Shading.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Chk_Shading.TabStop = True
        Me.Chk_Shading.Visible = True
        Me.Chk_Shading.Name = "Chk_Shading"
        Me.Chk_Border.Text = "Border"
        Me.Chk_Border.Size = New System.Drawing.Size(57, 17)
        Me.Chk_Border.Location = New System.Drawing.Point(80, 24)
        Me.Chk_Border.TabIndex = 48
        Me.Chk_Border.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_Border.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Chk_Border.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.Chk_Border.BackColor = System.Drawing.SystemColors.Control
        Me.Chk_Border.CausesValidation = True
        Me.Chk_Border.Enabled = True
        Me.Chk_Border.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Chk_Border.Cursor = System.Windows.Forms.Cursors.Default
        Me.Chk_Border.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Chk_Border.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Chk_Border.TabStop = True
        Me.Chk_Border.Visible = True
        Me.Chk_Border.Name = "Chk_Border"
        Me.Chk_Text.Text = "Text"
        Me.Chk_Text.Size = New System.Drawing.Size(49, 17)
        Me.Chk_Text.Location = New System.Drawing.Point(8, 24)
        Me.Chk_Text.TabIndex = 47
        Me.Chk_Text.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_Text.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Chk_Text.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.Chk_Text.BackColor = System.Drawing.SystemColors.Control
        Me.Chk_Text.CausesValidation = True
        Me.Chk_Text.Enabled = True
        Me.Chk_Text.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Chk_Text.Cursor = System.Windows.Forms.Cursors.Default
        Me.Chk_Text.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Chk_Text.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Chk_Text.TabStop = True
        Me.Chk_Text.Visible = True
        Me.Chk_Text.Name = "Chk_Text"
        Me.TableStyle.Text = "Table Style"
        Me.TableStyle.Size = New System.Drawing.Size(297, 57)
        Me.TableStyle.Location = New System.Drawing.Point(16, 240)
        Me.TableStyle.TabIndex = 54
        Me.TableStyle.BackColor = System.Drawing.SystemColors.Control
        Me.TableStyle.Enabled = True
        Me.TableStyle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TableStyle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TableStyle.Visible = True
        Me.TableStyle.Padding = New System.Windows.Forms.Padding(0)
        Me.TableStyle.Name = "TableStyle"
        Me.Opt_ACAD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_ACAD.Text = "CAD Table"
        Me.Opt_ACAD.Enabled = False
        Me.Opt_ACAD.Size = New System.Drawing.Size(121, 17)
        Me.Opt_ACAD.Location = New System.Drawing.Point(144, 24)
        Me.Opt_ACAD.TabIndex = 56
        Me.Opt_ACAD.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_ACAD.BackColor = System.Drawing.SystemColors.Control
        Me.Opt_ACAD.CausesValidation = True
        Me.Opt_ACAD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opt_ACAD.Cursor = System.Windows.Forms.Cursors.Default
        Me.Opt_ACAD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Opt_ACAD.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Opt_ACAD.TabStop = True
        Me.Opt_ACAD.Checked = False
        Me.Opt_ACAD.Visible = True
        Me.Opt_ACAD.Name = "Opt_ACAD"
        Me.Opt_Anon.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_Anon.Text = "Anonymous Block"
        Me.Opt_Anon.Size = New System.Drawing.Size(113, 17)
        Me.Opt_Anon.Location = New System.Drawing.Point(8, 24)
        Me.Opt_Anon.TabIndex = 55
        Me.Opt_Anon.Checked = True
        Me.Opt_Anon.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_Anon.BackColor = System.Drawing.SystemColors.Control
        Me.Opt_Anon.CausesValidation = True
        Me.Opt_Anon.Enabled = True
        Me.Opt_Anon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opt_Anon.Cursor = System.Windows.Forms.Cursors.Default
        Me.Opt_Anon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Opt_Anon.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Opt_Anon.TabStop = True
        Me.Opt_Anon.Visible = True
        Me.Opt_Anon.Name = "Opt_Anon"
        Me._Tab_Func_Sel_TabPage1.Text = "Scale"
        Me.Frame5.Text = "Font Size Scale"
        Me.Frame5.Size = New System.Drawing.Size(289, 121)
        Me.Frame5.Location = New System.Drawing.Point(16, 128)
        Me.Frame5.TabIndex = 5
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Enabled = True
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Visible = True
        Me.Frame5.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame5.Name = "Frame5"
        Me.Chk_AutoFitCell.Text = "Autofit font height to cell"
        Me.Chk_AutoFitCell.Size = New System.Drawing.Size(233, 17)
        Me.Chk_AutoFitCell.Location = New System.Drawing.Point(48, 24)
        Me.Chk_AutoFitCell.TabIndex = 8
        Me.Chk_AutoFitCell.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_AutoFitCell.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Chk_AutoFitCell.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.Chk_AutoFitCell.BackColor = System.Drawing.SystemColors.Control
        Me.Chk_AutoFitCell.CausesValidation = True
        Me.Chk_AutoFitCell.Enabled = True
        Me.Chk_AutoFitCell.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Chk_AutoFitCell.Cursor = System.Windows.Forms.Cursors.Default
        Me.Chk_AutoFitCell.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Chk_AutoFitCell.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Chk_AutoFitCell.TabStop = True
        Me.Chk_AutoFitCell.Visible = True
        Me.Chk_AutoFitCell.Name = "Chk_AutoFitCell"
        Me.Txt_Font_Excel.AutoSize = False
        Me.Txt_Font_Excel.BackColor = System.Drawing.SystemColors.Control
        Me.Txt_Font_Excel.Enabled = False
        Me.Txt_Font_Excel.Size = New System.Drawing.Size(73, 25)
        Me.Txt_Font_Excel.Location = New System.Drawing.Point(168, 80)
        Me.Txt_Font_Excel.TabIndex = 7
        Me.Txt_Font_Excel.Text = "12"
        Me.Txt_Font_Excel.AcceptsReturn = True
        Me.Txt_Font_Excel.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Txt_Font_Excel.CausesValidation = True
        Me.Txt_Font_Excel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Txt_Font_Excel.HideSelection = True
        Me.Txt_Font_Excel.ReadOnly = False
        Me.Txt_Font_Excel.MaxLength = 0
        Me.Txt_Font_Excel.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Txt_Font_Excel.Multiline = False
        Me.Txt_Font_Excel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Txt_Font_Excel.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.Txt_Font_Excel.TabStop = True
        Me.Txt_Font_Excel.Visible = True
        Me.Txt_Font_Excel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Txt_Font_Excel.Name = "Txt_Font_Excel"
        Me.Txt_Font_CAD.AutoSize = False
        Me.Txt_Font_CAD.BackColor = System.Drawing.SystemColors.Control
        Me.Txt_Font_CAD.Enabled = False
        Me.Txt_Font_CAD.Size = New System.Drawing.Size(73, 25)
        Me.Txt_Font_CAD.Location = New System.Drawing.Point(56, 80)
        Me.Txt_Font_CAD.TabIndex = 6
        Me.Txt_Font_CAD.Text = "8.28"
        Me.Txt_Font_CAD.AcceptsReturn = True
        Me.Txt_Font_CAD.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Txt_Font_CAD.CausesValidation = True
        Me.Txt_Font_CAD.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Txt_Font_CAD.HideSelection = True
        Me.Txt_Font_CAD.ReadOnly = False
        Me.Txt_Font_CAD.MaxLength = 0
        Me.Txt_Font_CAD.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Txt_Font_CAD.Multiline = False
        Me.Txt_Font_CAD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Txt_Font_CAD.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.Txt_Font_CAD.TabStop = True
        Me.Txt_Font_CAD.Visible = True
        Me.Txt_Font_CAD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Txt_Font_CAD.Name = "Txt_Font_CAD"
        Me._Label2_6.Text = "Excel Points"
        Me._Label2_6.Size = New System.Drawing.Size(97, 25)
        Me._Label2_6.Location = New System.Drawing.Point(168, 56)
        Me._Label2_6.TabIndex = 11
        Me._Label2_6.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me._Label2_6.BackColor = System.Drawing.SystemColors.Control
        Me._Label2_6.Enabled = True
        Me._Label2_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label2_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label2_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label2_6.UseMnemonic = True
        Me._Label2_6.Visible = True
        Me._Label2_6.AutoSize = False
        Me._Label2_6.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me._Label2_6.Name = "_Label2_6"
        Me._Label1_6.Text = "CAD drawing unit"
        Me._Label1_6.Size = New System.Drawing.Size(97, 17)
        Me._Label1_6.Location = New System.Drawing.Point(48, 56)
        Me._Label1_6.TabIndex = 10
        Me._Label1_6.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me._Label1_6.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_6.Enabled = True
        Me._Label1_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_6.UseMnemonic = True
        Me._Label1_6.Visible = True
        Me._Label1_6.AutoSize = False
        Me._Label1_6.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me._Label1_6.Name = "_Label1_6"
        Me._Label2_10.Text = "="
        Me._Label2_10.Size = New System.Drawing.Size(9, 17)
        Me._Label2_10.Location = New System.Drawing.Point(144, 56)
        Me._Label2_10.TabIndex = 9
        Me._Label2_10.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me._Label2_10.BackColor = System.Drawing.SystemColors.Control
        Me._Label2_10.Enabled = True
        Me._Label2_10.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label2_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label2_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label2_10.UseMnemonic = True
        Me._Label2_10.Visible = True
        Me._Label2_10.AutoSize = False
        Me._Label2_10.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me._Label2_10.Name = "_Label2_10"
        Me._Frame3_0.Text = "Basic Scale"
        Me._Frame3_0.Size = New System.Drawing.Size(289, 81)
        Me._Frame3_0.Location = New System.Drawing.Point(16, 32)
        Me._Frame3_0.TabIndex = 34
        Me._Frame3_0.BackColor = System.Drawing.SystemColors.Control
        Me._Frame3_0.Enabled = True
        Me._Frame3_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame3_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame3_0.Visible = True
        Me._Frame3_0.Padding = New System.Windows.Forms.Padding(0)
        Me._Frame3_0.Name = "_Frame3_0"
        Me.Txt_Scale_Excel.AutoSize = False
        Me.Txt_Scale_Excel.Size = New System.Drawing.Size(81, 25)
        Me.Txt_Scale_Excel.Location = New System.Drawing.Point(160, 48)
        Me.Txt_Scale_Excel.TabIndex = 36
        Me.Txt_Scale_Excel.Text = "1"
        Me.Txt_Scale_Excel.AcceptsReturn = True
        Me.Txt_Scale_Excel.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Txt_Scale_Excel.BackColor = System.Drawing.SystemColors.Window
        Me.Txt_Scale_Excel.CausesValidation = True
        Me.Txt_Scale_Excel.Enabled = True
        Me.Txt_Scale_Excel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Txt_Scale_Excel.HideSelection = True
        Me.Txt_Scale_Excel.ReadOnly = False
        Me.Txt_Scale_Excel.MaxLength = 0
        Me.Txt_Scale_Excel.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Txt_Scale_Excel.Multiline = False
        Me.Txt_Scale_Excel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Txt_Scale_Excel.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.Txt_Scale_Excel.TabStop = True
        Me.Txt_Scale_Excel.Visible = True
        Me.Txt_Scale_Excel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Txt_Scale_Excel.Name = "Txt_Scale_Excel"
        Me.Txt_Scale_CAD.AutoSize = False
        Me.Txt_Scale_CAD.Size = New System.Drawing.Size(73, 25)
        Me.Txt_Scale_CAD.Location = New System.Drawing.Point(40, 48)
        Me.Txt_Scale_CAD.TabIndex = 35
        Me.Txt_Scale_CAD.Text = "1"
        Me.Txt_Scale_CAD.AcceptsReturn = True
        Me.Txt_Scale_CAD.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Txt_Scale_CAD.BackColor = System.Drawing.SystemColors.Window
        Me.Txt_Scale_CAD.CausesValidation = True
        Me.Txt_Scale_CAD.Enabled = True
        Me.Txt_Scale_CAD.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Txt_Scale_CAD.HideSelection = True
        Me.Txt_Scale_CAD.ReadOnly = False
        Me.Txt_Scale_CAD.MaxLength = 0
        Me.Txt_Scale_CAD.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Txt_Scale_CAD.Multiline = False
        Me.Txt_Scale_CAD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Txt_Scale_CAD.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.Txt_Scale_CAD.TabStop = True
        Me.Txt_Scale_CAD.Visible = True
        Me.Txt_Scale_CAD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Txt_Scale_CAD.Name = "Txt_Scale_CAD"
        Me._Label1_0.Text = "CAD drawing unit"
        Me._Label1_0.Size = New System.Drawing.Size(97, 17)
        Me._Label1_0.Location = New System.Drawing.Point(32, 24)
        Me._Label1_0.TabIndex = 39
        Me._Label1_0.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me._Label1_0.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_0.Enabled = True
        Me._Label1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_0.UseMnemonic = True
        Me._Label1_0.Visible = True
        Me._Label1_0.AutoSize = False
        Me._Label1_0.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me._Label1_0.Name = "_Label1_0"
        Me._Label2_0.Text = "Excel Points"
        Me._Label2_0.Size = New System.Drawing.Size(97, 25)
        Me._Label2_0.Location = New System.Drawing.Point(152, 24)
        Me._Label2_0.TabIndex = 38
        Me._Label2_0.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me._Label2_0.BackColor = System.Drawing.SystemColors.Control
        Me._Label2_0.Enabled = True
        Me._Label2_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label2_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label2_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label2_0.UseMnemonic = True
        Me._Label2_0.Visible = True
        Me._Label2_0.AutoSize = False
        Me._Label2_0.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me._Label2_0.Name = "_Label2_0"
        Me._Label2_7.Text = "="
        Me._Label2_7.Size = New System.Drawing.Size(9, 17)
        Me._Label2_7.Location = New System.Drawing.Point(128, 56)
        Me._Label2_7.TabIndex = 37
        Me._Label2_7.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me._Label2_7.BackColor = System.Drawing.SystemColors.Control
        Me._Label2_7.Enabled = True
        Me._Label2_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label2_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label2_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label2_7.UseMnemonic = True
        Me._Label2_7.Visible = True
        Me._Label2_7.AutoSize = False
        Me._Label2_7.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me._Label2_7.Name = "_Label2_7"
        Me._Tab_Func_Sel_TabPage2.Text = "Font"
        Me._Frame2_1.Text = "Text Font Using"
        Me._Frame2_1.Size = New System.Drawing.Size(271, 54)
        Me._Frame2_1.Location = New System.Drawing.Point(32, 40)
        Me._Frame2_1.TabIndex = 31
        Me._Frame2_1.BackColor = System.Drawing.SystemColors.Control
        Me._Frame2_1.Enabled = True
        Me._Frame2_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame2_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame2_1.Visible = True
        Me._Frame2_1.Padding = New System.Windows.Forms.Padding(0)
        Me._Frame2_1.Name = "_Frame2_1"
        Me.Opt_AcadFont.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_AcadFont.Text = "CAD Fonts"
        Me.Opt_AcadFont.Size = New System.Drawing.Size(106, 22)
        Me.Opt_AcadFont.Location = New System.Drawing.Point(136, 24)
        Me.Opt_AcadFont.TabIndex = 33
        Me.Opt_AcadFont.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_AcadFont.BackColor = System.Drawing.SystemColors.Control
        Me.Opt_AcadFont.CausesValidation = True
        Me.Opt_AcadFont.Enabled = True
        Me.Opt_AcadFont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opt_AcadFont.Cursor = System.Windows.Forms.Cursors.Default
        Me.Opt_AcadFont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Opt_AcadFont.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Opt_AcadFont.TabStop = True
        Me.Opt_AcadFont.Checked = False
        Me.Opt_AcadFont.Visible = True
        Me.Opt_AcadFont.Name = "Opt_AcadFont"
        Me.Opt_ExcelFont.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_ExcelFont.Text = "Excel Fonts"
        Me.Opt_ExcelFont.Size = New System.Drawing.Size(93, 24)
        Me.Opt_ExcelFont.Location = New System.Drawing.Point(16, 22)
        Me.Opt_ExcelFont.TabIndex = 32
        Me.Opt_ExcelFont.Checked = True
        Me.Opt_ExcelFont.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_ExcelFont.BackColor = System.Drawing.SystemColors.Control
        Me.Opt_ExcelFont.CausesValidation = True
        Me.Opt_ExcelFont.Enabled = True
        Me.Opt_ExcelFont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opt_ExcelFont.Cursor = System.Windows.Forms.Cursors.Default
        Me.Opt_ExcelFont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Opt_ExcelFont.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Opt_ExcelFont.TabStop = True
        Me.Opt_ExcelFont.Visible = True
        Me.Opt_ExcelFont.Name = "Opt_ExcelFont"
        Me.Chk_DisplayFontMap.Text = "Display Font Map Dialog When Importing Excel File"
        Me.Chk_DisplayFontMap.Size = New System.Drawing.Size(297, 25)
        Me.Chk_DisplayFontMap.Location = New System.Drawing.Point(32, 104)
        Me.Chk_DisplayFontMap.TabIndex = 3
        Me.Chk_DisplayFontMap.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Chk_DisplayFontMap.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.Chk_DisplayFontMap.BackColor = System.Drawing.SystemColors.Control
        Me.Chk_DisplayFontMap.CausesValidation = True
        Me.Chk_DisplayFontMap.Enabled = True
        Me.Chk_DisplayFontMap.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Chk_DisplayFontMap.Cursor = System.Windows.Forms.Cursors.Default
        Me.Chk_DisplayFontMap.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Chk_DisplayFontMap.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Chk_DisplayFontMap.TabStop = True
        Me.Chk_DisplayFontMap.CheckState = System.Windows.Forms.CheckState.Unchecked
        Me.Chk_DisplayFontMap.Visible = True
        Me.Chk_DisplayFontMap.Name = "Chk_DisplayFontMap"
        Me.Frame4.Text = "Excel Reverse Option"
        Me.Frame4.Size = New System.Drawing.Size(273, 57)
        Me.Frame4.Location = New System.Drawing.Point(32, 136)
        Me.Frame4.TabIndex = 57
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Enabled = True
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Visible = True
        Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4.Name = "Frame4"
        Me.Opt_ExcelReverse_Rev.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_ExcelReverse_Rev.Text = "Reversed"
        Me.Opt_ExcelReverse_Rev.Size = New System.Drawing.Size(89, 33)
        Me.Opt_ExcelReverse_Rev.Location = New System.Drawing.Point(136, 16)
        Me.Opt_ExcelReverse_Rev.TabIndex = 59
        Me.Opt_ExcelReverse_Rev.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_ExcelReverse_Rev.BackColor = System.Drawing.SystemColors.Control
        Me.Opt_ExcelReverse_Rev.CausesValidation = True
        Me.Opt_ExcelReverse_Rev.Enabled = True
        Me.Opt_ExcelReverse_Rev.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opt_ExcelReverse_Rev.Cursor = System.Windows.Forms.Cursors.Default
        Me.Opt_ExcelReverse_Rev.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Opt_ExcelReverse_Rev.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Opt_ExcelReverse_Rev.TabStop = True
        Me.Opt_ExcelReverse_Rev.Checked = False
        Me.Opt_ExcelReverse_Rev.Visible = True
        Me.Opt_ExcelReverse_Rev.Name = "Opt_ExcelReverse_Rev"
        Me.Opt_ExcelReverse_Nor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_ExcelReverse_Nor.Text = "Normal"
        Me.Opt_ExcelReverse_Nor.Size = New System.Drawing.Size(105, 33)
        Me.Opt_ExcelReverse_Nor.Location = New System.Drawing.Point(16, 16)
        Me.Opt_ExcelReverse_Nor.TabIndex = 58
        Me.Opt_ExcelReverse_Nor.Checked = True
        Me.Opt_ExcelReverse_Nor.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_ExcelReverse_Nor.BackColor = System.Drawing.SystemColors.Control
        Me.Opt_ExcelReverse_Nor.CausesValidation = True
        Me.Opt_ExcelReverse_Nor.Enabled = True
        Me.Opt_ExcelReverse_Nor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opt_ExcelReverse_Nor.Cursor = System.Windows.Forms.Cursors.Default
        Me.Opt_ExcelReverse_Nor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Opt_ExcelReverse_Nor.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Opt_ExcelReverse_Nor.TabStop = True
        Me.Opt_ExcelReverse_Nor.Visible = True
        Me.Opt_ExcelReverse_Nor.Name = "Opt_ExcelReverse_Nor"
        Me.Frame6.Text = "Text Reverse Option"
        Me.Frame6.Size = New System.Drawing.Size(273, 81)
        Me.Frame6.Location = New System.Drawing.Point(32, 200)
        Me.Frame6.TabIndex = 60
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Enabled = True
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame6.Visible = True
        Me.Frame6.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame6.Name = "Frame6"
        Me.Opt_TextReverse_Char.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_TextReverse_Char.Text = "Characters Reversed"
        Me.Opt_TextReverse_Char.Size = New System.Drawing.Size(185, 17)
        Me.Opt_TextReverse_Char.Location = New System.Drawing.Point(16, 48)
        Me.Opt_TextReverse_Char.TabIndex = 63
        Me.Opt_TextReverse_Char.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_TextReverse_Char.BackColor = System.Drawing.SystemColors.Control
        Me.Opt_TextReverse_Char.CausesValidation = True
        Me.Opt_TextReverse_Char.Enabled = True
        Me.Opt_TextReverse_Char.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opt_TextReverse_Char.Cursor = System.Windows.Forms.Cursors.Default
        Me.Opt_TextReverse_Char.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Opt_TextReverse_Char.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Opt_TextReverse_Char.TabStop = True
        Me.Opt_TextReverse_Char.Checked = False
        Me.Opt_TextReverse_Char.Visible = True
        Me.Opt_TextReverse_Char.Name = "Opt_TextReverse_Char"
        Me.Opt_TextReverse_Word.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_TextReverse_Word.Text = "Words Reversed"
        Me.Opt_TextReverse_Word.Size = New System.Drawing.Size(113, 17)
        Me.Opt_TextReverse_Word.Location = New System.Drawing.Point(136, 24)
        Me.Opt_TextReverse_Word.TabIndex = 62
        Me.Opt_TextReverse_Word.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_TextReverse_Word.BackColor = System.Drawing.SystemColors.Control
        Me.Opt_TextReverse_Word.CausesValidation = True
        Me.Opt_TextReverse_Word.Enabled = True
        Me.Opt_TextReverse_Word.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opt_TextReverse_Word.Cursor = System.Windows.Forms.Cursors.Default
        Me.Opt_TextReverse_Word.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Opt_TextReverse_Word.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Opt_TextReverse_Word.TabStop = True
        Me.Opt_TextReverse_Word.Checked = False
        Me.Opt_TextReverse_Word.Visible = True
        Me.Opt_TextReverse_Word.Name = "Opt_TextReverse_Word"
        Me.Opt_TextReverse_Nor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_TextReverse_Nor.Text = "Normal"
        Me.Opt_TextReverse_Nor.Size = New System.Drawing.Size(81, 17)
        Me.Opt_TextReverse_Nor.Location = New System.Drawing.Point(16, 24)
        Me.Opt_TextReverse_Nor.TabIndex = 61
        Me.Opt_TextReverse_Nor.Checked = True
        Me.Opt_TextReverse_Nor.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_TextReverse_Nor.BackColor = System.Drawing.SystemColors.Control
        Me.Opt_TextReverse_Nor.CausesValidation = True
        Me.Opt_TextReverse_Nor.Enabled = True
        Me.Opt_TextReverse_Nor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opt_TextReverse_Nor.Cursor = System.Windows.Forms.Cursors.Default
        Me.Opt_TextReverse_Nor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Opt_TextReverse_Nor.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Opt_TextReverse_Nor.TabStop = True
        Me.Opt_TextReverse_Nor.Visible = True
        Me.Opt_TextReverse_Nor.Name = "Opt_TextReverse_Nor"
        Me._Tab_Func_Sel_TabPage3.Text = "Layer  Color"
        Me.Layer.Text = "Layer Overrides"
        Me.Layer.Size = New System.Drawing.Size(325, 57)
        Me.Layer.Location = New System.Drawing.Point(16, 32)
        Me.Layer.TabIndex = 12
        Me.Layer.BackColor = System.Drawing.SystemColors.Control
        Me.Layer.Enabled = True
        Me.Layer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Layer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Layer.Visible = True
        Me.Layer.Padding = New System.Windows.Forms.Padding(0)
        Me.Layer.Name = "Layer"
        Me.Txt_LayerLine.AutoSize = False
        Me.Txt_LayerLine.Size = New System.Drawing.Size(105, 25)
        Me.Txt_LayerLine.Location = New System.Drawing.Point(56, 24)
        Me.Txt_LayerLine.TabIndex = 14
        Me.Txt_LayerLine.AcceptsReturn = True
        Me.Txt_LayerLine.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Txt_LayerLine.BackColor = System.Drawing.SystemColors.Window
        Me.Txt_LayerLine.CausesValidation = True
        Me.Txt_LayerLine.Enabled = True
        Me.Txt_LayerLine.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Txt_LayerLine.HideSelection = True
        Me.Txt_LayerLine.ReadOnly = False
        Me.Txt_LayerLine.MaxLength = 0
        Me.Txt_LayerLine.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Txt_LayerLine.Multiline = False
        Me.Txt_LayerLine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Txt_LayerLine.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.Txt_LayerLine.TabStop = True
        Me.Txt_LayerLine.Visible = True
        Me.Txt_LayerLine.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Txt_LayerLine.Name = "Txt_LayerLine"
        Me.Txt_LayerText.AutoSize = False
        Me.Txt_LayerText.Size = New System.Drawing.Size(113, 25)
        Me.Txt_LayerText.Location = New System.Drawing.Point(200, 24)
        Me.Txt_LayerText.TabIndex = 13
        Me.Txt_LayerText.AcceptsReturn = True
        Me.Txt_LayerText.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Txt_LayerText.BackColor = System.Drawing.SystemColors.Window
        Me.Txt_LayerText.CausesValidation = True
        Me.Txt_LayerText.Enabled = True
        Me.Txt_LayerText.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Txt_LayerText.HideSelection = True
        Me.Txt_LayerText.ReadOnly = False
        Me.Txt_LayerText.MaxLength = 0
        Me.Txt_LayerText.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Txt_LayerText.Multiline = False
        Me.Txt_LayerText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Txt_LayerText.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.Txt_LayerText.TabStop = True
        Me.Txt_LayerText.Visible = True
        Me.Txt_LayerText.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Txt_LayerText.Name = "Txt_LayerText"
        Me.Label_Line.Text = "Line:"
        Me.Label_Line.Size = New System.Drawing.Size(49, 17)
        Me.Label_Line.Location = New System.Drawing.Point(8, 32)
        Me.Label_Line.TabIndex = 16
        Me.Label_Line.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label_Line.BackColor = System.Drawing.SystemColors.Control
        Me.Label_Line.Enabled = True
        Me.Label_Line.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_Line.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label_Line.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label_Line.UseMnemonic = True
        Me.Label_Line.Visible = True
        Me.Label_Line.AutoSize = False
        Me.Label_Line.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label_Line.Name = "Label_Line"
        Me.Label_Text.Text = "Text:"
        Me.Label_Text.Size = New System.Drawing.Size(33, 17)
        Me.Label_Text.Location = New System.Drawing.Point(168, 32)
        Me.Label_Text.TabIndex = 15
        Me.Label_Text.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label_Text.BackColor = System.Drawing.SystemColors.Control
        Me.Label_Text.Enabled = True
        Me.Label_Text.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_Text.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label_Text.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label_Text.UseMnemonic = True
        Me.Label_Text.Visible = True
        Me.Label_Text.AutoSize = False
        Me.Label_Text.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label_Text.Name = "Label_Text"
        Me.TextColor.Text = "Text Color Overrides"
        Me.TextColor.Size = New System.Drawing.Size(157, 159)
        Me.TextColor.Location = New System.Drawing.Point(16, 112)
        Me.TextColor.TabIndex = 17
        Me.TextColor.BackColor = System.Drawing.SystemColors.Control
        Me.TextColor.Enabled = True
        Me.TextColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TextColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextColor.Visible = True
        Me.TextColor.Padding = New System.Windows.Forms.Padding(0)
        Me.TextColor.Name = "TextColor"
        Me.Cmd_TxtClr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Cmd_TxtClr.Text = "..."
        Me.Cmd_TxtClr.Enabled = False
        Me.Cmd_TxtClr.Size = New System.Drawing.Size(25, 25)
        Me.Cmd_TxtClr.Location = New System.Drawing.Point(128, 96)
        Me.Cmd_TxtClr.TabIndex = 22
        Me.Cmd_TxtClr.BackColor = System.Drawing.SystemColors.Control
        Me.Cmd_TxtClr.CausesValidation = True
        Me.Cmd_TxtClr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Cmd_TxtClr.Cursor = System.Windows.Forms.Cursors.Default
        Me.Cmd_TxtClr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cmd_TxtClr.TabStop = True
        Me.Cmd_TxtClr.Name = "Cmd_TxtClr"
        Me.Txt_TxtClrIndex.AutoSize = False
        Me.Txt_TxtClrIndex.BackColor = System.Drawing.SystemColors.Control
        Me.Txt_TxtClrIndex.Enabled = False
        Me.Txt_TxtClrIndex.Size = New System.Drawing.Size(65, 25)
        Me.Txt_TxtClrIndex.Location = New System.Drawing.Point(56, 96)
        Me.Txt_TxtClrIndex.TabIndex = 21
        Me.Txt_TxtClrIndex.AcceptsReturn = True
        Me.Txt_TxtClrIndex.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Txt_TxtClrIndex.CausesValidation = True
        Me.Txt_TxtClrIndex.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Txt_TxtClrIndex.HideSelection = True
        Me.Txt_TxtClrIndex.ReadOnly = False
        Me.Txt_TxtClrIndex.MaxLength = 0
        Me.Txt_TxtClrIndex.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Txt_TxtClrIndex.Multiline = False
        Me.Txt_TxtClrIndex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Txt_TxtClrIndex.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.Txt_TxtClrIndex.TabStop = True
        Me.Txt_TxtClrIndex.Visible = True
        Me.Txt_TxtClrIndex.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Txt_TxtClrIndex.Name = "Txt_TxtClrIndex"
        Me.Opt_TxtClrByAcad.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_TxtClrByAcad.Text = "By CAD Color"
        Me.Opt_TxtClrByAcad.Size = New System.Drawing.Size(131, 19)
        Me.Opt_TxtClrByAcad.Location = New System.Drawing.Point(14, 74)
        Me.Opt_TxtClrByAcad.TabIndex = 20
        Me.Opt_TxtClrByAcad.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_TxtClrByAcad.BackColor = System.Drawing.SystemColors.Control
        Me.Opt_TxtClrByAcad.CausesValidation = True
        Me.Opt_TxtClrByAcad.Enabled = True
        Me.Opt_TxtClrByAcad.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opt_TxtClrByAcad.Cursor = System.Windows.Forms.Cursors.Default
        Me.Opt_TxtClrByAcad.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Opt_TxtClrByAcad.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Opt_TxtClrByAcad.TabStop = True
        Me.Opt_TxtClrByAcad.Checked = False
        Me.Opt_TxtClrByAcad.Visible = True
        Me.Opt_TxtClrByAcad.Name = "Opt_TxtClrByAcad"
        Me.Opt_TxtClrByExcel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_TxtClrByExcel.Text = "By Excel Color"
        Me.Opt_TxtClrByExcel.Size = New System.Drawing.Size(131, 22)
        Me.Opt_TxtClrByExcel.Location = New System.Drawing.Point(14, 46)
        Me.Opt_TxtClrByExcel.TabIndex = 19
        Me.Opt_TxtClrByExcel.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_TxtClrByExcel.BackColor = System.Drawing.SystemColors.Control
        Me.Opt_TxtClrByExcel.CausesValidation = True
        Me.Opt_TxtClrByExcel.Enabled = True
        Me.Opt_TxtClrByExcel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opt_TxtClrByExcel.Cursor = System.Windows.Forms.Cursors.Default
        Me.Opt_TxtClrByExcel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Opt_TxtClrByExcel.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Opt_TxtClrByExcel.TabStop = True
        Me.Opt_TxtClrByExcel.Checked = False
        Me.Opt_TxtClrByExcel.Visible = True
        Me.Opt_TxtClrByExcel.Name = "Opt_TxtClrByExcel"
        Me.Opt_TxtClrByLayer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_TxtClrByLayer.Text = "By Layer"
        Me.Opt_TxtClrByLayer.Size = New System.Drawing.Size(127, 27)
        Me.Opt_TxtClrByLayer.Location = New System.Drawing.Point(14, 18)
        Me.Opt_TxtClrByLayer.TabIndex = 18
        Me.Opt_TxtClrByLayer.Checked = True
        Me.Opt_TxtClrByLayer.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_TxtClrByLayer.BackColor = System.Drawing.SystemColors.Control
        Me.Opt_TxtClrByLayer.CausesValidation = True
        Me.Opt_TxtClrByLayer.Enabled = True
        Me.Opt_TxtClrByLayer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opt_TxtClrByLayer.Cursor = System.Windows.Forms.Cursors.Default
        Me.Opt_TxtClrByLayer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Opt_TxtClrByLayer.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Opt_TxtClrByLayer.TabStop = True
        Me.Opt_TxtClrByLayer.Visible = True
        Me.Opt_TxtClrByLayer.Name = "Opt_TxtClrByLayer"
        Me._Label1_2.Text = "Color"
        Me._Label1_2.Size = New System.Drawing.Size(34, 17)
        Me._Label1_2.Location = New System.Drawing.Point(17, 103)
        Me._Label1_2.TabIndex = 23
        Me._Label1_2.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me._Label1_2.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_2.Enabled = True
        Me._Label1_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_2.UseMnemonic = True
        Me._Label1_2.Visible = True
        Me._Label1_2.AutoSize = False
        Me._Label1_2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me._Label1_2.Name = "_Label1_2"
        Me.LineColor.Text = "Line Color Overrides"
        Me.LineColor.Size = New System.Drawing.Size(157, 158)
        Me.LineColor.Location = New System.Drawing.Point(184, 112)
        Me.LineColor.TabIndex = 24
        Me.LineColor.BackColor = System.Drawing.SystemColors.Control
        Me.LineColor.Enabled = True
        Me.LineColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LineColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LineColor.Visible = True
        Me.LineColor.Padding = New System.Windows.Forms.Padding(0)
        Me.LineColor.Name = "LineColor"
        Me.Cmd_LineClr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Cmd_LineClr.Text = "..."
        Me.Cmd_LineClr.Enabled = False
        Me.Cmd_LineClr.Size = New System.Drawing.Size(25, 25)
        Me.Cmd_LineClr.Location = New System.Drawing.Point(128, 96)
        Me.Cmd_LineClr.TabIndex = 29
        Me.Cmd_LineClr.BackColor = System.Drawing.SystemColors.Control
        Me.Cmd_LineClr.CausesValidation = True
        Me.Cmd_LineClr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Cmd_LineClr.Cursor = System.Windows.Forms.Cursors.Default
        Me.Cmd_LineClr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cmd_LineClr.TabStop = True
        Me.Cmd_LineClr.Name = "Cmd_LineClr"
        Me.Txt_LineClrIndex.AutoSize = False
        Me.Txt_LineClrIndex.BackColor = System.Drawing.SystemColors.Control
        Me.Txt_LineClrIndex.Enabled = False
        Me.Txt_LineClrIndex.Size = New System.Drawing.Size(73, 25)
        Me.Txt_LineClrIndex.Location = New System.Drawing.Point(48, 96)
        Me.Txt_LineClrIndex.TabIndex = 28
        Me.Txt_LineClrIndex.AcceptsReturn = True
        Me.Txt_LineClrIndex.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Txt_LineClrIndex.CausesValidation = True
        Me.Txt_LineClrIndex.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Txt_LineClrIndex.HideSelection = True
        Me.Txt_LineClrIndex.ReadOnly = False
        Me.Txt_LineClrIndex.MaxLength = 0
        Me.Txt_LineClrIndex.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Txt_LineClrIndex.Multiline = False
        Me.Txt_LineClrIndex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Txt_LineClrIndex.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.Txt_LineClrIndex.TabStop = True
        Me.Txt_LineClrIndex.Visible = True
        Me.Txt_LineClrIndex.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Txt_LineClrIndex.Name = "Txt_LineClrIndex"
        Me.Opt_LineClrByAcad.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_LineClrByAcad.Text = "By CAD Color"
        Me.Opt_LineClrByAcad.Size = New System.Drawing.Size(133, 23)
        Me.Opt_LineClrByAcad.Location = New System.Drawing.Point(16, 72)
        Me.Opt_LineClrByAcad.TabIndex = 27
        Me.Opt_LineClrByAcad.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_LineClrByAcad.BackColor = System.Drawing.SystemColors.Control
        Me.Opt_LineClrByAcad.CausesValidation = True
        Me.Opt_LineClrByAcad.Enabled = True
        Me.Opt_LineClrByAcad.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opt_LineClrByAcad.Cursor = System.Windows.Forms.Cursors.Default
        Me.Opt_LineClrByAcad.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Opt_LineClrByAcad.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Opt_LineClrByAcad.TabStop = True
        Me.Opt_LineClrByAcad.Checked = False
        Me.Opt_LineClrByAcad.Visible = True
        Me.Opt_LineClrByAcad.Name = "Opt_LineClrByAcad"
        Me.Opt_LineClrByExcel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_LineClrByExcel.Text = "By Excel Color"
        Me.Opt_LineClrByExcel.Size = New System.Drawing.Size(113, 30)
        Me.Opt_LineClrByExcel.Location = New System.Drawing.Point(16, 43)
        Me.Opt_LineClrByExcel.TabIndex = 26
        Me.Opt_LineClrByExcel.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_LineClrByExcel.BackColor = System.Drawing.SystemColors.Control
        Me.Opt_LineClrByExcel.CausesValidation = True
        Me.Opt_LineClrByExcel.Enabled = True
        Me.Opt_LineClrByExcel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opt_LineClrByExcel.Cursor = System.Windows.Forms.Cursors.Default
        Me.Opt_LineClrByExcel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Opt_LineClrByExcel.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Opt_LineClrByExcel.TabStop = True
        Me.Opt_LineClrByExcel.Checked = False
        Me.Opt_LineClrByExcel.Visible = True
        Me.Opt_LineClrByExcel.Name = "Opt_LineClrByExcel"
        Me.Opt_LineClrByLayer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_LineClrByLayer.Text = "By Layer"
        Me.Opt_LineClrByLayer.Size = New System.Drawing.Size(120, 21)
        Me.Opt_LineClrByLayer.Location = New System.Drawing.Point(16, 21)
        Me.Opt_LineClrByLayer.TabIndex = 25
        Me.Opt_LineClrByLayer.Checked = True
        Me.Opt_LineClrByLayer.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Opt_LineClrByLayer.BackColor = System.Drawing.SystemColors.Control
        Me.Opt_LineClrByLayer.CausesValidation = True
        Me.Opt_LineClrByLayer.Enabled = True
        Me.Opt_LineClrByLayer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Opt_LineClrByLayer.Cursor = System.Windows.Forms.Cursors.Default
        Me.Opt_LineClrByLayer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Opt_LineClrByLayer.Appearance = System.Windows.Forms.Appearance.Normal
        Me.Opt_LineClrByLayer.TabStop = True
        Me.Opt_LineClrByLayer.Visible = True
        Me.Opt_LineClrByLayer.Name = "Opt_LineClrByLayer"
        Me._Label2_2.Text = "Color"
        Me._Label2_2.Size = New System.Drawing.Size(35, 17)
        Me._Label2_2.Location = New System.Drawing.Point(16, 103)
        Me._Label2_2.TabIndex = 30
        Me._Label2_2.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me._Label2_2.BackColor = System.Drawing.SystemColors.Control
        Me._Label2_2.Enabled = True
        Me._Label2_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label2_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label2_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label2_2.UseMnemonic = True
        Me._Label2_2.Visible = True
        Me._Label2_2.AutoSize = False
        Me._Label2_2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me._Label2_2.Name = "_Label2_2"
        Me.Controls.Add(Cmd_Cancel)
        Me.Controls.Add(Default_Renamed)
        Me.Controls.Add(Cmd_Ok)
        Me.Controls.Add(Tab_Func_Sel)
        Me.Tab_Func_Sel.Controls.Add(_Tab_Func_Sel_TabPage0)
        Me.Tab_Func_Sel.Controls.Add(_Tab_Func_Sel_TabPage1)
        Me.Tab_Func_Sel.Controls.Add(_Tab_Func_Sel_TabPage2)
        Me.Tab_Func_Sel.Controls.Add(_Tab_Func_Sel_TabPage3)
        Me._Tab_Func_Sel_TabPage0.Controls.Add(_Frame2_0)
        Me._Tab_Func_Sel_TabPage0.Controls.Add(_Frame1_0)
        Me._Tab_Func_Sel_TabPage0.Controls.Add(Frame_ExcelObject)
        Me._Tab_Func_Sel_TabPage0.Controls.Add(TableStyle)
        Me._Frame2_0.Controls.Add(Option_Text_Text)
        Me._Frame2_0.Controls.Add(Option_Text_MText)
        Me._Frame1_0.Controls.Add(Option_Border_Pline)
        Me._Frame1_0.Controls.Add(Option_Border_Line)
        Me.Frame_ExcelObject.Controls.Add(Chk_AutoShape)
        Me.Frame_ExcelObject.Controls.Add(Chk_Chart)
        Me.Frame_ExcelObject.Controls.Add(Chk_Picture)
        Me.Frame_ExcelObject.Controls.Add(Chk_Pattern)
        Me.Frame_ExcelObject.Controls.Add(Chk_Shading)
        Me.Frame_ExcelObject.Controls.Add(Chk_Border)
        Me.Frame_ExcelObject.Controls.Add(Chk_Text)
        Me.TableStyle.Controls.Add(Opt_ACAD)
        Me.TableStyle.Controls.Add(Opt_Anon)
        Me._Tab_Func_Sel_TabPage1.Controls.Add(Frame5)
        Me._Tab_Func_Sel_TabPage1.Controls.Add(_Frame3_0)
        Me.Frame5.Controls.Add(Chk_AutoFitCell)
        Me.Frame5.Controls.Add(Txt_Font_Excel)
        Me.Frame5.Controls.Add(Txt_Font_CAD)
        Me.Frame5.Controls.Add(_Label2_6)
        Me.Frame5.Controls.Add(_Label1_6)
        Me.Frame5.Controls.Add(_Label2_10)
        Me._Frame3_0.Controls.Add(Txt_Scale_Excel)
        Me._Frame3_0.Controls.Add(Txt_Scale_CAD)
        Me._Frame3_0.Controls.Add(_Label1_0)
        Me._Frame3_0.Controls.Add(_Label2_0)
        Me._Frame3_0.Controls.Add(_Label2_7)
        Me._Tab_Func_Sel_TabPage2.Controls.Add(_Frame2_1)
        Me._Tab_Func_Sel_TabPage2.Controls.Add(Chk_DisplayFontMap)
        Me._Tab_Func_Sel_TabPage2.Controls.Add(Frame4)
        Me._Tab_Func_Sel_TabPage2.Controls.Add(Frame6)
        Me._Frame2_1.Controls.Add(Opt_AcadFont)
        Me._Frame2_1.Controls.Add(Opt_ExcelFont)
        Me.Frame4.Controls.Add(Opt_ExcelReverse_Rev)
        Me.Frame4.Controls.Add(Opt_ExcelReverse_Nor)
        Me.Frame6.Controls.Add(Opt_TextReverse_Char)
        Me.Frame6.Controls.Add(Opt_TextReverse_Word)
        Me.Frame6.Controls.Add(Opt_TextReverse_Nor)
        Me._Tab_Func_Sel_TabPage3.Controls.Add(Layer)
        Me._Tab_Func_Sel_TabPage3.Controls.Add(TextColor)
        Me._Tab_Func_Sel_TabPage3.Controls.Add(LineColor)
        Me.Layer.Controls.Add(Txt_LayerLine)
        Me.Layer.Controls.Add(Txt_LayerText)
        Me.Layer.Controls.Add(Label_Line)
        Me.Layer.Controls.Add(Label_Text)
        Me.TextColor.Controls.Add(Cmd_TxtClr)
        Me.TextColor.Controls.Add(Txt_TxtClrIndex)
        Me.TextColor.Controls.Add(Opt_TxtClrByAcad)
        Me.TextColor.Controls.Add(Opt_TxtClrByExcel)
        Me.TextColor.Controls.Add(Opt_TxtClrByLayer)
        Me.TextColor.Controls.Add(_Label1_2)
        Me.LineColor.Controls.Add(Cmd_LineClr)
        Me.LineColor.Controls.Add(Txt_LineClrIndex)
        Me.LineColor.Controls.Add(Opt_LineClrByAcad)
        Me.LineColor.Controls.Add(Opt_LineClrByExcel)
        Me.LineColor.Controls.Add(Opt_LineClrByLayer)
        Me.LineColor.Controls.Add(_Label2_2)
        Me.Frame1.SetIndex(_Frame1_0, CType(0, Short))
        Me.Frame2.SetIndex(_Frame2_0, CType(0, Short))
        Me.Frame2.SetIndex(_Frame2_1, CType(1, Short))
        Me.Frame3.SetIndex(_Frame3_0, CType(0, Short))
        Me.Label1.SetIndex(_Label1_0, CType(0, Short))
        Me.Label1.SetIndex(_Label1_2, CType(2, Short))
        Me.Label1.SetIndex(_Label1_6, CType(6, Short))
        Me.Label2.SetIndex(_Label2_0, CType(0, Short))
        Me.Label2.SetIndex(_Label2_7, CType(7, Short))
        Me.Label2.SetIndex(_Label2_2, CType(2, Short))
        Me.Label2.SetIndex(_Label2_6, CType(6, Short))
        Me.Label2.SetIndex(_Label2_10, CType(10, Short))
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Frame3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Frame2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Frame1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tab_Func_Sel.ResumeLayout(False)
        Me._Tab_Func_Sel_TabPage0.ResumeLayout(False)
        Me._Frame2_0.ResumeLayout(False)
        Me._Frame1_0.ResumeLayout(False)
        Me.Frame_ExcelObject.ResumeLayout(False)
        Me.TableStyle.ResumeLayout(False)
        Me._Tab_Func_Sel_TabPage1.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me._Frame3_0.ResumeLayout(False)
        Me._Tab_Func_Sel_TabPage2.ResumeLayout(False)
        Me._Frame2_1.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame6.ResumeLayout(False)
        Me._Tab_Func_Sel_TabPage3.ResumeLayout(False)
        Me.Layer.ResumeLayout(False)
        Me.TextColor.ResumeLayout(False)
        Me.LineColor.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
	End Sub
#End Region 
End Class
End Namespace
