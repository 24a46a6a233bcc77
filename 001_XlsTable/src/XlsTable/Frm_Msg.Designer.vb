Namespace XlsTable
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class Frm_Msg
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		AddHandler Me.FormClosed, AddressOf Frm_Msg_FormClosed
		AddHandler Txt_Msg.TextChanged, AddressOf Txt_Msg_TextChanged
		AddHandler Txt_List.TextChanged, AddressOf Txt_List_TextChanged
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
	Public WithEvents Txt_Msg As System.Windows.Forms.TextBox
	Public WithEvents Txt_Function As System.Windows.Forms.TextBox
	Public WithEvents Cmd_SendMsg As System.Windows.Forms.Button
	Public WithEvents Txt_Result As System.Windows.Forms.TextBox
	Public WithEvents List_Result As System.Windows.Forms.ListBox
	Public WithEvents Label_Function As System.Windows.Forms.Label
	Public WithEvents Label_List As System.Windows.Forms.Label
	Public WithEvents Label_Value As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.Txt_List = New System.Windows.Forms.TextBox
		Me.Txt_Msg = New System.Windows.Forms.TextBox
		Me.Txt_Function = New System.Windows.Forms.TextBox
		Me.Cmd_SendMsg = New System.Windows.Forms.Button
		Me.Txt_Result = New System.Windows.Forms.TextBox
		Me.List_Result = New System.Windows.Forms.ListBox
		Me.Label_Function = New System.Windows.Forms.Label
		Me.Label_List = New System.Windows.Forms.Label
		Me.Label_Value = New System.Windows.Forms.Label
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Txt_List)
		Me.Frame1.Controls.Add(Txt_Msg)
		Me.Frame1.Controls.Add(Txt_Function)
		Me.Frame1.Controls.Add(Cmd_SendMsg)
		Me.Frame1.Controls.Add(Txt_Result)
		Me.Frame1.Controls.Add(List_Result)
		Me.Frame1.Controls.Add(Label_Function)
		Me.Frame1.Controls.Add(Label_List)
		Me.Frame1.Controls.Add(Label_Value)
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(11, 5)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(269, 186)
		Me.Frame1.TabIndex = 0
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Result"
		Me.Txt_List.Location = New System.Drawing.Point(17, 154)
		Me.Txt_List.Name = "Txt_List"
		Me.Txt_List.Size = New System.Drawing.Size(126, 21)
		Me.Txt_List.TabIndex = 9
		Me.Txt_Msg.AcceptsReturn = True
		Me.Txt_Msg.BackColor = System.Drawing.SystemColors.Window
		Me.Txt_Msg.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Txt_Msg.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Txt_Msg.Location = New System.Drawing.Point(151, 122)
		Me.Txt_Msg.MaxLength = 0
		Me.Txt_Msg.Name = "Txt_Msg"
		Me.Txt_Msg.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Txt_Msg.Size = New System.Drawing.Size(81, 21)
		Me.Txt_Msg.TabIndex = 8
		Me.Txt_Function.AcceptsReturn = True
		Me.Txt_Function.BackColor = System.Drawing.SystemColors.Window
		Me.Txt_Function.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Txt_Function.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Txt_Function.Location = New System.Drawing.Point(151, 81)
		Me.Txt_Function.MaxLength = 0
		Me.Txt_Function.Name = "Txt_Function"
		Me.Txt_Function.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Txt_Function.Size = New System.Drawing.Size(81, 21)
		Me.Txt_Function.TabIndex = 6
		Me.Cmd_SendMsg.BackColor = System.Drawing.SystemColors.Control
		Me.Cmd_SendMsg.Cursor = System.Windows.Forms.Cursors.Default
		Me.Cmd_SendMsg.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Cmd_SendMsg.Location = New System.Drawing.Point(153, 154)
		Me.Cmd_SendMsg.Name = "Cmd_SendMsg"
		Me.Cmd_SendMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Cmd_SendMsg.Size = New System.Drawing.Size(78, 23)
		Me.Cmd_SendMsg.TabIndex = 3
		Me.Cmd_SendMsg.Text = "Send Msg"
		Me.Cmd_SendMsg.UseVisualStyleBackColor = False
		Me.Txt_Result.AcceptsReturn = True
		Me.Txt_Result.BackColor = System.Drawing.SystemColors.Window
		Me.Txt_Result.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Txt_Result.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Txt_Result.Location = New System.Drawing.Point(151, 30)
		Me.Txt_Result.MaxLength = 0
		Me.Txt_Result.Name = "Txt_Result"
		Me.Txt_Result.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Txt_Result.Size = New System.Drawing.Size(81, 21)
		Me.Txt_Result.TabIndex = 2
		Me.List_Result.BackColor = System.Drawing.SystemColors.Window
		Me.List_Result.Cursor = System.Windows.Forms.Cursors.Default
		Me.List_Result.ForeColor = System.Drawing.SystemColors.WindowText
		Me.List_Result.ItemHeight = 12
		Me.List_Result.Location = New System.Drawing.Point(17, 30)
		Me.List_Result.Name = "List_Result"
		Me.List_Result.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.List_Result.Size = New System.Drawing.Size(126, 112)
		Me.List_Result.TabIndex = 1
		Me.Label_Function.BackColor = System.Drawing.SystemColors.Control
		Me.Label_Function.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label_Function.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label_Function.Location = New System.Drawing.Point(150, 58)
		Me.Label_Function.Name = "Label_Function"
		Me.Label_Function.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label_Function.Size = New System.Drawing.Size(82, 17)
		Me.Label_Function.TabIndex = 7
		Me.Label_Function.Text = "Function:"
		Me.Label_List.BackColor = System.Drawing.SystemColors.Control
		Me.Label_List.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label_List.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label_List.Location = New System.Drawing.Point(17, 15)
		Me.Label_List.Name = "Label_List"
		Me.Label_List.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label_List.Size = New System.Drawing.Size(29, 14)
		Me.Label_List.TabIndex = 5
		Me.Label_List.Text = "List:"
		Me.Label_Value.BackColor = System.Drawing.SystemColors.Control
		Me.Label_Value.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label_Value.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label_Value.Location = New System.Drawing.Point(149, 15)
		Me.Label_Value.Name = "Label_Value"
		Me.Label_Value.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label_Value.Size = New System.Drawing.Size(38, 14)
		Me.Label_Value.TabIndex = 4
		Me.Label_Value.Text = "Value:"
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(291, 203)
		Me.Controls.Add(Frame1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "Frm_Msg"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.Text = "{831728eb-3e89-4eca-9ad7-ba9455f7d13d}"
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents Txt_List As System.Windows.Forms.TextBox
#End Region 
End Class
End Namespace
