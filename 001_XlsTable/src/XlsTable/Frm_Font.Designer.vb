Namespace XlsTable
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class Frm_Font
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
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
    Public WithEvents Opt_ExcelFont As System.Windows.Forms.RadioButton
    Public WithEvents Opt_AcadFont As System.Windows.Forms.RadioButton
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Cmd_Cancel As System.Windows.Forms.Button
    Public WithEvents Cmd_OK As System.Windows.Forms.Button
    Public WithEvents Txt_AcadFontSize As System.Windows.Forms.TextBox
    Public WithEvents Cmb_ExcelFontSize As System.Windows.Forms.ComboBox
    Public WithEvents Opt_ExcelFontSize As System.Windows.Forms.RadioButton
    Public WithEvents Opt_AcadFontSize As System.Windows.Forms.RadioButton
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Frm_Font))
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Frame2 = New System.Windows.Forms.GroupBox
		Me.Opt_ExcelFont = New System.Windows.Forms.RadioButton
		Me.Opt_AcadFont = New System.Windows.Forms.RadioButton
		Me.Cmd_Cancel = New System.Windows.Forms.Button
		Me.Cmd_OK = New System.Windows.Forms.Button
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.Txt_AcadFontSize = New System.Windows.Forms.TextBox
		Me.Cmb_ExcelFontSize = New System.Windows.Forms.ComboBox
		Me.Opt_ExcelFontSize = New System.Windows.Forms.RadioButton
		Me.Opt_AcadFontSize = New System.Windows.Forms.RadioButton
		Me.Label1 = New System.Windows.Forms.Label
		Me.Frame2.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		Me.ToolTip1.Active = True
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Text = "Font"
		Me.ClientSize = New System.Drawing.Size(295, 206)
		Me.Location = New System.Drawing.Point(3, 29)
		Me.Icon = CType(resources.GetObject("Frm_Font.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ControlBox = True
		Me.Enabled = True
		Me.KeyPreview = False
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HelpButton = False
		Me.WindowState = System.Windows.Forms.FormWindowState.Normal
		Me.Name = "Frm_Font"
		Frame2.Text = "Table's Font"
		Frame2.Size = New System.Drawing.Size(268, 54)
		Frame2.Location = New System.Drawing.Point(13, 101)
		Frame2.TabIndex = 8
		Frame2.BackColor = System.Drawing.SystemColors.Control
		Frame2.Enabled = True
		Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Frame2.Visible = True
		Frame2.Padding = New System.Windows.Forms.Padding(0)
		Frame2.Name = "Frame2"
		Opt_ExcelFont.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Opt_ExcelFont.Text = "Use Excel's Font"
		Opt_ExcelFont.Size = New System.Drawing.Size(117, 24)
		Opt_ExcelFont.Location = New System.Drawing.Point(8, 22)
		Opt_ExcelFont.TabIndex = 10
		Opt_ExcelFont.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
		Opt_ExcelFont.BackColor = System.Drawing.SystemColors.Control
		Opt_ExcelFont.CausesValidation = True
		Opt_ExcelFont.Enabled = True
		Opt_ExcelFont.ForeColor = System.Drawing.SystemColors.ControlText
		Opt_ExcelFont.Cursor = System.Windows.Forms.Cursors.Default
		Opt_ExcelFont.RightToLeft = System.Windows.Forms.RightToLeft.No
		Opt_ExcelFont.Appearance = System.Windows.Forms.Appearance.Normal
		Opt_ExcelFont.TabStop = True
		Opt_ExcelFont.Checked = False
		Opt_ExcelFont.Visible = True
		Opt_ExcelFont.Name = "Opt_ExcelFont"
		Opt_AcadFont.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Opt_AcadFont.Text = "Use CAD's Font"
		Opt_AcadFont.Size = New System.Drawing.Size(130, 22)
		Opt_AcadFont.Location = New System.Drawing.Point(135, 24)
		Opt_AcadFont.TabIndex = 9
		Opt_AcadFont.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
		Opt_AcadFont.BackColor = System.Drawing.SystemColors.Control
		Opt_AcadFont.CausesValidation = True
		Opt_AcadFont.Enabled = True
		Opt_AcadFont.ForeColor = System.Drawing.SystemColors.ControlText
		Opt_AcadFont.Cursor = System.Windows.Forms.Cursors.Default
		Opt_AcadFont.RightToLeft = System.Windows.Forms.RightToLeft.No
		Opt_AcadFont.Appearance = System.Windows.Forms.Appearance.Normal
		Opt_AcadFont.TabStop = True
		Opt_AcadFont.Checked = False
		Opt_AcadFont.Visible = True
		Opt_AcadFont.Name = "Opt_AcadFont"
		Cmd_Cancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Cmd_Cancel.Text = "Cancel"
		Cmd_Cancel.Size = New System.Drawing.Size(68, 21)
		Cmd_Cancel.Location = New System.Drawing.Point(167, 171)
		Cmd_Cancel.TabIndex = 7
		Cmd_Cancel.BackColor = System.Drawing.SystemColors.Control
		Cmd_Cancel.CausesValidation = True
		Cmd_Cancel.Enabled = True
		Cmd_Cancel.ForeColor = System.Drawing.SystemColors.ControlText
		Cmd_Cancel.Cursor = System.Windows.Forms.Cursors.Default
		Cmd_Cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Cmd_Cancel.TabStop = True
		Cmd_Cancel.Name = "Cmd_Cancel"
		Cmd_OK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Cmd_OK.Text = "OK"
		Me.AcceptButton = Cmd_OK
		Cmd_OK.Size = New System.Drawing.Size(68, 21)
		Cmd_OK.Location = New System.Drawing.Point(48, 173)
		Cmd_OK.TabIndex = 6
		Cmd_OK.BackColor = System.Drawing.SystemColors.Control
		Cmd_OK.CausesValidation = True
		Cmd_OK.Enabled = True
		Cmd_OK.ForeColor = System.Drawing.SystemColors.ControlText
		Cmd_OK.Cursor = System.Windows.Forms.Cursors.Default
		Cmd_OK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Cmd_OK.TabStop = True
		Cmd_OK.Name = "Cmd_OK"
		Frame1.Text = "Font Size"
		Frame1.Size = New System.Drawing.Size(268, 83)
		Frame1.Location = New System.Drawing.Point(13, 7)
		Frame1.TabIndex = 0
		Frame1.BackColor = System.Drawing.SystemColors.Control
		Frame1.Enabled = True
		Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Frame1.Visible = True
		Frame1.Padding = New System.Windows.Forms.Padding(0)
		Frame1.Name = "Frame1"
		Txt_AcadFontSize.AutoSize = False
		Txt_AcadFontSize.Size = New System.Drawing.Size(80, 22)
		Txt_AcadFontSize.Location = New System.Drawing.Point(171, 48)
		Txt_AcadFontSize.TabIndex = 5
		Txt_AcadFontSize.AcceptsReturn = True
		Txt_AcadFontSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Txt_AcadFontSize.BackColor = System.Drawing.SystemColors.Window
		Txt_AcadFontSize.CausesValidation = True
		Txt_AcadFontSize.Enabled = True
		Txt_AcadFontSize.ForeColor = System.Drawing.SystemColors.WindowText
		Txt_AcadFontSize.HideSelection = True
		Txt_AcadFontSize.ReadOnly = False
		Txt_AcadFontSize.Maxlength = 0
		Txt_AcadFontSize.Cursor = System.Windows.Forms.Cursors.IBeam
		Txt_AcadFontSize.MultiLine = False
		Txt_AcadFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Txt_AcadFontSize.ScrollBars = System.Windows.Forms.ScrollBars.None
		Txt_AcadFontSize.TabStop = True
		Txt_AcadFontSize.Visible = True
		Txt_AcadFontSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Txt_AcadFontSize.Name = "Txt_AcadFontSize"
		Cmb_ExcelFontSize.Size = New System.Drawing.Size(80, 21)
		Cmb_ExcelFontSize.Location = New System.Drawing.Point(67, 48)
		Cmb_ExcelFontSize.Items.AddRange(New Object(){"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
		Cmb_ExcelFontSize.TabIndex = 3
		Cmb_ExcelFontSize.BackColor = System.Drawing.SystemColors.Window
		Cmb_ExcelFontSize.CausesValidation = True
		Cmb_ExcelFontSize.Enabled = True
		Cmb_ExcelFontSize.ForeColor = System.Drawing.SystemColors.WindowText
		Cmb_ExcelFontSize.IntegralHeight = True
		Cmb_ExcelFontSize.Cursor = System.Windows.Forms.Cursors.Default
		Cmb_ExcelFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Cmb_ExcelFontSize.Sorted = False
		Cmb_ExcelFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
		Cmb_ExcelFontSize.TabStop = True
		Cmb_ExcelFontSize.Visible = True
		Cmb_ExcelFontSize.Name = "Cmb_ExcelFontSize"
		Opt_ExcelFontSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Opt_ExcelFontSize.Text = "Excel"
		Opt_ExcelFontSize.Size = New System.Drawing.Size(52, 21)
		Opt_ExcelFontSize.Location = New System.Drawing.Point(67, 16)
		Opt_ExcelFontSize.TabIndex = 2
		Opt_ExcelFontSize.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
		Opt_ExcelFontSize.BackColor = System.Drawing.SystemColors.Control
		Opt_ExcelFontSize.CausesValidation = True
		Opt_ExcelFontSize.Enabled = True
		Opt_ExcelFontSize.ForeColor = System.Drawing.SystemColors.ControlText
		Opt_ExcelFontSize.Cursor = System.Windows.Forms.Cursors.Default
		Opt_ExcelFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Opt_ExcelFontSize.Appearance = System.Windows.Forms.Appearance.Normal
		Opt_ExcelFontSize.TabStop = True
		Opt_ExcelFontSize.Checked = False
		Opt_ExcelFontSize.Visible = True
		Opt_ExcelFontSize.Name = "Opt_ExcelFontSize"
		Opt_AcadFontSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Opt_AcadFontSize.Text = "CAD"
		Opt_AcadFontSize.Size = New System.Drawing.Size(71, 21)
		Opt_AcadFontSize.Location = New System.Drawing.Point(171, 16)
		Opt_AcadFontSize.TabIndex = 1
		Opt_AcadFontSize.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
		Opt_AcadFontSize.BackColor = System.Drawing.SystemColors.Control
		Opt_AcadFontSize.CausesValidation = True
		Opt_AcadFontSize.Enabled = True
		Opt_AcadFontSize.ForeColor = System.Drawing.SystemColors.ControlText
		Opt_AcadFontSize.Cursor = System.Windows.Forms.Cursors.Default
		Opt_AcadFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Opt_AcadFontSize.Appearance = System.Windows.Forms.Appearance.Normal
		Opt_AcadFontSize.TabStop = True
		Opt_AcadFontSize.Checked = False
		Opt_AcadFontSize.Visible = True
		Opt_AcadFontSize.Name = "Opt_AcadFontSize"
		Label1.Text = "Font Size:"
		Label1.Size = New System.Drawing.Size(52, 14)
		Label1.Location = New System.Drawing.Point(13, 52)
		Label1.TabIndex = 4
		Label1.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Label1.BackColor = System.Drawing.SystemColors.Control
		Label1.Enabled = True
		Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Label1.Cursor = System.Windows.Forms.Cursors.Default
		Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Label1.UseMnemonic = True
		Label1.Visible = True
		Label1.AutoSize = False
		Label1.BorderStyle = System.Windows.Forms.BorderStyle.None
		Label1.Name = "Label1"
		Me.Controls.Add(Frame2)
		Me.Controls.Add(Cmd_Cancel)
		Me.Controls.Add(Cmd_OK)
		Me.Controls.Add(Frame1)
		Frame2.Controls.Add(Opt_ExcelFont)
		Frame2.Controls.Add(Opt_AcadFont)
		Frame1.Controls.Add(Txt_AcadFontSize)
		Frame1.Controls.Add(Cmb_ExcelFontSize)
		Frame1.Controls.Add(Opt_ExcelFontSize)
		Frame1.Controls.Add(Opt_AcadFontSize)
		Frame1.Controls.Add(Label1)
		Frame2.ResumeLayout(False)
		Frame1.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region 
End Class
End Namespace
