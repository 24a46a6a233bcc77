Namespace XlsTable
Partial Class Frm_Color
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart4()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Frm_Color))
		Me._Image_Down_116.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
		Me._Image_Down_116.Visible = True
		Me._Image_Down_116.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me._Image_Down_116.Name = "_Image_Down_116"
		Me._Image_Down_117.Size = New System.Drawing.Size(12, 10)
		Me._Image_Down_117.Location = New System.Drawing.Point(314, 23)
		Me._Image_Down_117.Enabled = True
		Me._Image_Down_117.Cursor = System.Windows.Forms.Cursors.Default
		Me._Image_Down_117.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
		Me._Image_Down_117.Visible = True
		Me._Image_Down_117.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me._Image_Down_117.Name = "_Image_Down_117"
		Me._Image_Down_118.Size = New System.Drawing.Size(12, 10)
		Me._Image_Down_118.Location = New System.Drawing.Point(314, 34)
		Me._Image_Down_118.Enabled = True
		Me._Image_Down_118.Cursor = System.Windows.Forms.Cursors.Default
		Me._Image_Down_118.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
		Me._Image_Down_118.Visible = True
		Me._Image_Down_118.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me._Image_Down_118.Name = "_Image_Down_118"
		Me._Image_Down_119.Size = New System.Drawing.Size(12, 10)
		Me._Image_Down_119.Location = New System.Drawing.Point(314, 45)
		Me._Image_Down_119.Enabled = True
		Me._Image_Down_119.Cursor = System.Windows.Forms.Cursors.Default
		Me._Image_Down_119.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
		Me._Image_Down_119.Visible = True
		Me._Image_Down_119.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me._Image_Down_119.Name = "_Image_Down_119"
		Me.Frame2.Text = "Gray Shades"
		Me.Frame2.Size = New System.Drawing.Size(143, 50)
		Me.Frame2.Location = New System.Drawing.Point(225, 8)
		Me.Frame2.TabIndex = 2
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Enabled = True
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Visible = True
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.Name = "Frame2"
		Me.Pict_Gray.Size = New System.Drawing.Size(117, 20)
		Me.Pict_Gray.Location = New System.Drawing.Point(12, 19)
		Me.Pict_Gray.BackgroundImage = CType(resources.GetObject("Pict_Gray.BackgroundImage"), System.Drawing.Image)
		Me.Pict_Gray.TabIndex = 3
		Me.Pict_Gray.Dock = System.Windows.Forms.DockStyle.None
		Me.Pict_Gray.BackColor = System.Drawing.SystemColors.Control
		Me.Pict_Gray.CausesValidation = True
		Me.Pict_Gray.Enabled = True
		Me.Pict_Gray.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Pict_Gray.Cursor = System.Windows.Forms.Cursors.Default
		Me.Pict_Gray.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Pict_Gray.TabStop = True
		Me.Pict_Gray.Visible = True
		Me.Pict_Gray.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.Pict_Gray.Name = "Pict_Gray"
		Me._Image_Gray_0.Size = New System.Drawing.Size(16, 16)
		Me._Image_Gray_0.Location = New System.Drawing.Point(2, 2)
		Me._Image_Gray_0.Enabled = True
		Me._Image_Gray_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._Image_Gray_0.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
		Me._Image_Gray_0.Visible = True
		Me._Image_Gray_0.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me._Image_Gray_0.Name = "_Image_Gray_0"
		Me._Image_Gray_1.Size = New System.Drawing.Size(16, 16)
		Me._Image_Gray_1.Location = New System.Drawing.Point(21, 2)
		Me._Image_Gray_1.Enabled = True
		Me._Image_Gray_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._Image_Gray_1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
		Me._Image_Gray_1.Visible = True
		Me._Image_Gray_1.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me._Image_Gray_1.Name = "_Image_Gray_1"
		Me._Image_Gray_2.Size = New System.Drawing.Size(16, 16)
		Me._Image_Gray_2.Location = New System.Drawing.Point(41, 2)
		Me._Image_Gray_2.Enabled = True
		Me._Image_Gray_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._Image_Gray_2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
		Me._Image_Gray_2.Visible = True
		Me._Image_Gray_2.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me._Image_Gray_2.Name = "_Image_Gray_2"
		Me._Image_Gray_3.Size = New System.Drawing.Size(16, 16)
		Me._Image_Gray_3.Location = New System.Drawing.Point(60, 2)
		Me._Image_Gray_3.Enabled = True
		Me._Image_Gray_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._Image_Gray_3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
		Me._Image_Gray_3.Visible = True
		Me._Image_Gray_3.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me._Image_Gray_3.Name = "_Image_Gray_3"
		Me._Image_Gray_4.Size = New System.Drawing.Size(16, 16)
		Me._Image_Gray_4.Location = New System.Drawing.Point(80, 2)
		Me._Image_Gray_4.Enabled = True
		Me._Image_Gray_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._Image_Gray_4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
		Me._Image_Gray_4.Visible = True
		Me._Image_Gray_4.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me._Image_Gray_4.Name = "_Image_Gray_4"
		Me._Image_Gray_5.Size = New System.Drawing.Size(16, 16)
		Me._Image_Gray_5.Location = New System.Drawing.Point(99, 2)
		Me._Image_Gray_5.Enabled = True
		Me._Image_Gray_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._Image_Gray_5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
		Me._Image_Gray_5.Visible = True
		Me._Image_Gray_5.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me._Image_Gray_5.Name = "_Image_Gray_5"
		Me.Frame1.Text = "Standard Colors"
		Me.Frame1.Size = New System.Drawing.Size(199, 50)
		Me.Frame1.Location = New System.Drawing.Point(13, 8)
		Me.Frame1.TabIndex = 0
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Enabled = True
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Visible = True
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.Name = "Frame1"
		Me.Pict_Regular.Size = New System.Drawing.Size(176, 20)
		Me.Pict_Regular.Location = New System.Drawing.Point(11, 19)
		Me.Pict_Regular.BackgroundImage = CType(resources.GetObject("Pict_Regular.BackgroundImage"), System.Drawing.Image)
		Me.Pict_Regular.TabIndex = 1
		Me.Pict_Regular.Dock = System.Windows.Forms.DockStyle.None
		Me.Pict_Regular.BackColor = System.Drawing.SystemColors.Control
		Me.Pict_Regular.CausesValidation = True
		Me.Pict_Regular.Enabled = True
		Me.Pict_Regular.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Pict_Regular.Cursor = System.Windows.Forms.Cursors.Default
		Me.Pict_Regular.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Pict_Regular.TabStop = True
		Me.Pict_Regular.Visible = True
		Me.Pict_Regular.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.Pict_Regular.Name = "Pict_Regular"
		Me._Image_Color_0.Size = New System.Drawing.Size(16, 16)
		Me._Image_Color_0.Location = New System.Drawing.Point(2, 2)
		Me._Image_Color_0.Enabled = True
		Me._Image_Color_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._Image_Color_0.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
		Me._Image_Color_0.Visible = True
		Me._Image_Color_0.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me._Image_Color_0.Name = "_Image_Color_0"
		Me._Image_Color_1.Size = New System.Drawing.Size(16, 16)
		Me._Image_Color_1.Location = New System.Drawing.Point(22, 2)
		Me._Image_Color_1.Enabled = True
		Me._Image_Color_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._Image_Color_1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
		Me._Image_Color_1.Visible = True
		Me._Image_Color_1.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me._Image_Color_1.Name = "_Image_Color_1"
		Me._Image_Color_2.Size = New System.Drawing.Size(16, 16)
		Me._Image_Color_2.Location = New System.Drawing.Point(41, 2)
		Me._Image_Color_2.Enabled = True
		Me._Image_Color_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._Image_Color_2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
		Me._Image_Color_2.Visible = True
		Me._Image_Color_2.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me._Image_Color_2.Name = "_Image_Color_2"
		Me._Image_Color_3.Size = New System.Drawing.Size(16, 16)
		Me._Image_Color_3.Location = New System.Drawing.Point(61, 2)
		Me._Image_Color_3.Enabled = True
		Me._Image_Color_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._Image_Color_3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
		Me._Image_Color_3.Visible = True
		Me._Image_Color_3.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me._Image_Color_3.Name = "_Image_Color_3"
		Me._Image_Color_4.Size = New System.Drawing.Size(16, 16)
		Me._Image_Color_4.Location = New System.Drawing.Point(80, 2)
		Me._Image_Color_4.Enabled = True
		Me._Image_Color_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._Image_Color_4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
		Me._Image_Color_4.Visible = True
		Me._Image_Color_4.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me._Image_Color_4.Name = "_Image_Color_4"
		Me._Image_Color_5.Size = New System.Drawing.Size(16, 16)
		Me._Image_Color_5.Location = New System.Drawing.Point(100, 2)
		Me._Image_Color_5.Enabled = True
		Me._Image_Color_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._Image_Color_5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
		Me._Image_Color_5.Visible = True
		Me._Image_Color_5.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me._Image_Color_5.Name = "_Image_Color_5"
		Me._Image_Color_6.Size = New System.Drawing.Size(16, 16)
		Me._Image_Color_6.Location = New System.Drawing.Point(119, 2)
		Me._Image_Color_6.Enabled = True
		Me._Image_Color_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._Image_Color_6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
		Me._Image_Color_6.Visible = True
		Me._Image_Color_6.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me._Image_Color_6.Name = "_Image_Color_6"
		Me._Image_Color_7.Size = New System.Drawing.Size(16, 16)
		Me._Image_Color_7.Location = New System.Drawing.Point(139, 2)
		Me._Image_Color_7.Enabled = True
		Me._Image_Color_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._Image_Color_7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
		Me._Image_Color_7.Visible = True
		Me._Image_Color_7.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me._Image_Color_7.Name = "_Image_Color_7"
		Me._Image_Color_8.Size = New System.Drawing.Size(16, 16)
		Me._Image_Color_8.Location = New System.Drawing.Point(158, 2)
		Me._Image_Color_8.Enabled = True
		Me._Image_Color_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._Image_Color_8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
		Me._Image_Color_8.Visible = True
		Me._Image_Color_8.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me._Image_Color_8.Name = "_Image_Color_8"
		Me.Label1.Text = "&Color:"
		Me.Label1.Size = New System.Drawing.Size(67, 17)
		Me.Label1.Location = New System.Drawing.Point(16, 240)
		Me.Label1.TabIndex = 7
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Enabled = True
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.UseMnemonic = True
		Me.Label1.Visible = True
		Me.Label1.AutoSize = False
		Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.Label1.Name = "Label1"
		Me.Controls.Add(Pict_Color)
		Me.Controls.Add(Cmd_Cancel)
		Me.Controls.Add(Cmd_OK)
		Me.Controls.Add(Txt_ColorIndex)
		Me.Controls.Add(Frame3)
		Me.Controls.Add(Frame2)
		Me.Controls.Add(Frame1)
		Me.Controls.Add(Label1)
		Me.Frame3.Controls.Add(Pict_Up)
		Me.Frame3.Controls.Add(Pict_Down)
		Me.Pict_Up.Controls.Add(_Image_UpColor_0)
		Me.Pict_Up.Controls.Add(_Image_UpColor_1)
		Me.Pict_Up.Controls.Add(_Image_UpColor_2)
		Me.Pict_Up.Controls.Add(_Image_UpColor_3)
		Me.Pict_Up.Controls.Add(_Image_UpColor_4)
		Me.Pict_Up.Controls.Add(_Image_UpColor_5)
		Me.Pict_Up.Controls.Add(_Image_UpColor_6)
		Me.Pict_Up.Controls.Add(_Image_UpColor_7)
		Me.Pict_Up.Controls.Add(_Image_UpColor_8)
		Me.Pict_Up.Controls.Add(_Image_UpColor_9)
		Me.Pict_Up.Controls.Add(_Image_UpColor_10)
		Me.Pict_Up.Controls.Add(_Image_UpColor_11)
		Me.Pict_Up.Controls.Add(_Image_UpColor_12)
		Me.Pict_Up.Controls.Add(_Image_UpColor_13)
		Me.Pict_Up.Controls.Add(_Image_UpColor_14)
		Me.Pict_Up.Controls.Add(_Image_UpColor_15)
		Me.Pict_Up.Controls.Add(_Image_UpColor_16)
		Me.Pict_Up.Controls.Add(_Image_UpColor_17)
		Me.Pict_Up.Controls.Add(_Image_UpColor_18)
		Me.Pict_Up.Controls.Add(_Image_UpColor_19)
		Me.Pict_Up.Controls.Add(_Image_UpColor_20)
		Me.Pict_Up.Controls.Add(_Image_UpColor_21)
		Me.Pict_Up.Controls.Add(_Image_UpColor_22)
		Me.Pict_Up.Controls.Add(_Image_UpColor_23)
		Me.Pict_Up.Controls.Add(_Image_UpColor_24)
		Me.Pict_Up.Controls.Add(_Image_UpColor_25)
		Me.Pict_Up.Controls.Add(_Image_UpColor_26)
		Me.Pict_Up.Controls.Add(_Image_UpColor_27)
		Me.Pict_Up.Controls.Add(_Image_UpColor_28)
		Me.Pict_Up.Controls.Add(_Image_UpColor_29)
		Me.Pict_Up.Controls.Add(_Image_UpColor_30)
		Me.Pict_Up.Controls.Add(_Image_UpColor_31)
		Me.Pict_Up.Controls.Add(_Image_UpColor_32)
		Me.Pict_Up.Controls.Add(_Image_UpColor_33)
		Me.Pict_Up.Controls.Add(_Image_UpColor_34)
		Me.Pict_Up.Controls.Add(_Image_UpColor_35)
		Me.Pict_Up.Controls.Add(_Image_UpColor_36)
		Me.Pict_Up.Controls.Add(_Image_UpColor_37)
		Me.Pict_Up.Controls.Add(_Image_UpColor_38)
		Me.Pict_Up.Controls.Add(_Image_UpColor_39)
		Me.Pict_Up.Controls.Add(_Image_UpColor_40)
		Me.Pict_Up.Controls.Add(_Image_UpColor_41)
		Me.Pict_Up.Controls.Add(_Image_UpColor_42)
		Me.Pict_Up.Controls.Add(_Image_UpColor_43)
		Me.Pict_Up.Controls.Add(_Image_UpColor_44)
		Me.Pict_Up.Controls.Add(_Image_UpColor_45)
		Me.Pict_Up.Controls.Add(_Image_UpColor_46)
		Me.Pict_Up.Controls.Add(_Image_UpColor_47)
		Me.Pict_Up.Controls.Add(_Image_UpColor_48)
		Me.Pict_Up.Controls.Add(_Image_UpColor_49)
		Me.Pict_Up.Controls.Add(_Image_UpColor_50)
		Me.Pict_Up.Controls.Add(_Image_UpColor_51)
		Me.Pict_Up.Controls.Add(_Image_UpColor_52)
		Me.Pict_Up.Controls.Add(_Image_UpColor_53)
		Me.Pict_Up.Controls.Add(_Image_UpColor_54)
		Me.Pict_Up.Controls.Add(_Image_UpColor_55)
		Me.Pict_Up.Controls.Add(_Image_UpColor_56)
		Me.Pict_Up.Controls.Add(_Image_UpColor_57)
		Me.Pict_Up.Controls.Add(_Image_UpColor_58)
		Me.Pict_Up.Controls.Add(_Image_UpColor_59)
		Me.Pict_Up.Controls.Add(_Image_UpColor_60)
		Me.Pict_Up.Controls.Add(_Image_UpColor_61)
		Me.Pict_Up.Controls.Add(_Image_UpColor_62)
		Me.Pict_Up.Controls.Add(_Image_UpColor_63)
		Me.Pict_Up.Controls.Add(_Image_UpColor_64)
		Me.Pict_Up.Controls.Add(_Image_UpColor_65)
		Me.Pict_Up.Controls.Add(_Image_UpColor_66)
		Me.Pict_Up.Controls.Add(_Image_UpColor_67)
		Me.Pict_Up.Controls.Add(_Image_UpColor_68)
		Me.Pict_Up.Controls.Add(_Image_UpColor_69)
		Me.Pict_Up.Controls.Add(_Image_UpColor_70)
		Me.Pict_Up.Controls.Add(_Image_UpColor_71)
		Me.Pict_Up.Controls.Add(_Image_UpColor_72)
		Me.Pict_Up.Controls.Add(_Image_UpColor_73)
		Me.Pict_Up.Controls.Add(_Image_UpColor_74)
		Me.Pict_Up.Controls.Add(_Image_UpColor_75)
		Me.Pict_Up.Controls.Add(_Image_UpColor_76)
		Me.Pict_Up.Controls.Add(_Image_UpColor_77)
		Me.Pict_Up.Controls.Add(_Image_UpColor_78)
		Me.Pict_Up.Controls.Add(_Image_UpColor_79)
		Me.Pict_Up.Controls.Add(_Image_UpColor_80)
		Me.Pict_Up.Controls.Add(_Image_UpColor_81)
		Me.Pict_Up.Controls.Add(_Image_UpColor_82)
		Me.Pict_Up.Controls.Add(_Image_UpColor_83)
		Me.Pict_Up.Controls.Add(_Image_UpColor_84)
		Me.Pict_Up.Controls.Add(_Image_UpColor_85)
		Me.Pict_Up.Controls.Add(_Image_UpColor_86)
		Me.Pict_Up.Controls.Add(_Image_UpColor_87)
		Me.Pict_Up.Controls.Add(_Image_UpColor_88)
		Me.Pict_Up.Controls.Add(_Image_UpColor_89)
		Me.Pict_Up.Controls.Add(_Image_UpColor_90)
		Me.Pict_Up.Controls.Add(_Image_UpColor_91)
		Me.Pict_Up.Controls.Add(_Image_UpColor_92)
		Me.Pict_Up.Controls.Add(_Image_UpColor_93)
		Me.Pict_Up.Controls.Add(_Image_UpColor_94)
		Me.Pict_Up.Controls.Add(_Image_UpColor_95)
		Me.Pict_Up.Controls.Add(_Image_UpColor_96)
		Me.Pict_Up.Controls.Add(_Image_UpColor_97)
		Me.Pict_Up.Controls.Add(_Image_UpColor_98)
		Me.Pict_Up.Controls.Add(_Image_UpColor_99)
		Me.Pict_Up.Controls.Add(_Image_UpColor_100)
		Me.Pict_Up.Controls.Add(_Image_UpColor_101)
		Me.Pict_Up.Controls.Add(_Image_UpColor_102)
		Me.Pict_Up.Controls.Add(_Image_UpColor_103)
		Me.Pict_Up.Controls.Add(_Image_UpColor_104)
		Me.Pict_Up.Controls.Add(_Image_UpColor_105)
		Me.Pict_Up.Controls.Add(_Image_UpColor_106)
		Me.Pict_Up.Controls.Add(_Image_UpColor_107)
		Me.Pict_Up.Controls.Add(_Image_UpColor_108)
		Me.Pict_Up.Controls.Add(_Image_UpColor_109)
		Me.Pict_Up.Controls.Add(_Image_UpColor_110)
		Me.Pict_Up.Controls.Add(_Image_UpColor_111)
		Me.Pict_Up.Controls.Add(_Image_UpColor_112)
		Me.Pict_Up.Controls.Add(_Image_UpColor_113)
		Me.Pict_Up.Controls.Add(_Image_UpColor_114)
		Me.Pict_Up.Controls.Add(_Image_UpColor_115)
		Me.Pict_Up.Controls.Add(_Image_UpColor_116)
		Me.Pict_Up.Controls.Add(_Image_UpColor_117)
		Me.Pict_Up.Controls.Add(_Image_UpColor_118)
		Me.Pict_Up.Controls.Add(_Image_UpColor_119)
		Me.Pict_Down.Controls.Add(_Image_Down_0)
		Me.Pict_Down.Controls.Add(_Image_Down_1)
		Me.Pict_Down.Controls.Add(_Image_Down_2)
		Me.Pict_Down.Controls.Add(_Image_Down_3)
		Me.Pict_Down.Controls.Add(_Image_Down_4)
		Me.Pict_Down.Controls.Add(_Image_Down_5)
		Me.Pict_Down.Controls.Add(_Image_Down_6)
		Me.Pict_Down.Controls.Add(_Image_Down_7)
		Me.Pict_Down.Controls.Add(_Image_Down_8)
		Me.Pict_Down.Controls.Add(_Image_Down_9)
		Me.Pict_Down.Controls.Add(_Image_Down_10)
		Me.Pict_Down.Controls.Add(_Image_Down_11)
		Me.Pict_Down.Controls.Add(_Image_Down_12)
		Me.Pict_Down.Controls.Add(_Image_Down_13)
		Me.Pict_Down.Controls.Add(_Image_Down_14)
		Me.Pict_Down.Controls.Add(_Image_Down_15)
		Me.Pict_Down.Controls.Add(_Image_Down_16)
		Me.Pict_Down.Controls.Add(_Image_Down_17)
		Me.Pict_Down.Controls.Add(_Image_Down_18)
		Me.Pict_Down.Controls.Add(_Image_Down_19)
		Me.Pict_Down.Controls.Add(_Image_Down_20)
		Me.Pict_Down.Controls.Add(_Image_Down_21)
		Me.Pict_Down.Controls.Add(_Image_Down_22)
		Me.Pict_Down.Controls.Add(_Image_Down_23)
		Me.Pict_Down.Controls.Add(_Image_Down_24)
		Me.Pict_Down.Controls.Add(_Image_Down_25)
		Me.Pict_Down.Controls.Add(_Image_Down_26)
		Me.Pict_Down.Controls.Add(_Image_Down_27)
		Me.Pict_Down.Controls.Add(_Image_Down_28)
		Me.Pict_Down.Controls.Add(_Image_Down_29)
		Me.Pict_Down.Controls.Add(_Image_Down_30)
		Me.Pict_Down.Controls.Add(_Image_Down_31)
		Me.Pict_Down.Controls.Add(_Image_Down_32)
		Me.Pict_Down.Controls.Add(_Image_Down_33)
		Me.Pict_Down.Controls.Add(_Image_Down_34)
		Me.Pict_Down.Controls.Add(_Image_Down_35)
		Me.Pict_Down.Controls.Add(_Image_Down_36)
		Me.Pict_Down.Controls.Add(_Image_Down_37)
		Me.Pict_Down.Controls.Add(_Image_Down_38)
		Me.Pict_Down.Controls.Add(_Image_Down_39)
		Me.Pict_Down.Controls.Add(_Image_Down_40)
		Me.Pict_Down.Controls.Add(_Image_Down_41)
		Me.Pict_Down.Controls.Add(_Image_Down_42)
		Me.Pict_Down.Controls.Add(_Image_Down_43)
		Me.Pict_Down.Controls.Add(_Image_Down_44)
		Me.Pict_Down.Controls.Add(_Image_Down_45)
		Me.Pict_Down.Controls.Add(_Image_Down_46)
		Me.Pict_Down.Controls.Add(_Image_Down_47)
		Me.Pict_Down.Controls.Add(_Image_Down_48)
		Me.Pict_Down.Controls.Add(_Image_Down_49)
		Me.Pict_Down.Controls.Add(_Image_Down_50)
		Me.Pict_Down.Controls.Add(_Image_Down_51)
		Me.Pict_Down.Controls.Add(_Image_Down_52)
		Me.Pict_Down.Controls.Add(_Image_Down_53)
		Me.Pict_Down.Controls.Add(_Image_Down_54)
		Me.Pict_Down.Controls.Add(_Image_Down_55)
		Me.Pict_Down.Controls.Add(_Image_Down_56)
		Me.Pict_Down.Controls.Add(_Image_Down_57)
		Me.Pict_Down.Controls.Add(_Image_Down_58)
		Me.Pict_Down.Controls.Add(_Image_Down_59)
		Me.Pict_Down.Controls.Add(_Image_Down_60)
		Me.Pict_Down.Controls.Add(_Image_Down_61)
		Me.Pict_Down.Controls.Add(_Image_Down_62)
		Me.Pict_Down.Controls.Add(_Image_Down_63)
		Me.Pict_Down.Controls.Add(_Image_Down_64)
		Me.Pict_Down.Controls.Add(_Image_Down_65)
		Me.Pict_Down.Controls.Add(_Image_Down_66)
		Me.Pict_Down.Controls.Add(_Image_Down_67)
		Me.Pict_Down.Controls.Add(_Image_Down_68)
		Me.Pict_Down.Controls.Add(_Image_Down_69)
		Me.Pict_Down.Controls.Add(_Image_Down_70)
		Me.Pict_Down.Controls.Add(_Image_Down_71)
		Me.Pict_Down.Controls.Add(_Image_Down_72)
		Me.Pict_Down.Controls.Add(_Image_Down_73)
		Me.Pict_Down.Controls.Add(_Image_Down_74)
		Me.Pict_Down.Controls.Add(_Image_Down_75)
		Me.Pict_Down.Controls.Add(_Image_Down_76)
		Me.Pict_Down.Controls.Add(_Image_Down_77)
		Me.Pict_Down.Controls.Add(_Image_Down_78)
		Me.Pict_Down.Controls.Add(_Image_Down_79)
		Me.Pict_Down.Controls.Add(_Image_Down_80)
		Me.Pict_Down.Controls.Add(_Image_Down_81)
		Me.Pict_Down.Controls.Add(_Image_Down_82)
		Me.Pict_Down.Controls.Add(_Image_Down_83)
		Me.Pict_Down.Controls.Add(_Image_Down_84)
		Me.Pict_Down.Controls.Add(_Image_Down_85)
		Me.Pict_Down.Controls.Add(_Image_Down_86)
		Me.Pict_Down.Controls.Add(_Image_Down_87)
		Me.Pict_Down.Controls.Add(_Image_Down_88)
		Me.Pict_Down.Controls.Add(_Image_Down_89)
		Me.Pict_Down.Controls.Add(_Image_Down_90)
		Me.Pict_Down.Controls.Add(_Image_Down_91)
		Me.Pict_Down.Controls.Add(_Image_Down_92)
		Me.Pict_Down.Controls.Add(_Image_Down_93)
		Me.Pict_Down.Controls.Add(_Image_Down_94)
		Me.Pict_Down.Controls.Add(_Image_Down_95)
		Me.Pict_Down.Controls.Add(_Image_Down_96)
		Me.Pict_Down.Controls.Add(_Image_Down_97)
		Me.Pict_Down.Controls.Add(_Image_Down_98)
		Me.Pict_Down.Controls.Add(_Image_Down_99)
		Me.Pict_Down.Controls.Add(_Image_Down_100)
		Me.Pict_Down.Controls.Add(_Image_Down_101)
		Me.Pict_Down.Controls.Add(_Image_Down_102)
		Me.Pict_Down.Controls.Add(_Image_Down_103)
		Me.Pict_Down.Controls.Add(_Image_Down_104)
		Me.Pict_Down.Controls.Add(_Image_Down_105)
		Me.Pict_Down.Controls.Add(_Image_Down_106)
		Me.Pict_Down.Controls.Add(_Image_Down_107)
		Me.Pict_Down.Controls.Add(_Image_Down_108)
		Me.Pict_Down.Controls.Add(_Image_Down_109)
		Me.Pict_Down.Controls.Add(_Image_Down_110)
		Me.Pict_Down.Controls.Add(_Image_Down_111)
		Me.Pict_Down.Controls.Add(_Image_Down_112)
		Me.Pict_Down.Controls.Add(_Image_Down_113)
		Me.Pict_Down.Controls.Add(_Image_Down_114)
		Me.Pict_Down.Controls.Add(_Image_Down_115)
		Me.Pict_Down.Controls.Add(_Image_Down_116)
		Me.Pict_Down.Controls.Add(_Image_Down_117)
		Me.Pict_Down.Controls.Add(_Image_Down_118)
		Me.Pict_Down.Controls.Add(_Image_Down_119)
		Me.Frame2.Controls.Add(Pict_Gray)
		Me.Pict_Gray.Controls.Add(_Image_Gray_0)
		Me.Pict_Gray.Controls.Add(_Image_Gray_1)
		Me.Pict_Gray.Controls.Add(_Image_Gray_2)
		Me.Pict_Gray.Controls.Add(_Image_Gray_3)
		Me.Pict_Gray.Controls.Add(_Image_Gray_4)
		Me.Pict_Gray.Controls.Add(_Image_Gray_5)
		Me.Frame1.Controls.Add(Pict_Regular)
		Me.Pict_Regular.Controls.Add(_Image_Color_0)
		Me.Pict_Regular.Controls.Add(_Image_Color_1)
		Me.Pict_Regular.Controls.Add(_Image_Color_2)
		Me.Pict_Regular.Controls.Add(_Image_Color_3)
		Me.Pict_Regular.Controls.Add(_Image_Color_4)
		Me.Pict_Regular.Controls.Add(_Image_Color_5)
		Me.Pict_Regular.Controls.Add(_Image_Color_6)
		Me.Pict_Regular.Controls.Add(_Image_Color_7)
		Me.Pict_Regular.Controls.Add(_Image_Color_8)
		Me.Image_Color.SetIndex(_Image_Color_0, CType(0, Short))
		Me.Image_Color.SetIndex(_Image_Color_1, CType(1, Short))
		Me.Image_Color.SetIndex(_Image_Color_2, CType(2, Short))
		Me.Image_Color.SetIndex(_Image_Color_3, CType(3, Short))
		Me.Image_Color.SetIndex(_Image_Color_4, CType(4, Short))
		Me.Image_Color.SetIndex(_Image_Color_5, CType(5, Short))
		Me.Image_Color.SetIndex(_Image_Color_6, CType(6, Short))
		Me.Image_Color.SetIndex(_Image_Color_7, CType(7, Short))
		Me.Image_Color.SetIndex(_Image_Color_8, CType(8, Short))
		Me.Image_Down.SetIndex(_Image_Down_0, CType(0, Short))
		Me.Image_Down.SetIndex(_Image_Down_1, CType(1, Short))
		Me.Image_Down.SetIndex(_Image_Down_2, CType(2, Short))
		Me.Image_Down.SetIndex(_Image_Down_3, CType(3, Short))
		Me.Image_Down.SetIndex(_Image_Down_4, CType(4, Short))
		Me.Image_Down.SetIndex(_Image_Down_5, CType(5, Short))
		Me.Image_Down.SetIndex(_Image_Down_6, CType(6, Short))
		Me.Image_Down.SetIndex(_Image_Down_7, CType(7, Short))
		Me.Image_Down.SetIndex(_Image_Down_8, CType(8, Short))
		Me.Image_Down.SetIndex(_Image_Down_9, CType(9, Short))
		Me.Image_Down.SetIndex(_Image_Down_10, CType(10, Short))
		Me.Image_Down.SetIndex(_Image_Down_11, CType(11, Short))
		Me.Image_Down.SetIndex(_Image_Down_12, CType(12, Short))
		Me.Image_Down.SetIndex(_Image_Down_13, CType(13, Short))
		Me.Image_Down.SetIndex(_Image_Down_14, CType(14, Short))
		Me.Image_Down.SetIndex(_Image_Down_15, CType(15, Short))
		Me.Image_Down.SetIndex(_Image_Down_16, CType(16, Short))
		Me.Image_Down.SetIndex(_Image_Down_17, CType(17, Short))
		Me.Image_Down.SetIndex(_Image_Down_18, CType(18, Short))
		Me.Image_Down.SetIndex(_Image_Down_19, CType(19, Short))
		Me.Image_Down.SetIndex(_Image_Down_20, CType(20, Short))
		Me.Image_Down.SetIndex(_Image_Down_21, CType(21, Short))
		Me.Image_Down.SetIndex(_Image_Down_22, CType(22, Short))
		Me.Image_Down.SetIndex(_Image_Down_23, CType(23, Short))
		Me.Image_Down.SetIndex(_Image_Down_24, CType(24, Short))
		Me.Image_Down.SetIndex(_Image_Down_25, CType(25, Short))
		Me.Image_Down.SetIndex(_Image_Down_26, CType(26, Short))
		Me.Image_Down.SetIndex(_Image_Down_27, CType(27, Short))
		Me.Image_Down.SetIndex(_Image_Down_28, CType(28, Short))
		Me.Image_Down.SetIndex(_Image_Down_29, CType(29, Short))
		Me.Image_Down.SetIndex(_Image_Down_30, CType(30, Short))
		Me.Image_Down.SetIndex(_Image_Down_31, CType(31, Short))
		Me.Image_Down.SetIndex(_Image_Down_32, CType(32, Short))
		Me.Image_Down.SetIndex(_Image_Down_33, CType(33, Short))
		Me.Image_Down.SetIndex(_Image_Down_34, CType(34, Short))
		Me.Image_Down.SetIndex(_Image_Down_35, CType(35, Short))
		Me.Image_Down.SetIndex(_Image_Down_36, CType(36, Short))
		Me.Image_Down.SetIndex(_Image_Down_37, CType(37, Short))
		Me.Image_Down.SetIndex(_Image_Down_38, CType(38, Short))
		Me.Image_Down.SetIndex(_Image_Down_39, CType(39, Short))
		Me.Image_Down.SetIndex(_Image_Down_40, CType(40, Short))
		Me.Image_Down.SetIndex(_Image_Down_41, CType(41, Short))
		Me.Image_Down.SetIndex(_Image_Down_42, CType(42, Short))
		Me.Image_Down.SetIndex(_Image_Down_43, CType(43, Short))
		Me.Image_Down.SetIndex(_Image_Down_44, CType(44, Short))
		Me.Image_Down.SetIndex(_Image_Down_45, CType(45, Short))
		Me.Image_Down.SetIndex(_Image_Down_46, CType(46, Short))
		Me.Image_Down.SetIndex(_Image_Down_47, CType(47, Short))
		Me.Image_Down.SetIndex(_Image_Down_48, CType(48, Short))
		Me.Image_Down.SetIndex(_Image_Down_49, CType(49, Short))
		Me.Image_Down.SetIndex(_Image_Down_50, CType(50, Short))
		Me.Image_Down.SetIndex(_Image_Down_51, CType(51, Short))
		Me.Image_Down.SetIndex(_Image_Down_52, CType(52, Short))
		Me.Image_Down.SetIndex(_Image_Down_53, CType(53, Short))
		Me.Image_Down.SetIndex(_Image_Down_54, CType(54, Short))
		Me.Image_Down.SetIndex(_Image_Down_55, CType(55, Short))
		Me.Image_Down.SetIndex(_Image_Down_56, CType(56, Short))
		Me.Image_Down.SetIndex(_Image_Down_57, CType(57, Short))
		Me.Image_Down.SetIndex(_Image_Down_58, CType(58, Short))
		Me.Image_Down.SetIndex(_Image_Down_59, CType(59, Short))
		Me.Image_Down.SetIndex(_Image_Down_60, CType(60, Short))
		Me.Image_Down.SetIndex(_Image_Down_61, CType(61, Short))
		Me.Image_Down.SetIndex(_Image_Down_62, CType(62, Short))
		Me.Image_Down.SetIndex(_Image_Down_63, CType(63, Short))
		Me.Image_Down.SetIndex(_Image_Down_64, CType(64, Short))
		Me.Image_Down.SetIndex(_Image_Down_65, CType(65, Short))
		Me.Image_Down.SetIndex(_Image_Down_66, CType(66, Short))
		Me.Image_Down.SetIndex(_Image_Down_67, CType(67, Short))
		Me.Image_Down.SetIndex(_Image_Down_68, CType(68, Short))
		Me.Image_Down.SetIndex(_Image_Down_69, CType(69, Short))
		Me.Image_Down.SetIndex(_Image_Down_70, CType(70, Short))
		Me.Image_Down.SetIndex(_Image_Down_71, CType(71, Short))
		Me.Image_Down.SetIndex(_Image_Down_72, CType(72, Short))
		Me.Image_Down.SetIndex(_Image_Down_73, CType(73, Short))
		Me.Image_Down.SetIndex(_Image_Down_74, CType(74, Short))
		Me.Image_Down.SetIndex(_Image_Down_75, CType(75, Short))
		Me.Image_Down.SetIndex(_Image_Down_76, CType(76, Short))
		Me.Image_Down.SetIndex(_Image_Down_77, CType(77, Short))
		Me.Image_Down.SetIndex(_Image_Down_78, CType(78, Short))
		Me.Image_Down.SetIndex(_Image_Down_79, CType(79, Short))
		Me.Image_Down.SetIndex(_Image_Down_80, CType(80, Short))
		Me.Image_Down.SetIndex(_Image_Down_81, CType(81, Short))
		Me.Image_Down.SetIndex(_Image_Down_82, CType(82, Short))
		Me.Image_Down.SetIndex(_Image_Down_83, CType(83, Short))
		Me.Image_Down.SetIndex(_Image_Down_84, CType(84, Short))
		Me.Image_Down.SetIndex(_Image_Down_85, CType(85, Short))
		Me.Image_Down.SetIndex(_Image_Down_86, CType(86, Short))
		Me.Image_Down.SetIndex(_Image_Down_87, CType(87, Short))
		Me.Image_Down.SetIndex(_Image_Down_88, CType(88, Short))
		Me.Image_Down.SetIndex(_Image_Down_89, CType(89, Short))
		Me.Image_Down.SetIndex(_Image_Down_90, CType(90, Short))
		Me.Image_Down.SetIndex(_Image_Down_91, CType(91, Short))
		Me.Image_Down.SetIndex(_Image_Down_92, CType(92, Short))
		Me.Image_Down.SetIndex(_Image_Down_93, CType(93, Short))
		Me.Image_Down.SetIndex(_Image_Down_94, CType(94, Short))
		Me.Image_Down.SetIndex(_Image_Down_95, CType(95, Short))
		Me.Image_Down.SetIndex(_Image_Down_96, CType(96, Short))
		Me.Image_Down.SetIndex(_Image_Down_97, CType(97, Short))
		Me.Image_Down.SetIndex(_Image_Down_98, CType(98, Short))
		Me.Image_Down.SetIndex(_Image_Down_99, CType(99, Short))
		Me.Image_Down.SetIndex(_Image_Down_100, CType(100, Short))
		Me.Image_Down.SetIndex(_Image_Down_101, CType(101, Short))
		Me.Image_Down.SetIndex(_Image_Down_102, CType(102, Short))
		Me.Image_Down.SetIndex(_Image_Down_103, CType(103, Short))
		Me.Image_Down.SetIndex(_Image_Down_104, CType(104, Short))
		Me.Image_Down.SetIndex(_Image_Down_105, CType(105, Short))
		Me.Image_Down.SetIndex(_Image_Down_106, CType(106, Short))
		Me.Image_Down.SetIndex(_Image_Down_107, CType(107, Short))
		Me.Image_Down.SetIndex(_Image_Down_108, CType(108, Short))
		Me.Image_Down.SetIndex(_Image_Down_109, CType(109, Short))
		Me.Image_Down.SetIndex(_Image_Down_110, CType(110, Short))
		Me.Image_Down.SetIndex(_Image_Down_111, CType(111, Short))
		Me.Image_Down.SetIndex(_Image_Down_112, CType(112, Short))
		Me.Image_Down.SetIndex(_Image_Down_113, CType(113, Short))
		Me.Image_Down.SetIndex(_Image_Down_114, CType(114, Short))
		Me.Image_Down.SetIndex(_Image_Down_115, CType(115, Short))
		Me.Image_Down.SetIndex(_Image_Down_116, CType(116, Short))
		Me.Image_Down.SetIndex(_Image_Down_117, CType(117, Short))
		Me.Image_Down.SetIndex(_Image_Down_118, CType(118, Short))
		Me.Image_Down.SetIndex(_Image_Down_119, CType(119, Short))
		Me.Image_Gray.SetIndex(_Image_Gray_0, CType(0, Short))
		Me.Image_Gray.SetIndex(_Image_Gray_1, CType(1, Short))
		Me.Image_Gray.SetIndex(_Image_Gray_2, CType(2, Short))
		Me.Image_Gray.SetIndex(_Image_Gray_3, CType(3, Short))
		Me.Image_Gray.SetIndex(_Image_Gray_4, CType(4, Short))
		Me.Image_Gray.SetIndex(_Image_Gray_5, CType(5, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_0, CType(0, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_1, CType(1, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_2, CType(2, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_3, CType(3, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_4, CType(4, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_5, CType(5, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_6, CType(6, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_7, CType(7, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_8, CType(8, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_9, CType(9, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_10, CType(10, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_11, CType(11, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_12, CType(12, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_13, CType(13, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_14, CType(14, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_15, CType(15, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_16, CType(16, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_17, CType(17, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_18, CType(18, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_19, CType(19, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_20, CType(20, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_21, CType(21, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_22, CType(22, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_23, CType(23, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_24, CType(24, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_25, CType(25, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_26, CType(26, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_27, CType(27, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_28, CType(28, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_29, CType(29, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_30, CType(30, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_31, CType(31, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_32, CType(32, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_33, CType(33, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_34, CType(34, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_35, CType(35, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_36, CType(36, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_37, CType(37, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_38, CType(38, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_39, CType(39, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_40, CType(40, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_41, CType(41, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_42, CType(42, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_43, CType(43, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_44, CType(44, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_45, CType(45, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_46, CType(46, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_47, CType(47, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_48, CType(48, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_49, CType(49, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_50, CType(50, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_51, CType(51, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_52, CType(52, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_53, CType(53, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_54, CType(54, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_55, CType(55, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_56, CType(56, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_57, CType(57, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_58, CType(58, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_59, CType(59, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_60, CType(60, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_61, CType(61, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_62, CType(62, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_63, CType(63, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_64, CType(64, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_65, CType(65, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_66, CType(66, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_67, CType(67, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_68, CType(68, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_69, CType(69, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_70, CType(70, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_71, CType(71, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_72, CType(72, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_73, CType(73, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_74, CType(74, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_75, CType(75, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_76, CType(76, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_77, CType(77, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_78, CType(78, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_79, CType(79, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_80, CType(80, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_81, CType(81, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_82, CType(82, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_83, CType(83, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_84, CType(84, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_85, CType(85, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_86, CType(86, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_87, CType(87, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_88, CType(88, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_89, CType(89, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_90, CType(90, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_91, CType(91, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_92, CType(92, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_93, CType(93, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_94, CType(94, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_95, CType(95, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_96, CType(96, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_97, CType(97, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_98, CType(98, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_99, CType(99, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_100, CType(100, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_101, CType(101, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_102, CType(102, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_103, CType(103, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_104, CType(104, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_105, CType(105, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_106, CType(106, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_107, CType(107, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_108, CType(108, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_109, CType(109, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_110, CType(110, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_111, CType(111, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_112, CType(112, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_113, CType(113, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_114, CType(114, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_115, CType(115, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_116, CType(116, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_117, CType(117, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_118, CType(118, Short))
		Me.Image_UpColor.SetIndex(_Image_UpColor_119, CType(119, Short))
		CType(Me.Image_UpColor, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Image_Gray, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Image_Down, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Image_Color, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame3.ResumeLayout(False)
		Me.Pict_Up.ResumeLayout(False)
		Me.Pict_Down.ResumeLayout(False)
		Me.Frame2.ResumeLayout(False)
		Me.Pict_Gray.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		Me.Pict_Regular.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region 
End Class
End Namespace
