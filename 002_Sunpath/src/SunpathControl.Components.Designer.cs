using System;
namespace Sunpath
{
    partial class SunpathControl
    {
        #region Component Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(SunpathControl));
            this.mtbShadingHeight = new System.Windows.Forms.MaskedTextBox();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.tableLayoutPanelGeneralLabels = new System.Windows.Forms.TableLayoutPanel();
            this.label11 = new System.Windows.Forms.Label();
            this.panel4 = new System.Windows.Forms.Panel();
            this.label4 = new System.Windows.Forms.Label();
            this.pictureBox_SelectAngle = new System.Windows.Forms.PictureBox();
            this.panel1 = new System.Windows.Forms.Panel();
            this.label6 = new System.Windows.Forms.Label();
            this.pictureBox_EditLocations = new System.Windows.Forms.PictureBox();
            this.label22 = new System.Windows.Forms.Label();
            this.label23 = new System.Windows.Forms.Label();
            this.label27 = new System.Windows.Forms.Label();
            this.label26 = new System.Windows.Forms.Label();
            this.label25 = new System.Windows.Forms.Label();
            this.panel7 = new System.Windows.Forms.Panel();
            this.comboBox_Year = new System.Windows.Forms.ComboBox();
            this.label7 = new System.Windows.Forms.Label();
            this.tableLayoutPanelGeneral = new System.Windows.Forms.TableLayoutPanel();
            this.panel3 = new System.Windows.Forms.Panel();
            this.mtbNorthAngle = new System.Windows.Forms.MaskedTextBox();
            this.panel20 = new System.Windows.Forms.Panel();
            this.cbCity = new System.Windows.Forms.ComboBox();
            this.panel14 = new System.Windows.Forms.Panel();
            this.rbHours8_16 = new System.Windows.Forms.RadioButton();
            this.rbHours7_17 = new System.Windows.Forms.RadioButton();
            this.panel6 = new System.Windows.Forms.Panel();
            this.rbTime13 = new System.Windows.Forms.RadioButton();
            this.rbTime30 = new System.Windows.Forms.RadioButton();
            this.panel2 = new System.Windows.Forms.Panel();
            this.cbInsertionScale = new System.Windows.Forms.ComboBox();
            this.panel19 = new System.Windows.Forms.Panel();
            this.trackBar1 = new System.Windows.Forms.TrackBar();
            this.tbSkalaLinijki = new System.Windows.Forms.MaskedTextBox();
            this.panel16 = new System.Windows.Forms.Panel();
            this.rbModePresentation = new System.Windows.Forms.RadioButton();
            this.rbModeWork = new System.Windows.Forms.RadioButton();
            this.panel15 = new System.Windows.Forms.Panel();
            this.pictureBox_mergeEquinox = new System.Windows.Forms.PictureBox();
            this.radioButton_eqDateIX = new System.Windows.Forms.RadioButton();
            this.radioButton_eqDateIII = new System.Windows.Forms.RadioButton();
            this.panel5 = new System.Windows.Forms.Panel();
            this.rbTimeSolar = new System.Windows.Forms.RadioButton();
            this.rbTimeOfficial = new System.Windows.Forms.RadioButton();
            this.lbl_Minus3g = new System.Windows.Forms.Label();
            this.panelStartHour_Minus3g = new System.Windows.Forms.Panel();
            this.pictureBox_Minus3g = new System.Windows.Forms.PictureBox();
            this.mtbSunTime = new System.Windows.Forms.MaskedTextBox();
            this.mtbBuildingHeight = new System.Windows.Forms.MaskedTextBox();
            this.chkSecondBuilding = new System.Windows.Forms.CheckBox();
            this.panelStartHour = new System.Windows.Forms.Panel();
            this.StartTime1 = new System.Windows.Forms.DateTimePicker();
            this.lbl_Minus3g2 = new System.Windows.Forms.Label();
            this.panelBuildingHeight = new System.Windows.Forms.Panel();
            this.panelStartHour2_Minus3g2 = new System.Windows.Forms.Panel();
            this.pictureBox_Minus3g2 = new System.Windows.Forms.PictureBox();
            this.panelEndHour2_Plus3g2 = new System.Windows.Forms.Panel();
            this.pictureBox_Plus3g2 = new System.Windows.Forms.PictureBox();
            this.lbl_Plus3g2 = new System.Windows.Forms.Label();
            this.chkSecondTime = new System.Windows.Forms.CheckBox();
            this.mtbBuildingHeight2 = new System.Windows.Forms.MaskedTextBox();
            this.panelBuildingHeight2 = new System.Windows.Forms.Panel();
            this.panelEndHour_Plus3g = new System.Windows.Forms.Panel();
            this.pictureBox_Plus3g = new System.Windows.Forms.PictureBox();
            this.lbl_Plus3g = new System.Windows.Forms.Label();
            this.panelSunTime = new System.Windows.Forms.Panel();
            this.panel24 = new System.Windows.Forms.Panel();
            this.tbApartmentNo = new System.Windows.Forms.MaskedTextBox();
            this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.label32 = new System.Windows.Forms.Label();
            this.label33 = new System.Windows.Forms.Label();
            this.label34 = new System.Windows.Forms.Label();
            this.label35 = new System.Windows.Forms.Label();
            this.label37 = new System.Windows.Forms.Label();
            this.label42 = new System.Windows.Forms.Label();
            this.label36 = new System.Windows.Forms.Label();
            this.label43 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label10 = new System.Windows.Forms.Label();
            this.label13 = new System.Windows.Forms.Label();
            this.pictureBox_Help = new System.Windows.Forms.PictureBox();
            this.pictureBox_InsertShadingBlock = new System.Windows.Forms.PictureBox();
            this.pictureBox_RemoveMap = new System.Windows.Forms.PictureBox();
            this.pictureBox_MarkBuilding = new System.Windows.Forms.PictureBox();
            this.pictureBox_UnmarkBuilding = new System.Windows.Forms.PictureBox();
            this.pictureBox_ShadowsContour = new System.Windows.Forms.PictureBox();
            this.pictureBox_ShadowsMap = new System.Windows.Forms.PictureBox();
            this.pictureBox_ShadowColors = new System.Windows.Forms.PictureBox();
            this.pictureBox_InsertBlock = new System.Windows.Forms.PictureBox();
            this.pictureBox_InsertTriangles = new System.Windows.Forms.PictureBox();
            this.pictureBox_InsertTable = new System.Windows.Forms.PictureBox();
            this.pictureBox_LockTimes2 = new System.Windows.Forms.PictureBox();
            this.pictureBox_LockTimes1 = new System.Windows.Forms.PictureBox();
            this.mtbShadowBuildingHeight = new System.Windows.Forms.MaskedTextBox();
            this.tbMSG = new System.Windows.Forms.TextBox();
            this.StartTime2 = new System.Windows.Forms.DateTimePicker();
            this.panelStartTime2 = new System.Windows.Forms.Panel();
            this.EndTime1 = new System.Windows.Forms.DateTimePicker();
            this.panelEndHour = new System.Windows.Forms.Panel();
            this.panelEndTime2 = new System.Windows.Forms.Panel();
            this.EndTime2 = new System.Windows.Forms.DateTimePicker();
            this.panelGeneral = new System.Windows.Forms.Panel();
            this.panelGeneralHeader = new System.Windows.Forms.Panel();
            this.pictureBoxGeneral = new System.Windows.Forms.PictureBox();
            this.labelGeneral = new System.Windows.Forms.Label();
            this.panel_LockTimes2 = new System.Windows.Forms.Panel();
            this.pictureBox_Clip2 = new System.Windows.Forms.PictureBox();
            this.panel_LockTimes1 = new System.Windows.Forms.Panel();
            this.pictureBox_Clip1 = new System.Windows.Forms.PictureBox();
            this.tableLayoutPanelSunpath = new System.Windows.Forms.TableLayoutPanel();
            this.tableLayoutPanelSunpathLabels = new System.Windows.Forms.TableLayoutPanel();
            this.splitContainer2 = new System.Windows.Forms.SplitContainer();
            this.panelSunpath = new System.Windows.Forms.Panel();
            this.panelSunpathButtons = new System.Windows.Forms.Panel();
            this.buttonTest2 = new System.Windows.Forms.Button();
            this.buttonTest1 = new System.Windows.Forms.Button();
            this.panelSunpathHeader = new System.Windows.Forms.Panel();
            this.pictureBoxSunpath = new System.Windows.Forms.PictureBox();
            this.label2 = new System.Windows.Forms.Label();
            this.imageList24x24 = new System.Windows.Forms.ImageList(this.components);
            this.imageList15x15_zegarek = new System.Windows.Forms.ImageList(this.components);
            this.panelShadows = new System.Windows.Forms.Panel();
            this.panelShadowsButtons = new System.Windows.Forms.Panel();
            this.panelShadowsHeader = new System.Windows.Forms.Panel();
            this.pictureBoxShadows = new System.Windows.Forms.PictureBox();
            this.label5 = new System.Windows.Forms.Label();
            this.splitContainer3 = new System.Windows.Forms.SplitContainer();
            this.tableLayoutPanelShadowsLabels = new System.Windows.Forms.TableLayoutPanel();
            this.tableLayoutPanelShadows = new System.Windows.Forms.TableLayoutPanel();
            this.panel18 = new System.Windows.Forms.Panel();
            this.panel12 = new System.Windows.Forms.Panel();
            this.chkPlayground = new System.Windows.Forms.CheckBox();
            this.panel13 = new System.Windows.Forms.Panel();
            this.cbHourRangeFrom = new System.Windows.Forms.ComboBox();
            this.panel17 = new System.Windows.Forms.Panel();
            this.cbHourRangeTo = new System.Windows.Forms.ComboBox();
            this.label8 = new System.Windows.Forms.Label();
            this.panelShading = new System.Windows.Forms.Panel();
            this.panelShadingHeader = new System.Windows.Forms.Panel();
            this.pictureBoxShading = new System.Windows.Forms.PictureBox();
            this.label9 = new System.Windows.Forms.Label();
            this.splitContainer4 = new System.Windows.Forms.SplitContainer();
            this.tableLayoutPanelShadingLabels = new System.Windows.Forms.TableLayoutPanel();
            this.panelShadingButtons = new System.Windows.Forms.Panel();
            this.button1 = new System.Windows.Forms.Button();
            this.panelDemo = new System.Windows.Forms.Panel();
            this.labelDemo = new System.Windows.Forms.Label();
            this.imageList1 = new System.Windows.Forms.ImageList(this.components);
            this.panelR = new System.Windows.Forms.Panel();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.tableLayoutPanelGeneralLabels.SuspendLayout();
            this.panel4.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_SelectAngle)).BeginInit();
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_EditLocations)).BeginInit();
            this.panel7.SuspendLayout();
            this.tableLayoutPanelGeneral.SuspendLayout();
            this.panel3.SuspendLayout();
            this.panel20.SuspendLayout();
            this.panel14.SuspendLayout();
            this.panel6.SuspendLayout();
            this.panel2.SuspendLayout();
            this.panel19.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.trackBar1)).BeginInit();
            this.panel16.SuspendLayout();
            this.panel15.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_mergeEquinox)).BeginInit();
            this.panel5.SuspendLayout();
            this.panelStartHour_Minus3g.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_Minus3g)).BeginInit();
            this.panelStartHour.SuspendLayout();
            this.panelBuildingHeight.SuspendLayout();
            this.panelStartHour2_Minus3g2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_Minus3g2)).BeginInit();
            this.panelEndHour2_Plus3g2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_Plus3g2)).BeginInit();
            this.panelBuildingHeight2.SuspendLayout();
            this.panelEndHour_Plus3g.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_Plus3g)).BeginInit();
            this.panelSunTime.SuspendLayout();
            this.panel24.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_Help)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_InsertShadingBlock)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_RemoveMap)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_MarkBuilding)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_UnmarkBuilding)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_ShadowsContour)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_ShadowsMap)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_ShadowColors)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_InsertBlock)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_InsertTriangles)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_InsertTable)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_LockTimes2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_LockTimes1)).BeginInit();
            this.panelStartTime2.SuspendLayout();
            this.panelEndHour.SuspendLayout();
            this.panelEndTime2.SuspendLayout();
            this.panelGeneral.SuspendLayout();
            this.panelGeneralHeader.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxGeneral)).BeginInit();
            this.panel_LockTimes2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_Clip2)).BeginInit();
            this.panel_LockTimes1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_Clip1)).BeginInit();
            this.tableLayoutPanelSunpath.SuspendLayout();
            this.tableLayoutPanelSunpathLabels.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer2)).BeginInit();
            this.splitContainer2.Panel1.SuspendLayout();
            this.splitContainer2.Panel2.SuspendLayout();
            this.splitContainer2.SuspendLayout();
            this.panelSunpath.SuspendLayout();
            this.panelSunpathButtons.SuspendLayout();
            this.panelSunpathHeader.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxSunpath)).BeginInit();
            this.panelShadows.SuspendLayout();
            this.panelShadowsButtons.SuspendLayout();
            this.panelShadowsHeader.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxShadows)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer3)).BeginInit();
            this.splitContainer3.Panel1.SuspendLayout();
            this.splitContainer3.Panel2.SuspendLayout();
            this.splitContainer3.SuspendLayout();
            this.tableLayoutPanelShadowsLabels.SuspendLayout();
            this.tableLayoutPanelShadows.SuspendLayout();
            this.panel18.SuspendLayout();
            this.panel12.SuspendLayout();
            this.panel13.SuspendLayout();
            this.panel17.SuspendLayout();
            this.panelShading.SuspendLayout();
            this.panelShadingHeader.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxShading)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer4)).BeginInit();
            this.splitContainer4.Panel1.SuspendLayout();
            this.splitContainer4.Panel2.SuspendLayout();
            this.splitContainer4.SuspendLayout();
            this.tableLayoutPanelShadingLabels.SuspendLayout();
            this.panelPlus1 = new PanelPlus();
            this.panelPlus1.SuspendLayout();
            this.panelShadingButtons.SuspendLayout();
            this.panelDemo.SuspendLayout();
            this.panelR.SuspendLayout();
            this.SuspendLayout();
            // 
            // mtbShadingHeight
            // 
            this.mtbShadingHeight.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.mtbShadingHeight.BackColor = System.Drawing.SystemColors.Window;
            this.mtbShadingHeight.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.mtbShadingHeight.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.mtbShadingHeight.Location = new System.Drawing.Point(5, 2);
            this.mtbShadingHeight.Name = "mtbShadingHeight";
            this.mtbShadingHeight.Size = new System.Drawing.Size(204, 16);
            this.mtbShadingHeight.TabIndex = 5;
            this.mtbShadingHeight.Text = "0.00 m";
            this.mtbShadingHeight.KeyDown += new System.Windows.Forms.KeyEventHandler(this.mtbShadingHeight_KeyDown);
            this.mtbShadingHeight.KeyUp += new System.Windows.Forms.KeyEventHandler(this.mtbShadingHeight_KeyUp);
            this.mtbShadingHeight.Leave += new System.EventHandler(this.mtbShadingHeight_Leave);
            // 
            // splitContainer1
            // 
            this.splitContainer1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.splitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.splitContainer1.Location = new System.Drawing.Point(17, 16);
            this.splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.tableLayoutPanelGeneralLabels);
            this.splitContainer1.Panel1MinSize = 40;
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.tableLayoutPanelGeneral);
            this.splitContainer1.Panel2MinSize = 160;
            this.splitContainer1.Size = new System.Drawing.Size(407, 165);
            this.splitContainer1.SplitterDistance = 184;
            this.splitContainer1.SplitterWidth = 1;
            this.splitContainer1.TabIndex = 15;
            this.splitContainer1.SplitterMoved += new System.Windows.Forms.SplitterEventHandler(this.splitContainer_SplitterMoved);
            // 
            // tableLayoutPanelGeneralLabels
            // 
            this.tableLayoutPanelGeneralLabels.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.tableLayoutPanelGeneralLabels.BackColor = System.Drawing.SystemColors.Control;
            this.tableLayoutPanelGeneralLabels.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Single;
            this.tableLayoutPanelGeneralLabels.ColumnCount = 1;
            this.tableLayoutPanelGeneralLabels.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanelGeneralLabels.Controls.Add(this.label11, 0, 4);
            this.tableLayoutPanelGeneralLabels.Controls.Add(this.panel4, 0, 1);
            this.tableLayoutPanelGeneralLabels.Controls.Add(this.panel1, 0, 0);
            this.tableLayoutPanelGeneralLabels.Controls.Add(this.label22, 0, 2);
            this.tableLayoutPanelGeneralLabels.Controls.Add(this.label23, 0, 3);
            this.tableLayoutPanelGeneralLabels.Controls.Add(this.label27, 0, 8);
            this.tableLayoutPanelGeneralLabels.Controls.Add(this.label26, 0, 7);
            this.tableLayoutPanelGeneralLabels.Controls.Add(this.label25, 0, 6);
            this.tableLayoutPanelGeneralLabels.Controls.Add(this.panel7, 0, 5);
            this.tableLayoutPanelGeneralLabels.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanelGeneralLabels.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize;
            this.tableLayoutPanelGeneralLabels.Location = new System.Drawing.Point(0, 0);
            this.tableLayoutPanelGeneralLabels.Margin = new System.Windows.Forms.Padding(2);
            this.tableLayoutPanelGeneralLabels.Name = "tableLayoutPanelGeneralLabels";
            this.tableLayoutPanelGeneralLabels.RowCount = 9;
            this.tableLayoutPanelGeneralLabels.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelGeneralLabels.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelGeneralLabels.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelGeneralLabels.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelGeneralLabels.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelGeneralLabels.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelGeneralLabels.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelGeneralLabels.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelGeneralLabels.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelGeneralLabels.Size = new System.Drawing.Size(184, 165);
            this.tableLayoutPanelGeneralLabels.TabIndex = 1;
            // 
            // label11
            // 
            this.label11.AutoEllipsis = true;
            this.label11.BackColor = System.Drawing.SystemColors.Control;
            this.label11.Dock = System.Windows.Forms.DockStyle.Fill;
            this.label11.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.label11.Location = new System.Drawing.Point(4, 69);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(176, 16);
            this.label11.TabIndex = 45;
            this.label11.Text = "Czas urzędowy / słoneczny";
            this.toolTip1.SetToolTip(this.label11, "Czas ");
            // 
            // panel4
            // 
            this.panel4.BackColor = System.Drawing.SystemColors.Control;
            this.panel4.Controls.Add(this.label4);
            this.panel4.Controls.Add(this.pictureBox_SelectAngle);
            this.panel4.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel4.Location = new System.Drawing.Point(1, 18);
            this.panel4.Margin = new System.Windows.Forms.Padding(0);
            this.panel4.Name = "panel4";
            this.panel4.Size = new System.Drawing.Size(182, 16);
            this.panel4.TabIndex = 41;
            // 
            // label4
            // 
            this.label4.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.label4.AutoEllipsis = true;
            this.label4.BackColor = System.Drawing.SystemColors.Control;
            this.label4.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.label4.Location = new System.Drawing.Point(3, 1);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(156, 14);
            this.label4.TabIndex = 11;
            this.label4.Text = "Kierunek północy";
            this.toolTip1.SetToolTip(this.label4, "Kierunek północy\r\nOkreśl kierunek północy w stopniach (-90..90)");
            // 
            // pictureBox_SelectAngle
            // 
            this.pictureBox_SelectAngle.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.pictureBox_SelectAngle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBox_SelectAngle.Image = global::Sunpath.Properties.Resources.get_angle;
            this.pictureBox_SelectAngle.Location = new System.Drawing.Point(168, 2);
            this.pictureBox_SelectAngle.Margin = new System.Windows.Forms.Padding(0);
            this.pictureBox_SelectAngle.Name = "pictureBox_SelectAngle";
            this.pictureBox_SelectAngle.Padding = new System.Windows.Forms.Padding(1);
            this.pictureBox_SelectAngle.Size = new System.Drawing.Size(14, 13);
            this.pictureBox_SelectAngle.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox_SelectAngle.TabIndex = 9;
            this.pictureBox_SelectAngle.TabStop = false;
            this.toolTip1.SetToolTip(this.pictureBox_SelectAngle, "Wskaż kierunek północy na rysunku");
            this.pictureBox_SelectAngle.Click += new System.EventHandler(this.pictureBox_SelectAngle_Click);
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.SystemColors.Control;
            this.panel1.Controls.Add(this.label6);
            this.panel1.Controls.Add(this.pictureBox_EditLocations);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel1.Location = new System.Drawing.Point(1, 1);
            this.panel1.Margin = new System.Windows.Forms.Padding(0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(182, 16);
            this.panel1.TabIndex = 40;
            // 
            // label6
            // 
            this.label6.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.label6.AutoEllipsis = true;
            this.label6.BackColor = System.Drawing.SystemColors.Control;
            this.label6.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.label6.Location = new System.Drawing.Point(3, 1);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(156, 14);
            this.label6.TabIndex = 11;
            this.label6.Text = "Lokalizacja";
            this.toolTip1.SetToolTip(this.label6, "Lokalizacja\r\nWybierz lokalizację geograficzną z listy lub kliknij \r\nprzycisk z ikoną ołówka, aby dodać własną pozycję \r\nlub zmodyfikować wybraną.");
            // 
            // pictureBox_EditLocations
            // 
            this.pictureBox_EditLocations.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.pictureBox_EditLocations.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBox_EditLocations.Image = global::Sunpath.Properties.Resources.edit;
            this.pictureBox_EditLocations.Location = new System.Drawing.Point(168, 2);
            this.pictureBox_EditLocations.Margin = new System.Windows.Forms.Padding(0);
            this.pictureBox_EditLocations.Name = "pictureBox_EditLocations";
            this.pictureBox_EditLocations.Padding = new System.Windows.Forms.Padding(1);
            this.pictureBox_EditLocations.Size = new System.Drawing.Size(14, 13);
            this.pictureBox_EditLocations.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox_EditLocations.TabIndex = 9;
            this.pictureBox_EditLocations.TabStop = false;
            this.toolTip1.SetToolTip(this.pictureBox_EditLocations, "Edytuj lokalizacje");
            this.pictureBox_EditLocations.Click += new System.EventHandler(this.pictureBox_EditLocations_Click);
            // 
            // label22
            // 
            this.label22.AutoEllipsis = true;
            this.label22.BackColor = System.Drawing.SystemColors.Control;
            this.label22.Dock = System.Windows.Forms.DockStyle.Fill;
            this.label22.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.label22.Location = new System.Drawing.Point(4, 35);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(176, 16);
            this.label22.TabIndex = 11;
            this.label22.Text = "Minimalny czas nasłonecznienia";
            this.toolTip1.SetToolTip(this.label22, resources.GetString("label22.ToolTip"));
            // 
            // label23
            // 
            this.label23.AutoEllipsis = true;
            this.label23.BackColor = System.Drawing.SystemColors.Control;
            this.label23.Dock = System.Windows.Forms.DockStyle.Fill;
            this.label23.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.label23.Location = new System.Drawing.Point(4, 52);
            this.label23.Name = "label23";
            this.label23.Size = new System.Drawing.Size(176, 16);
            this.label23.TabIndex = 14;
            this.label23.Text = "Zakres godzin";
            this.toolTip1.SetToolTip(this.label23, resources.GetString("label23.ToolTip"));
            // 
            // label27
            // 
            this.label27.AutoEllipsis = true;
            this.label27.BackColor = System.Drawing.SystemColors.Control;
            this.label27.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.label27.Location = new System.Drawing.Point(4, 137);
            this.label27.Name = "label27";
            this.label27.Size = new System.Drawing.Size(176, 16);
            this.label27.TabIndex = 14;
            this.label27.Text = "Skala rysunku";
            this.toolTip1.SetToolTip(this.label27, "Skala rysunku\r\nUstaw skalę dla wstawianych bloków. Skalę można również\r\nustawić w" +
        " menu Format/Drawing Units/Insertion Scale.");
            // 
            // label26
            // 
            this.label26.AutoEllipsis = true;
            this.label26.BackColor = System.Drawing.SystemColors.Control;
            this.label26.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.label26.Location = new System.Drawing.Point(4, 120);
            this.label26.Name = "label26";
            this.label26.Size = new System.Drawing.Size(176, 16);
            this.label26.TabIndex = 14;
            this.label26.Text = "Skala linijki";
            this.toolTip1.SetToolTip(this.label26, "Skala linijki\r\nDostosuj wielkość bloku do skali rysunku.\r\nUWAGA: przeskalowanie bl" +
        "oku w palecie Properties\r\nspowoduje niemiarodajne wskazania wysokości\r\nsąsiedniego" +
        " budynku!");
            // 
            // label25
            // 
            this.label25.AutoEllipsis = true;
            this.label25.BackColor = System.Drawing.SystemColors.Control;
            this.label25.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.label25.Location = new System.Drawing.Point(4, 103);
            this.label25.Name = "label25";
            this.label25.Size = new System.Drawing.Size(176, 16);
            this.label25.TabIndex = 14;
            this.label25.Text = "Tryb pracy";
            this.toolTip1.SetToolTip(this.label25, "Tryb pracy\r\nWybierz sposób wyświetlania bloku linijki.");
            // 
            // panel7
            // 
            this.panel7.BackColor = System.Drawing.SystemColors.Control;
            this.panel7.Controls.Add(this.comboBox_Year);
            this.panel7.Controls.Add(this.label7);
            this.panel7.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel7.Location = new System.Drawing.Point(1, 86);
            this.panel7.Margin = new System.Windows.Forms.Padding(0);
            this.panel7.Name = "panel7";
            this.panel7.Size = new System.Drawing.Size(182, 16);
            this.panel7.TabIndex = 44;
            // 
            // comboBox_Year
            // 
            this.comboBox_Year.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.comboBox_Year.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBox_Year.FormattingEnabled = true;
            this.comboBox_Year.Location = new System.Drawing.Point(133, -2);
            this.comboBox_Year.Name = "comboBox_Year";
            this.comboBox_Year.Size = new System.Drawing.Size(51, 21);
            this.comboBox_Year.TabIndex = 44;
            this.toolTip1.SetToolTip(this.comboBox_Year, "Rok dla równania czasu");
            this.comboBox_Year.SelectedIndexChanged += new System.EventHandler(this.comboBox_Year_SelectedIndexChanged);
            // 
            // label7
            // 
            this.label7.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.label7.AutoEllipsis = true;
            this.label7.BackColor = System.Drawing.SystemColors.Control;
            this.label7.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.label7.Location = new System.Drawing.Point(3, 1);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(124, 14);
            this.label7.TabIndex = 11;
            this.label7.Text = "Data";
            this.toolTip1.SetToolTip(this.label7, resources.GetString("label7.ToolTip"));
            // 
            // tableLayoutPanelGeneral
            // 
            this.tableLayoutPanelGeneral.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.tableLayoutPanelGeneral.BackColor = System.Drawing.Color.White;
            this.tableLayoutPanelGeneral.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Single;
            this.tableLayoutPanelGeneral.ColumnCount = 1;
            this.tableLayoutPanelGeneral.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanelGeneral.Controls.Add(this.panel3, 0, 1);
            this.tableLayoutPanelGeneral.Controls.Add(this.panel20, 0, 0);
            this.tableLayoutPanelGeneral.Controls.Add(this.panel14, 0, 3);
            this.tableLayoutPanelGeneral.Controls.Add(this.panel6, 0, 2);
            this.tableLayoutPanelGeneral.Controls.Add(this.panel2, 0, 8);
            this.tableLayoutPanelGeneral.Controls.Add(this.panel19, 0, 7);
            this.tableLayoutPanelGeneral.Controls.Add(this.panel16, 0, 6);
            this.tableLayoutPanelGeneral.Controls.Add(this.panel15, 0, 5);
            this.tableLayoutPanelGeneral.Controls.Add(this.panel5, 0, 4);
            this.tableLayoutPanelGeneral.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanelGeneral.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize;
            this.tableLayoutPanelGeneral.Location = new System.Drawing.Point(0, 0);
            this.tableLayoutPanelGeneral.Margin = new System.Windows.Forms.Padding(2);
            this.tableLayoutPanelGeneral.Name = "tableLayoutPanelGeneral";
            this.tableLayoutPanelGeneral.RowCount = 9;
            this.tableLayoutPanelGeneral.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelGeneral.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelGeneral.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelGeneral.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelGeneral.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelGeneral.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelGeneral.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelGeneral.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelGeneral.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelGeneral.Size = new System.Drawing.Size(222, 165);
            this.tableLayoutPanelGeneral.TabIndex = 1;
            // 
            // panel3
            // 
            this.panel3.BackColor = System.Drawing.SystemColors.Window;
            this.panel3.Controls.Add(this.mtbNorthAngle);
            this.panel3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel3.Location = new System.Drawing.Point(1, 18);
            this.panel3.Margin = new System.Windows.Forms.Padding(0);
            this.panel3.Name = "panel3";
            this.panel3.Size = new System.Drawing.Size(220, 16);
            this.panel3.TabIndex = 13;
            // 
            // mtbNorthAngle
            // 
            this.mtbNorthAngle.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.mtbNorthAngle.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.mtbNorthAngle.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.mtbNorthAngle.Location = new System.Drawing.Point(5, 1);
            this.mtbNorthAngle.Name = "mtbNorthAngle";
            this.mtbNorthAngle.Size = new System.Drawing.Size(211, 16);
            this.mtbNorthAngle.TabIndex = 13;
            this.mtbNorthAngle.Text = "0.0000";
            this.mtbNorthAngle.KeyDown += new System.Windows.Forms.KeyEventHandler(this.mtbNorthAngle_KeyDown);
            this.mtbNorthAngle.KeyUp += new System.Windows.Forms.KeyEventHandler(this.mtbNorthAngle_KeyUp);
            this.mtbNorthAngle.Leave += new System.EventHandler(this.mtbNorthAngle_Leave);
            // 
            // panel20
            // 
            this.panel20.BackColor = System.Drawing.Color.White;
            this.panel20.Controls.Add(this.cbCity);
            this.panel20.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel20.Location = new System.Drawing.Point(1, 1);
            this.panel20.Margin = new System.Windows.Forms.Padding(0);
            this.panel20.Name = "panel20";
            this.panel20.Size = new System.Drawing.Size(220, 16);
            this.panel20.TabIndex = 2;
            // 
            // cbCity
            // 
            this.cbCity.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.cbCity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbCity.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.cbCity.ItemHeight = 15;
            this.cbCity.Items.AddRange(new object[] {
            "Kraków, 56.41 N, 21.12 E",
            "Sosnowiec"});
            this.cbCity.Location = new System.Drawing.Point(-1, -2);
            this.cbCity.Margin = new System.Windows.Forms.Padding(0);
            this.cbCity.Name = "cbCity";
            this.cbCity.Size = new System.Drawing.Size(221, 23);
            this.cbCity.TabIndex = 1;
            this.cbCity.SelectedValueChanged += new System.EventHandler(this.cbCity_SelectedValueChanged);
            // 
            // panel14
            // 
            this.panel14.BackColor = System.Drawing.SystemColors.Window;
            this.panel14.Controls.Add(this.rbHours8_16);
            this.panel14.Controls.Add(this.rbHours7_17);
            this.panel14.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel14.Location = new System.Drawing.Point(1, 52);
            this.panel14.Margin = new System.Windows.Forms.Padding(0);
            this.panel14.Name = "panel14";
            this.panel14.Size = new System.Drawing.Size(220, 16);
            this.panel14.TabIndex = 12;
            // 
            // rbHours8_16
            // 
            this.rbHours8_16.AutoSize = true;
            this.rbHours8_16.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.rbHours8_16.Location = new System.Drawing.Point(91, -2);
            this.rbHours8_16.Name = "rbHours8_16";
            this.rbHours8_16.Size = new System.Drawing.Size(84, 19);
            this.rbHours8_16.TabIndex = 5;
            this.rbHours8_16.TabStop = true;
            this.rbHours8_16.Text = "8:00 - 16:00";
            this.rbHours8_16.UseVisualStyleBackColor = true;
            // 
            // rbHours7_17
            // 
            this.rbHours7_17.AutoSize = true;
            this.rbHours7_17.Checked = true;
            this.rbHours7_17.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.rbHours7_17.Location = new System.Drawing.Point(5, -2);
            this.rbHours7_17.Name = "rbHours7_17";
            this.rbHours7_17.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.rbHours7_17.Size = new System.Drawing.Size(84, 19);
            this.rbHours7_17.TabIndex = 4;
            this.rbHours7_17.TabStop = true;
            this.rbHours7_17.Text = "7:00 - 17:00";
            this.rbHours7_17.UseVisualStyleBackColor = true;
            this.rbHours7_17.CheckedChanged += new System.EventHandler(this.rbHours7_17_CheckedChanged);
            // 
            // panel6
            // 
            this.panel6.BackColor = System.Drawing.SystemColors.Window;
            this.panel6.Controls.Add(this.rbTime13);
            this.panel6.Controls.Add(this.rbTime30);
            this.panel6.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel6.Location = new System.Drawing.Point(1, 35);
            this.panel6.Margin = new System.Windows.Forms.Padding(0);
            this.panel6.Name = "panel6";
            this.panel6.Size = new System.Drawing.Size(220, 16);
            this.panel6.TabIndex = 12;
            // 
            // rbTime13
            // 
            this.rbTime13.AutoSize = true;
            this.rbTime13.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.rbTime13.Location = new System.Drawing.Point(91, -2);
            this.rbTime13.Name = "rbTime13";
            this.rbTime13.Size = new System.Drawing.Size(78, 19);
            this.rbTime13.TabIndex = 5;
            this.rbTime13.TabStop = true;
            this.rbTime13.Text = "1:30 godz.";
            this.rbTime13.UseVisualStyleBackColor = true;
            // 
            // rbTime30
            // 
            this.rbTime30.AutoSize = true;
            this.rbTime30.Checked = true;
            this.rbTime30.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.rbTime30.Location = new System.Drawing.Point(5, -2);
            this.rbTime30.Name = "rbTime30";
            this.rbTime30.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.rbTime30.Size = new System.Drawing.Size(78, 19);
            this.rbTime30.TabIndex = 4;
            this.rbTime30.TabStop = true;
            this.rbTime30.Text = "3:00 godz.";
            this.rbTime30.UseVisualStyleBackColor = true;
            this.rbTime30.CheckedChanged += new System.EventHandler(this.rbTime30_CheckedChanged);
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.cbInsertionScale);
            this.panel2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel2.Location = new System.Drawing.Point(1, 137);
            this.panel2.Margin = new System.Windows.Forms.Padding(0);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(220, 27);
            this.panel2.TabIndex = 2;
            // 
            // cbInsertionScale
            // 
            this.cbInsertionScale.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.cbInsertionScale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbInsertionScale.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.cbInsertionScale.ItemHeight = 15;
            this.cbInsertionScale.Items.AddRange(new object[] {
            "Kraków",
            "Sosnowiec"});
            this.cbInsertionScale.Location = new System.Drawing.Point(-1, -2);
            this.cbInsertionScale.Margin = new System.Windows.Forms.Padding(0);
            this.cbInsertionScale.Name = "cbInsertionScale";
            this.cbInsertionScale.Size = new System.Drawing.Size(221, 23);
            this.cbInsertionScale.TabIndex = 1;
            this.cbInsertionScale.SelectedValueChanged += new System.EventHandler(this.cbInsertionScale_SelectedValueChanged);
            // 
            // panel19
            // 
            this.panel19.BackColor = System.Drawing.SystemColors.Window;
            this.panel19.Controls.Add(this.trackBar1);
            this.panel19.Controls.Add(this.tbSkalaLinijki);
            this.panel19.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel19.Location = new System.Drawing.Point(1, 120);
            this.panel19.Margin = new System.Windows.Forms.Padding(0);
            this.panel19.Name = "panel19";
            this.panel19.Size = new System.Drawing.Size(220, 16);
            this.panel19.TabIndex = 12;
            // 
            // trackBar1
            // 
            this.trackBar1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.trackBar1.AutoSize = false;
            this.trackBar1.Location = new System.Drawing.Point(37, 3);
            this.trackBar1.Maximum = 50;
            this.trackBar1.Minimum = 5;
            this.trackBar1.Name = "trackBar1";
            this.trackBar1.Size = new System.Drawing.Size(178, 15);
            this.trackBar1.TabIndex = 8;
            this.trackBar1.TickStyle = System.Windows.Forms.TickStyle.None;
            this.trackBar1.Value = 10;
            this.trackBar1.Scroll += new System.EventHandler(this.trackBar1_Scroll);
            // 
            // tbSkalaLinijki
            // 
            this.tbSkalaLinijki.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.tbSkalaLinijki.Location = new System.Drawing.Point(3, 3);
            this.tbSkalaLinijki.Name = "tbSkalaLinijki";
            this.tbSkalaLinijki.Size = new System.Drawing.Size(28, 13);
            this.tbSkalaLinijki.TabIndex = 0;
            this.tbSkalaLinijki.Text = "1.00";
            this.tbSkalaLinijki.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tbSkalaLinijki.TextChanged += new System.EventHandler(this.tbSkalaLinijki_TextChanged);
            // 
            // panel16
            // 
            this.panel16.BackColor = System.Drawing.SystemColors.Window;
            this.panel16.Controls.Add(this.rbModePresentation);
            this.panel16.Controls.Add(this.rbModeWork);
            this.panel16.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel16.Location = new System.Drawing.Point(1, 103);
            this.panel16.Margin = new System.Windows.Forms.Padding(0);
            this.panel16.Name = "panel16";
            this.panel16.Size = new System.Drawing.Size(220, 16);
            this.panel16.TabIndex = 12;
            // 
            // rbModePresentation
            // 
            this.rbModePresentation.AutoSize = true;
            this.rbModePresentation.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.rbModePresentation.Location = new System.Drawing.Point(91, -2);
            this.rbModePresentation.Name = "rbModePresentation";
            this.rbModePresentation.Size = new System.Drawing.Size(85, 19);
            this.rbModePresentation.TabIndex = 5;
            this.rbModePresentation.TabStop = true;
            this.rbModePresentation.Text = "Prezentacja";
            this.rbModePresentation.UseVisualStyleBackColor = true;
            // 
            // rbModeWork
            // 
            this.rbModeWork.AutoSize = true;
            this.rbModeWork.Checked = true;
            this.rbModeWork.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.rbModeWork.Location = new System.Drawing.Point(5, -2);
            this.rbModeWork.Name = "rbModeWork";
            this.rbModeWork.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.rbModeWork.Size = new System.Drawing.Size(70, 19);
            this.rbModeWork.TabIndex = 4;
            this.rbModeWork.TabStop = true;
            this.rbModeWork.Text = "Roboczy";
            this.rbModeWork.UseVisualStyleBackColor = true;
            this.rbModeWork.CheckedChanged += new System.EventHandler(this.rbModeWork_CheckedChanged);
            // 
            // panel15
            // 
            this.panel15.BackColor = System.Drawing.SystemColors.Window;
            this.panel15.Controls.Add(this.pictureBox_mergeEquinox);
            this.panel15.Controls.Add(this.radioButton_eqDateIX);
            this.panel15.Controls.Add(this.radioButton_eqDateIII);
            this.panel15.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel15.Location = new System.Drawing.Point(1, 86);
            this.panel15.Margin = new System.Windows.Forms.Padding(0);
            this.panel15.Name = "panel15";
            this.panel15.Size = new System.Drawing.Size(220, 16);
            this.panel15.TabIndex = 12;
            // 
            // pictureBox_mergeEquinox
            // 
            this.pictureBox_mergeEquinox.Image = global::Sunpath.Properties.Resources.merge_opened;
            this.pictureBox_mergeEquinox.Location = new System.Drawing.Point(61, 3);
            this.pictureBox_mergeEquinox.Name = "pictureBox_mergeEquinox";
            this.pictureBox_mergeEquinox.Size = new System.Drawing.Size(22, 12);
            this.pictureBox_mergeEquinox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pictureBox_mergeEquinox.TabIndex = 14;
            this.pictureBox_mergeEquinox.TabStop = false;
            this.toolTip1.SetToolTip(this.pictureBox_mergeEquinox, "Koniunkcja równonocy");
            this.pictureBox_mergeEquinox.Click += new System.EventHandler(this.pictureBox_mergeEquinox_Click);
            // 
            // radioButton_eqDateIX
            // 
            this.radioButton_eqDateIX.AutoSize = true;
            this.radioButton_eqDateIX.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.radioButton_eqDateIX.Location = new System.Drawing.Point(91, -2);
            this.radioButton_eqDateIX.Name = "radioButton_eqDateIX";
            this.radioButton_eqDateIX.Size = new System.Drawing.Size(50, 19);
            this.radioButton_eqDateIX.TabIndex = 5;
            this.radioButton_eqDateIX.TabStop = true;
            this.radioButton_eqDateIX.Text = "23.IX";
            this.radioButton_eqDateIX.UseVisualStyleBackColor = true;
            // 
            // radioButton_eqDateIII
            // 
            this.radioButton_eqDateIII.AutoSize = true;
            this.radioButton_eqDateIII.Checked = true;
            this.radioButton_eqDateIII.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.radioButton_eqDateIII.Location = new System.Drawing.Point(5, -2);
            this.radioButton_eqDateIII.Name = "radioButton_eqDateIII";
            this.radioButton_eqDateIII.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.radioButton_eqDateIII.Size = new System.Drawing.Size(49, 19);
            this.radioButton_eqDateIII.TabIndex = 4;
            this.radioButton_eqDateIII.TabStop = true;
            this.radioButton_eqDateIII.Text = "20.III";
            this.radioButton_eqDateIII.UseVisualStyleBackColor = true;
            this.radioButton_eqDateIII.CheckedChanged += new System.EventHandler(this.rbeqDateIII_CheckedChanged);
            // 
            // panel5
            // 
            this.panel5.BackColor = System.Drawing.SystemColors.Window;
            this.panel5.Controls.Add(this.rbTimeSolar);
            this.panel5.Controls.Add(this.rbTimeOfficial);
            this.panel5.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel5.Location = new System.Drawing.Point(1, 69);
            this.panel5.Margin = new System.Windows.Forms.Padding(0);
            this.panel5.Name = "panel5";
            this.panel5.Size = new System.Drawing.Size(220, 16);
            this.panel5.TabIndex = 14;
            // 
            // rbTimeSolar
            // 
            this.rbTimeSolar.AutoSize = true;
            this.rbTimeSolar.Location = new System.Drawing.Point(91, 0);
            this.rbTimeSolar.Name = "rbTimeSolar";
            this.rbTimeSolar.Size = new System.Drawing.Size(76, 17);
            this.rbTimeSolar.TabIndex = 1;
            this.rbTimeSolar.Text = "Słoneczny";
            this.rbTimeSolar.UseVisualStyleBackColor = true;
            // 
            // rbTimeOfficial
            // 
            this.rbTimeOfficial.AutoSize = true;
            this.rbTimeOfficial.Checked = true;
            this.rbTimeOfficial.Location = new System.Drawing.Point(5, 0);
            this.rbTimeOfficial.Name = "rbTimeOfficial";
            this.rbTimeOfficial.Size = new System.Drawing.Size(72, 17);
            this.rbTimeOfficial.TabIndex = 0;
            this.rbTimeOfficial.TabStop = true;
            this.rbTimeOfficial.Text = "Urzędowy";
            this.rbTimeOfficial.UseVisualStyleBackColor = true;
            this.rbTimeOfficial.CheckedChanged += new System.EventHandler(this.rbTimeOfficial_CheckedChanged);
            // 
            // lbl_Minus3g
            // 
            this.lbl_Minus3g.AutoSize = true;
            this.lbl_Minus3g.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.lbl_Minus3g.Location = new System.Drawing.Point(37, 1);
            this.lbl_Minus3g.Name = "lbl_Minus3g";
            this.lbl_Minus3g.Size = new System.Drawing.Size(31, 15);
            this.lbl_Minus3g.TabIndex = 12;
            this.lbl_Minus3g.Text = "- 3 h";
            // 
            // panelStartHour_Minus3g
            // 
            this.panelStartHour_Minus3g.BackColor = System.Drawing.SystemColors.Window;
            this.panelStartHour_Minus3g.Controls.Add(this.lbl_Minus3g);
            this.panelStartHour_Minus3g.Controls.Add(this.pictureBox_Minus3g);
            this.panelStartHour_Minus3g.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelStartHour_Minus3g.Location = new System.Drawing.Point(74, 1);
            this.panelStartHour_Minus3g.Margin = new System.Windows.Forms.Padding(0);
            this.panelStartHour_Minus3g.Name = "panelStartHour_Minus3g";
            this.panelStartHour_Minus3g.Size = new System.Drawing.Size(147, 16);
            this.panelStartHour_Minus3g.TabIndex = 12;
            // 
            // pictureBox_Minus3g
            // 
            this.pictureBox_Minus3g.Image = global::Sunpath.Properties.Resources.zegarek_m3____nieaktywny;
            this.pictureBox_Minus3g.Location = new System.Drawing.Point(21, 1);
            this.pictureBox_Minus3g.Name = "pictureBox_Minus3g";
            this.pictureBox_Minus3g.Size = new System.Drawing.Size(15, 15);
            this.pictureBox_Minus3g.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pictureBox_Minus3g.TabIndex = 12;
            this.pictureBox_Minus3g.TabStop = false;
            this.toolTip1.SetToolTip(this.pictureBox_Minus3g, "Ustaw I wskazówkę początkową na minimalnym\r\nczasie nasłonecznienia");
            this.pictureBox_Minus3g.Click += new System.EventHandler(this.pictureBox_Minus3g_Click);
            this.pictureBox_Minus3g.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pictureBox_Minus3g_MouseDown);
            this.pictureBox_Minus3g.MouseLeave += new System.EventHandler(this.pictureBox_Minus3g_MouseLeave);
            this.pictureBox_Minus3g.MouseHover += new System.EventHandler(this.pictureBox_Minus3g_MouseHover);
            this.pictureBox_Minus3g.MouseUp += new System.Windows.Forms.MouseEventHandler(this.pictureBox_Minus3g_MouseUp);
            // 
            // mtbSunTime
            // 
            this.mtbSunTime.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.mtbSunTime.BackColor = System.Drawing.SystemColors.Control;
            this.mtbSunTime.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.mtbSunTime.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.mtbSunTime.Location = new System.Drawing.Point(5, 1);
            this.mtbSunTime.Name = "mtbSunTime";
            this.mtbSunTime.ReadOnly = true;
            this.mtbSunTime.Size = new System.Drawing.Size(131, 16);
            this.mtbSunTime.TabIndex = 4;
            this.mtbSunTime.Text = "00:00";
            // 
            // mtbBuildingHeight
            // 
            this.mtbBuildingHeight.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.mtbBuildingHeight.BackColor = System.Drawing.SystemColors.Window;
            this.mtbBuildingHeight.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.mtbBuildingHeight.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.mtbBuildingHeight.Location = new System.Drawing.Point(5, 1);
            this.mtbBuildingHeight.Name = "mtbBuildingHeight";
            this.mtbBuildingHeight.Size = new System.Drawing.Size(131, 16);
            this.mtbBuildingHeight.TabIndex = 4;
            this.mtbBuildingHeight.Text = "0.00 m";
            this.mtbBuildingHeight.KeyDown += new System.Windows.Forms.KeyEventHandler(this.mtbBuildingHeight_KeyDown);
            this.mtbBuildingHeight.KeyUp += new System.Windows.Forms.KeyEventHandler(this.mtbBuildingHeight_KeyUp);
            this.mtbBuildingHeight.Leave += new System.EventHandler(this.mtbBuildingHeight_Leave);
            // 
            // chkSecondBuilding
            // 
            this.chkSecondBuilding.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.chkSecondBuilding.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.chkSecondBuilding.Location = new System.Drawing.Point(140, 0);
            this.chkSecondBuilding.Name = "chkSecondBuilding";
            this.chkSecondBuilding.Size = new System.Drawing.Size(79, 17);
            this.chkSecondBuilding.TabIndex = 5;
            this.chkSecondBuilding.Text = "Dod. bud.";
            this.toolTip1.SetToolTip(this.chkSecondBuilding, "Włącz dodatkową linię pomocniczą\r\nWłącza dodatkową linię pomocniczą odczytu dług" +
        "ości cienia.\r\n");
            this.chkSecondBuilding.UseVisualStyleBackColor = true;
            this.chkSecondBuilding.CheckedChanged += new System.EventHandler(this.chkSecondBuilding_CheckedChanged);
            // 
            // panelStartHour
            // 
            this.panelStartHour.BackColor = System.Drawing.SystemColors.Window;
            this.panelStartHour.Controls.Add(this.StartTime1);
            this.panelStartHour.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelStartHour.Location = new System.Drawing.Point(1, 1);
            this.panelStartHour.Margin = new System.Windows.Forms.Padding(0);
            this.panelStartHour.Name = "panelStartHour";
            this.panelStartHour.Size = new System.Drawing.Size(56, 16);
            this.panelStartHour.TabIndex = 12;
            // 
            // StartTime1
            // 
            this.StartTime1.CustomFormat = "  HH:mm";
            this.StartTime1.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.StartTime1.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.StartTime1.Location = new System.Drawing.Point(-1, -3);
            this.StartTime1.Name = "StartTime1";
            this.StartTime1.ShowUpDown = true;
            this.StartTime1.Size = new System.Drawing.Size(60, 23);
            this.StartTime1.TabIndex = 0;
            this.StartTime1.Value = new System.DateTime(2014, 7, 18, 0, 0, 0, 0);
            this.StartTime1.ValueChanged += new System.EventHandler(this.StartTime1_ValueChanged);
            // 
            // lbl_Minus3g2
            // 
            this.lbl_Minus3g2.AutoSize = true;
            this.lbl_Minus3g2.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.lbl_Minus3g2.Location = new System.Drawing.Point(37, 1);
            this.lbl_Minus3g2.Name = "lbl_Minus3g2";
            this.lbl_Minus3g2.Size = new System.Drawing.Size(78, 15);
            this.lbl_Minus3g2.TabIndex = 12;
            this.lbl_Minus3g2.Text = "- (3 h - czas I)";
            // 
            // panelBuildingHeight
            // 
            this.panelBuildingHeight.BackColor = System.Drawing.SystemColors.Window;
            this.tableLayoutPanelSunpath.SetColumnSpan(this.panelBuildingHeight, 3);
            this.panelBuildingHeight.Controls.Add(this.mtbBuildingHeight);
            this.panelBuildingHeight.Controls.Add(this.chkSecondBuilding);
            this.panelBuildingHeight.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelBuildingHeight.Location = new System.Drawing.Point(1, 86);
            this.panelBuildingHeight.Margin = new System.Windows.Forms.Padding(0);
            this.panelBuildingHeight.Name = "panelBuildingHeight";
            this.panelBuildingHeight.Size = new System.Drawing.Size(220, 16);
            this.panelBuildingHeight.TabIndex = 12;
            // 
            // panelStartHour2_Minus3g2
            // 
            this.panelStartHour2_Minus3g2.BackColor = System.Drawing.SystemColors.Window;
            this.panelStartHour2_Minus3g2.Controls.Add(this.lbl_Minus3g2);
            this.panelStartHour2_Minus3g2.Controls.Add(this.pictureBox_Minus3g2);
            this.panelStartHour2_Minus3g2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelStartHour2_Minus3g2.Location = new System.Drawing.Point(74, 35);
            this.panelStartHour2_Minus3g2.Margin = new System.Windows.Forms.Padding(0);
            this.panelStartHour2_Minus3g2.Name = "panelStartHour2_Minus3g2";
            this.panelStartHour2_Minus3g2.Size = new System.Drawing.Size(147, 16);
            this.panelStartHour2_Minus3g2.TabIndex = 12;
            // 
            // pictureBox_Minus3g2
            // 
            this.pictureBox_Minus3g2.Image = global::Sunpath.Properties.Resources.zegarek_m3____nieaktywny;
            this.pictureBox_Minus3g2.Location = new System.Drawing.Point(21, 1);
            this.pictureBox_Minus3g2.Name = "pictureBox_Minus3g2";
            this.pictureBox_Minus3g2.Size = new System.Drawing.Size(15, 15);
            this.pictureBox_Minus3g2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pictureBox_Minus3g2.TabIndex = 12;
            this.pictureBox_Minus3g2.TabStop = false;
            this.toolTip1.SetToolTip(this.pictureBox_Minus3g2, "Ustaw II wskazówkę początkową na minimalnym\r\nczasie nasłonecznienia");
            this.pictureBox_Minus3g2.Click += new System.EventHandler(this.pictureBox_Minus3g2_Click);
            this.pictureBox_Minus3g2.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pictureBox_Minus3g2_MouseDown);
            this.pictureBox_Minus3g2.MouseLeave += new System.EventHandler(this.pictureBox_Minus3g2_MouseLeave);
            this.pictureBox_Minus3g2.MouseHover += new System.EventHandler(this.pictureBox_Minus3g2_MouseHover);
            this.pictureBox_Minus3g2.MouseUp += new System.Windows.Forms.MouseEventHandler(this.pictureBox_Minus3g2_MouseUp);
            // 
            // panelEndHour2_Plus3g2
            // 
            this.panelEndHour2_Plus3g2.BackColor = System.Drawing.SystemColors.Window;
            this.panelEndHour2_Plus3g2.Controls.Add(this.pictureBox_Plus3g2);
            this.panelEndHour2_Plus3g2.Controls.Add(this.lbl_Plus3g2);
            this.panelEndHour2_Plus3g2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelEndHour2_Plus3g2.Location = new System.Drawing.Point(74, 52);
            this.panelEndHour2_Plus3g2.Margin = new System.Windows.Forms.Padding(0);
            this.panelEndHour2_Plus3g2.Name = "panelEndHour2_Plus3g2";
            this.panelEndHour2_Plus3g2.Size = new System.Drawing.Size(147, 16);
            this.panelEndHour2_Plus3g2.TabIndex = 12;
            // 
            // pictureBox_Plus3g2
            // 
            this.pictureBox_Plus3g2.Image = global::Sunpath.Properties.Resources.zegarek_p3____nieaktywny;
            this.pictureBox_Plus3g2.Location = new System.Drawing.Point(21, 1);
            this.pictureBox_Plus3g2.Name = "pictureBox_Plus3g2";
            this.pictureBox_Plus3g2.Size = new System.Drawing.Size(15, 15);
            this.pictureBox_Plus3g2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pictureBox_Plus3g2.TabIndex = 15;
            this.pictureBox_Plus3g2.TabStop = false;
            this.toolTip1.SetToolTip(this.pictureBox_Plus3g2, "Ustaw II wskazówkę końcową na minimalnym\r\nczasie nasłonecznienia");
            this.pictureBox_Plus3g2.Click += new System.EventHandler(this.pictureBox_Plus3g2_Click);
            this.pictureBox_Plus3g2.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pictureBox_Plus3g2_MouseDown);
            this.pictureBox_Plus3g2.MouseLeave += new System.EventHandler(this.pictureBox_Plus3g2_MouseLeave);
            this.pictureBox_Plus3g2.MouseHover += new System.EventHandler(this.pictureBox_Plus3g2_MouseHover);
            this.pictureBox_Plus3g2.MouseUp += new System.Windows.Forms.MouseEventHandler(this.pictureBox_Plus3g2_MouseUp);
            // 
            // lbl_Plus3g2
            // 
            this.lbl_Plus3g2.AutoSize = true;
            this.lbl_Plus3g2.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.lbl_Plus3g2.Location = new System.Drawing.Point(36, 1);
            this.lbl_Plus3g2.Name = "lbl_Plus3g2";
            this.lbl_Plus3g2.Size = new System.Drawing.Size(81, 15);
            this.lbl_Plus3g2.TabIndex = 12;
            this.lbl_Plus3g2.Text = "+ (3 h - czas I)";
            // 
            // chkSecondTime
            // 
            this.chkSecondTime.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.chkSecondTime.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.chkSecondTime.Location = new System.Drawing.Point(140, 0);
            this.chkSecondTime.Name = "chkSecondTime";
            this.chkSecondTime.Size = new System.Drawing.Size(79, 17);
            this.chkSecondTime.TabIndex = 5;
            this.chkSecondTime.Text = "Dod. czas";
            this.toolTip1.SetToolTip(this.chkSecondTime, "Uzupełnij czas nasłonecznienia\r\nWłącz dodatkową parę wskazówek, aby uzupełnić\r\nc" +
        "zas nasłonecznienia.");
            this.chkSecondTime.UseVisualStyleBackColor = true;
            this.chkSecondTime.CheckedChanged += new System.EventHandler(this.chkSecondTime_CheckedChanged);
            // 
            // mtbBuildingHeight2
            // 
            this.mtbBuildingHeight2.BackColor = System.Drawing.SystemColors.Window;
            this.mtbBuildingHeight2.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.mtbBuildingHeight2.Enabled = false;
            this.mtbBuildingHeight2.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.mtbBuildingHeight2.Location = new System.Drawing.Point(5, 1);
            this.mtbBuildingHeight2.Name = "mtbBuildingHeight2";
            this.mtbBuildingHeight2.Size = new System.Drawing.Size(188, 16);
            this.mtbBuildingHeight2.TabIndex = 4;
            this.mtbBuildingHeight2.Text = "0.00 m";
            this.mtbBuildingHeight2.KeyDown += new System.Windows.Forms.KeyEventHandler(this.mtbBuildingHeight2_KeyDown);
            this.mtbBuildingHeight2.KeyUp += new System.Windows.Forms.KeyEventHandler(this.mtbBuildingHeight2_KeyUp);
            this.mtbBuildingHeight2.Leave += new System.EventHandler(this.mtbBuildingHeight2_Leave);
            // 
            // panelBuildingHeight2
            // 
            this.panelBuildingHeight2.BackColor = System.Drawing.SystemColors.Window;
            this.tableLayoutPanelSunpath.SetColumnSpan(this.panelBuildingHeight2, 3);
            this.panelBuildingHeight2.Controls.Add(this.mtbBuildingHeight2);
            this.panelBuildingHeight2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelBuildingHeight2.Location = new System.Drawing.Point(1, 103);
            this.panelBuildingHeight2.Margin = new System.Windows.Forms.Padding(0);
            this.panelBuildingHeight2.Name = "panelBuildingHeight2";
            this.panelBuildingHeight2.Size = new System.Drawing.Size(220, 16);
            this.panelBuildingHeight2.TabIndex = 12;
            // 
            // panelEndHour_Plus3g
            // 
            this.panelEndHour_Plus3g.BackColor = System.Drawing.SystemColors.Window;
            this.panelEndHour_Plus3g.Controls.Add(this.pictureBox_Plus3g);
            this.panelEndHour_Plus3g.Controls.Add(this.lbl_Plus3g);
            this.panelEndHour_Plus3g.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelEndHour_Plus3g.Location = new System.Drawing.Point(74, 18);
            this.panelEndHour_Plus3g.Margin = new System.Windows.Forms.Padding(0);
            this.panelEndHour_Plus3g.Name = "panelEndHour_Plus3g";
            this.panelEndHour_Plus3g.Size = new System.Drawing.Size(147, 16);
            this.panelEndHour_Plus3g.TabIndex = 12;
            // 
            // pictureBox_Plus3g
            // 
            this.pictureBox_Plus3g.Image = global::Sunpath.Properties.Resources.zegarek_p3____nieaktywny;
            this.pictureBox_Plus3g.Location = new System.Drawing.Point(21, 1);
            this.pictureBox_Plus3g.Name = "pictureBox_Plus3g";
            this.pictureBox_Plus3g.Size = new System.Drawing.Size(15, 15);
            this.pictureBox_Plus3g.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pictureBox_Plus3g.TabIndex = 15;
            this.pictureBox_Plus3g.TabStop = false;
            this.toolTip1.SetToolTip(this.pictureBox_Plus3g, "Ustaw I wskazówkę końcową na minimalnym\r\nczasie nasłonecznienia");
            this.pictureBox_Plus3g.Click += new System.EventHandler(this.pictureBox_Plus3g_Click);
            this.pictureBox_Plus3g.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pictureBox_Plus3g_MouseDown);
            this.pictureBox_Plus3g.MouseLeave += new System.EventHandler(this.pictureBox_Plus3g_MouseLeave);
            this.pictureBox_Plus3g.MouseHover += new System.EventHandler(this.pictureBox_Plus3g_MouseHover);
            this.pictureBox_Plus3g.MouseUp += new System.Windows.Forms.MouseEventHandler(this.pictureBox_Plus3g_MouseUp);
            // 
            // lbl_Plus3g
            // 
            this.lbl_Plus3g.AutoSize = true;
            this.lbl_Plus3g.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.lbl_Plus3g.Location = new System.Drawing.Point(36, 1);
            this.lbl_Plus3g.Name = "lbl_Plus3g";
            this.lbl_Plus3g.Size = new System.Drawing.Size(34, 15);
            this.lbl_Plus3g.TabIndex = 12;
            this.lbl_Plus3g.Text = "+ 3 h";
            // 
            // panelSunTime
            // 
            this.panelSunTime.BackColor = System.Drawing.SystemColors.Window;
            this.tableLayoutPanelSunpath.SetColumnSpan(this.panelSunTime, 3);
            this.panelSunTime.Controls.Add(this.mtbSunTime);
            this.panelSunTime.Controls.Add(this.chkSecondTime);
            this.panelSunTime.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelSunTime.Location = new System.Drawing.Point(1, 69);
            this.panelSunTime.Margin = new System.Windows.Forms.Padding(0);
            this.panelSunTime.Name = "panelSunTime";
            this.panelSunTime.Size = new System.Drawing.Size(220, 16);
            this.panelSunTime.TabIndex = 12;
            // 
            // panel24
            // 
            this.panel24.BackColor = System.Drawing.SystemColors.Window;
            this.tableLayoutPanelSunpath.SetColumnSpan(this.panel24, 3);
            this.panel24.Controls.Add(this.tbApartmentNo);
            this.panel24.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel24.Location = new System.Drawing.Point(1, 120);
            this.panel24.Margin = new System.Windows.Forms.Padding(0);
            this.panel24.Name = "panel24";
            this.panel24.Size = new System.Drawing.Size(220, 18);
            this.panel24.TabIndex = 12;
            // 
            // tbApartmentNo
            // 
            this.tbApartmentNo.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tbApartmentNo.BackColor = System.Drawing.SystemColors.Window;
            this.tbApartmentNo.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.tbApartmentNo.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.tbApartmentNo.Location = new System.Drawing.Point(5, 1);
            this.tbApartmentNo.Name = "tbApartmentNo";
            this.tbApartmentNo.Size = new System.Drawing.Size(202, 16);
            this.tbApartmentNo.TabIndex = 4;
            this.tbApartmentNo.KeyDown += new System.Windows.Forms.KeyEventHandler(this.tbApartmentNo_KeyDown);
            this.tbApartmentNo.KeyUp += new System.Windows.Forms.KeyEventHandler(this.tbApartmentNo_KeyUp);
            this.tbApartmentNo.Leave += new System.EventHandler(this.tbApartmentNo_Leave);
            // 
            // label32
            // 
            this.label32.AutoEllipsis = true;
            this.label32.BackColor = System.Drawing.SystemColors.Control;
            this.label32.Dock = System.Windows.Forms.DockStyle.Fill;
            this.label32.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.label32.Location = new System.Drawing.Point(4, 1);
            this.label32.Name = "label32";
            this.label32.Size = new System.Drawing.Size(176, 16);
            this.label32.TabIndex = 7;
            this.label32.Text = "Godzina początkowa I";
            this.toolTip1.SetToolTip(this.label32, "Godzina początkowa I\r\nZwraca/ustawia wartość godzinową pierwszej wskazówki.");
            // 
            // label33
            // 
            this.label33.AutoEllipsis = true;
            this.label33.BackColor = System.Drawing.SystemColors.Control;
            this.label33.Dock = System.Windows.Forms.DockStyle.Fill;
            this.label33.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.label33.Location = new System.Drawing.Point(4, 18);
            this.label33.Name = "label33";
            this.label33.Size = new System.Drawing.Size(176, 16);
            this.label33.TabIndex = 8;
            this.label33.Text = "Godzina końcowa I";
            this.toolTip1.SetToolTip(this.label33, "Godzina końcowa I\r\nZwraca/ustawia wartość godzinową drugiej wskazówki.");
            // 
            // label34
            // 
            this.label34.AutoEllipsis = true;
            this.label34.BackColor = System.Drawing.SystemColors.Control;
            this.label34.Dock = System.Windows.Forms.DockStyle.Fill;
            this.label34.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.label34.Location = new System.Drawing.Point(4, 35);
            this.label34.Name = "label34";
            this.label34.Size = new System.Drawing.Size(176, 16);
            this.label34.TabIndex = 10;
            this.label34.Text = "Godzina początkowa II";
            this.toolTip1.SetToolTip(this.label34, "Godzina początkowa II\r\nZwraca/ustawia wartość godzinową trzeciej wskazówki.");
            // 
            // label35
            // 
            this.label35.AutoEllipsis = true;
            this.label35.BackColor = System.Drawing.SystemColors.Control;
            this.label35.Dock = System.Windows.Forms.DockStyle.Fill;
            this.label35.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.label35.Location = new System.Drawing.Point(4, 52);
            this.label35.Name = "label35";
            this.label35.Size = new System.Drawing.Size(176, 16);
            this.label35.TabIndex = 11;
            this.label35.Text = "Godzina końcowa II";
            this.toolTip1.SetToolTip(this.label35, "Godzina końcowa II\r\nZwraca/ustawia wartość godzinową czwartej wskazówki.");
            // 
            // label37
            // 
            this.label37.AutoEllipsis = true;
            this.label37.BackColor = System.Drawing.SystemColors.Control;
            this.label37.Dock = System.Windows.Forms.DockStyle.Fill;
            this.label37.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.label37.Location = new System.Drawing.Point(4, 86);
            this.label37.Name = "label37";
            this.label37.Size = new System.Drawing.Size(176, 16);
            this.label37.TabIndex = 11;
            this.label37.Text = "Wysokość sąsiedniego bud. I";
            this.toolTip1.SetToolTip(this.label37, "Wysokość sąsiedniego budynku I\r\nUstaw wysokość sąsiedniego budynku.");
            // 
            // label42
            // 
            this.label42.AutoEllipsis = true;
            this.label42.BackColor = System.Drawing.SystemColors.Control;
            this.label42.Dock = System.Windows.Forms.DockStyle.Fill;
            this.label42.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.label42.Location = new System.Drawing.Point(4, 103);
            this.label42.Name = "label42";
            this.label42.Size = new System.Drawing.Size(176, 16);
            this.label42.TabIndex = 11;
            this.label42.Text = "Wysokość sąsiedniego bud. II";
            this.toolTip1.SetToolTip(this.label42, "Wysokość sąsiedniego budynku II\r\nUstaw wysokość dodatkowego sąsiedniego budynku.");
            // 
            // label36
            // 
            this.label36.AutoEllipsis = true;
            this.label36.BackColor = System.Drawing.SystemColors.Control;
            this.label36.Dock = System.Windows.Forms.DockStyle.Fill;
            this.label36.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.label36.Location = new System.Drawing.Point(4, 69);
            this.label36.Name = "label36";
            this.label36.Size = new System.Drawing.Size(176, 16);
            this.label36.TabIndex = 11;
            this.label36.Text = "Czas nasłonecznienia";
            this.toolTip1.SetToolTip(this.label36, "Całkowity czas nasłonecznienia");
            // 
            // label43
            // 
            this.label43.AutoEllipsis = true;
            this.label43.BackColor = System.Drawing.SystemColors.Control;
            this.label43.Dock = System.Windows.Forms.DockStyle.Fill;
            this.label43.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.label43.Location = new System.Drawing.Point(4, 120);
            this.label43.Name = "label43";
            this.label43.Size = new System.Drawing.Size(176, 18);
            this.label43.TabIndex = 11;
            this.label43.Text = "Numer pomieszczenia";
            this.toolTip1.SetToolTip(this.label43, "Numer pomieszczenia\r\nPrzypisz numer pomieszczenia do bloku linijki");
            // 
            // label3
            // 
            this.label3.AutoEllipsis = true;
            this.label3.BackColor = System.Drawing.SystemColors.Control;
            this.label3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.label3.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.label3.Location = new System.Drawing.Point(4, 1);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(176, 16);
            this.label3.TabIndex = 7;
            this.label3.Text = "Zakres godzin";
            this.toolTip1.SetToolTip(this.label3, "Zakres godzin\r\nWybierz zakres godzin, dla których generowane będą kontury cieni");
            // 
            // label10
            // 
            this.label10.AutoEllipsis = true;
            this.label10.BackColor = System.Drawing.Color.Transparent;
            this.label10.Dock = System.Windows.Forms.DockStyle.Fill;
            this.label10.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.label10.Location = new System.Drawing.Point(4, 18);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(176, 18);
            this.label10.TabIndex = 11;
            this.label10.Text = "Wysokość budynku";
            this.toolTip1.SetToolTip(this.label10, "Wysokość budynku\r\nEdytuj wysokość wybranego obrysu budynku");
            // 
            // label13
            // 
            this.label13.AutoEllipsis = true;
            this.label13.BackColor = System.Drawing.Color.Transparent;
            this.label13.Dock = System.Windows.Forms.DockStyle.Fill;
            this.label13.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.label13.Location = new System.Drawing.Point(4, 1);
            this.label13.Name = "label13";
            this.label13.Size = new System.Drawing.Size(176, 97);
            this.label13.TabIndex = 11;
            this.label13.Text = "Wysokość przesłaniania";
            this.toolTip1.SetToolTip(this.label13, resources.GetString("label13.ToolTip"));
            // 
            // pictureBox_Help
            // 
            this.pictureBox_Help.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox_Help.Image = global::Sunpath.Properties.Resources._10_help_normalny;
            this.pictureBox_Help.Location = new System.Drawing.Point(3, 1);
            this.pictureBox_Help.Name = "pictureBox_Help";
            this.pictureBox_Help.Size = new System.Drawing.Size(24, 24);
            this.pictureBox_Help.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox_Help.TabIndex = 19;
            this.pictureBox_Help.TabStop = false;
            this.toolTip1.SetToolTip(this.pictureBox_Help, "Pomoc");
            this.pictureBox_Help.Click += new System.EventHandler(this.pictureBox_Help_Click);
            this.pictureBox_Help.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pictureBox_Help_MouseDown);
            this.pictureBox_Help.MouseLeave += new System.EventHandler(this.pictureBox_Help_MouseLeave);
            this.pictureBox_Help.MouseHover += new System.EventHandler(this.pictureBox_Help_MouseHover);
            this.pictureBox_Help.MouseUp += new System.Windows.Forms.MouseEventHandler(this.pictureBox_Help_MouseUp);
            // 
            // pictureBox_InsertShadingBlock
            // 
            this.pictureBox_InsertShadingBlock.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.pictureBox_InsertShadingBlock.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox_InsertShadingBlock.Image = global::Sunpath.Properties.Resources._08_przesłanianie___normalny;
            this.pictureBox_InsertShadingBlock.Location = new System.Drawing.Point(394, 1);
            this.pictureBox_InsertShadingBlock.Name = "pictureBox_InsertShadingBlock";
            this.pictureBox_InsertShadingBlock.Size = new System.Drawing.Size(24, 24);
            this.pictureBox_InsertShadingBlock.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox_InsertShadingBlock.TabIndex = 19;
            this.pictureBox_InsertShadingBlock.TabStop = false;
            this.toolTip1.SetToolTip(this.pictureBox_InsertShadingBlock, "Wstaw blok przesłaniania\r\nWstaw blok przesłaniania, a następnie doskaluj obrys ok" +
        "na w bloku\r\ndo obrysu analizowanego okna");
            this.pictureBox_InsertShadingBlock.Click += new System.EventHandler(this.pictureBox_InsertShadingBlock_Click);
            this.pictureBox_InsertShadingBlock.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pictureBox_InsertShadingBlock_MouseDown);
            this.pictureBox_InsertShadingBlock.MouseLeave += new System.EventHandler(this.pictureBox_InsertShadingBlock_MouseLeave);
            this.pictureBox_InsertShadingBlock.MouseHover += new System.EventHandler(this.pictureBox_InsertShadingBlock_MouseHover);
            this.pictureBox_InsertShadingBlock.MouseUp += new System.Windows.Forms.MouseEventHandler(this.pictureBox_InsertShadingBlock_MouseUp);
            // 
            // pictureBox_RemoveMap
            // 
            this.pictureBox_RemoveMap.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.pictureBox_RemoveMap.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox_RemoveMap.Image = global::Sunpath.Properties.Resources.remove_maps___normalny;
            this.pictureBox_RemoveMap.Location = new System.Drawing.Point(363, 1);
            this.pictureBox_RemoveMap.Name = "pictureBox_RemoveMap";
            this.pictureBox_RemoveMap.Size = new System.Drawing.Size(24, 24);
            this.pictureBox_RemoveMap.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox_RemoveMap.TabIndex = 20;
            this.pictureBox_RemoveMap.TabStop = false;
            this.toolTip1.SetToolTip(this.pictureBox_RemoveMap, "Usuń wszystkie karty cienia");
            this.pictureBox_RemoveMap.Click += new System.EventHandler(this.pictureBox_RemoveMap_Click);
            this.pictureBox_RemoveMap.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pictureBox_RemoveMap_MouseDown);
            this.pictureBox_RemoveMap.MouseLeave += new System.EventHandler(this.pictureBox_RemoveMap_MouseLeave);
            this.pictureBox_RemoveMap.MouseHover += new System.EventHandler(this.pictureBox_RemoveMap_MouseHover);
            this.pictureBox_RemoveMap.MouseUp += new System.Windows.Forms.MouseEventHandler(this.pictureBox_RemoveMap_MouseUp);
            // 
            // pictureBox_MarkBuilding
            // 
            this.pictureBox_MarkBuilding.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.pictureBox_MarkBuilding.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox_MarkBuilding.Image = global::Sunpath.Properties.Resources._03_wskaż_obwiednię___normalny;
            this.pictureBox_MarkBuilding.Location = new System.Drawing.Point(236, 1);
            this.pictureBox_MarkBuilding.Name = "pictureBox_MarkBuilding";
            this.pictureBox_MarkBuilding.Size = new System.Drawing.Size(24, 24);
            this.pictureBox_MarkBuilding.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox_MarkBuilding.TabIndex = 19;
            this.pictureBox_MarkBuilding.TabStop = false;
            this.toolTip1.SetToolTip(this.pictureBox_MarkBuilding, "Oznacz budynek\r\nWskaż obwiednie (zamknięte polilinie) wyznaczające \r\nobrysy budynk" +
        "ów i przypisz im żądaną wysokość");
            this.pictureBox_MarkBuilding.Click += new System.EventHandler(this.pictureBox_MarkBuilding_Click);
            this.pictureBox_MarkBuilding.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pictureBox_MarkBuilding_MouseDown);
            this.pictureBox_MarkBuilding.MouseLeave += new System.EventHandler(this.pictureBox_MarkBuilding_MouseLeave);
            this.pictureBox_MarkBuilding.MouseHover += new System.EventHandler(this.pictureBox_MarkBuilding_MouseHover);
            this.pictureBox_MarkBuilding.MouseUp += new System.Windows.Forms.MouseEventHandler(this.pictureBox_MarkBuilding_MouseUp);
            // 
            // pictureBox_UnmarkBuilding
            // 
            this.pictureBox_UnmarkBuilding.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.pictureBox_UnmarkBuilding.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox_UnmarkBuilding.Image = global::Sunpath.Properties.Resources._04_wykasuj_obwiednie___normalny;
            this.pictureBox_UnmarkBuilding.Location = new System.Drawing.Point(268, 1);
            this.pictureBox_UnmarkBuilding.Name = "pictureBox_UnmarkBuilding";
            this.pictureBox_UnmarkBuilding.Size = new System.Drawing.Size(24, 24);
            this.pictureBox_UnmarkBuilding.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox_UnmarkBuilding.TabIndex = 19;
            this.pictureBox_UnmarkBuilding.TabStop = false;
            this.toolTip1.SetToolTip(this.pictureBox_UnmarkBuilding, "Usuń oznaczenie budynku\r\nWskaż polilinie oznaczone uprzednio jako budynki, \r\naby u" +
        "sunąć to oznaczenie");
            this.pictureBox_UnmarkBuilding.Click += new System.EventHandler(this.pictureBox_UnmarkBuilding_Click);
            this.pictureBox_UnmarkBuilding.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pictureBox_UnmarkBuilding_MouseDown);
            this.pictureBox_UnmarkBuilding.MouseLeave += new System.EventHandler(this.pictureBox_UnmarkBuilding_MouseLeave);
            this.pictureBox_UnmarkBuilding.MouseHover += new System.EventHandler(this.pictureBox_UnmarkBuilding_MouseHover);
            this.pictureBox_UnmarkBuilding.MouseUp += new System.Windows.Forms.MouseEventHandler(this.pictureBox_UnmarkBuilding_MouseUp);
            // 
            // pictureBox_ShadowsContour
            // 
            this.pictureBox_ShadowsContour.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.pictureBox_ShadowsContour.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox_ShadowsContour.Image = global::Sunpath.Properties.Resources._05_generuj_mapę_cieni_kontur___normalny;
            this.pictureBox_ShadowsContour.Location = new System.Drawing.Point(300, 1);
            this.pictureBox_ShadowsContour.Name = "pictureBox_ShadowsContour";
            this.pictureBox_ShadowsContour.Size = new System.Drawing.Size(24, 24);
            this.pictureBox_ShadowsContour.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox_ShadowsContour.TabIndex = 19;
            this.pictureBox_ShadowsContour.TabStop = false;
            this.toolTip1.SetToolTip(this.pictureBox_ShadowsContour, "Kontury cieni\r\nGeneruj kontury cieni dla oznaczonych budynków");
            this.pictureBox_ShadowsContour.Click += new System.EventHandler(this.pictureBox_ShadowsContour_Click);
            this.pictureBox_ShadowsContour.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pictureBox_ShadowsContour_MouseDown);
            this.pictureBox_ShadowsContour.MouseLeave += new System.EventHandler(this.pictureBox_ShadowsContour_MouseLeave);
            this.pictureBox_ShadowsContour.MouseHover += new System.EventHandler(this.pictureBox_ShadowsContour_MouseHover);
            this.pictureBox_ShadowsContour.MouseUp += new System.Windows.Forms.MouseEventHandler(this.pictureBox_ShadowsContour_MouseUp);
            // 
            // pictureBox_ShadowsMap
            // 
            this.pictureBox_ShadowsMap.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.pictureBox_ShadowsMap.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox_ShadowsMap.Image = global::Sunpath.Properties.Resources._06_generuj_mapę_cieni___normalny;
            this.pictureBox_ShadowsMap.Location = new System.Drawing.Point(332, 1);
            this.pictureBox_ShadowsMap.Name = "pictureBox_ShadowsMap";
            this.pictureBox_ShadowsMap.Size = new System.Drawing.Size(24, 24);
            this.pictureBox_ShadowsMap.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox_ShadowsMap.TabIndex = 19;
            this.pictureBox_ShadowsMap.TabStop = false;
            this.toolTip1.SetToolTip(this.pictureBox_ShadowsMap, "Mapa nasłonecznienia\r\nGeneruj mapę nasłonecznienia dla oznaczonych budynków");
            this.pictureBox_ShadowsMap.Click += new System.EventHandler(this.pictureBox_ShadowsMap_Click);
            this.pictureBox_ShadowsMap.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pictureBox_ShadowsMap_MouseDown);
            this.pictureBox_ShadowsMap.MouseLeave += new System.EventHandler(this.pictureBox_ShadowsMap_MouseLeave);
            this.pictureBox_ShadowsMap.MouseHover += new System.EventHandler(this.pictureBox_ShadowsMap_MouseHover);
            this.pictureBox_ShadowsMap.MouseUp += new System.Windows.Forms.MouseEventHandler(this.pictureBox_ShadowsMap_MouseUp);
            // 
            // pictureBox_ShadowColors
            // 
            this.pictureBox_ShadowColors.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.pictureBox_ShadowColors.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox_ShadowColors.Image = global::Sunpath.Properties.Resources._07_legenda_edycja___normalny;
            this.pictureBox_ShadowColors.Location = new System.Drawing.Point(394, 1);
            this.pictureBox_ShadowColors.Name = "pictureBox_ShadowColors";
            this.pictureBox_ShadowColors.Size = new System.Drawing.Size(24, 24);
            this.pictureBox_ShadowColors.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox_ShadowColors.TabIndex = 19;
            this.pictureBox_ShadowColors.TabStop = false;
            this.toolTip1.SetToolTip(this.pictureBox_ShadowColors, "Schemat kolorystyczny\r\nEdytuj kolory konturów / mapy cieni");
            this.pictureBox_ShadowColors.Click += new System.EventHandler(this.pictureBox_ShadowColors_Click);
            this.pictureBox_ShadowColors.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pictureBox_ShadowColors_MouseDown);
            this.pictureBox_ShadowColors.MouseLeave += new System.EventHandler(this.pictureBox_ShadowColors_MouseLeave);
            this.pictureBox_ShadowColors.MouseHover += new System.EventHandler(this.pictureBox_ShadowColors_MouseHover);
            this.pictureBox_ShadowColors.MouseUp += new System.Windows.Forms.MouseEventHandler(this.pictureBox_ShadowColors_MouseUp);
            // 
            // pictureBox_InsertBlock
            // 
            this.pictureBox_InsertBlock.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.pictureBox_InsertBlock.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox_InsertBlock.Image = global::Sunpath.Properties.Resources._01_wstaw_linijkę___normalny;
            this.pictureBox_InsertBlock.Location = new System.Drawing.Point(330, 1);
            this.pictureBox_InsertBlock.Name = "pictureBox_InsertBlock";
            this.pictureBox_InsertBlock.Size = new System.Drawing.Size(24, 24);
            this.pictureBox_InsertBlock.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox_InsertBlock.TabIndex = 19;
            this.pictureBox_InsertBlock.TabStop = false;
            this.toolTip1.SetToolTip(this.pictureBox_InsertBlock, "Wstaw linijkę słońca");
            this.pictureBox_InsertBlock.Click += new System.EventHandler(this.pictureBox_InsertBlock_Click);
            this.pictureBox_InsertBlock.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pictureBox_InsertBlock_MouseDown);
            this.pictureBox_InsertBlock.MouseLeave += new System.EventHandler(this.pictureBox_InsertBlock_MouseLeave);
            this.pictureBox_InsertBlock.MouseHover += new System.EventHandler(this.pictureBox_InsertBlock_MouseHover);
            this.pictureBox_InsertBlock.MouseUp += new System.Windows.Forms.MouseEventHandler(this.pictureBox_InsertBlock_MouseUp);
            // 
            // pictureBox_InsertTriangles
            // 
            this.pictureBox_InsertTriangles.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.pictureBox_InsertTriangles.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox_InsertTriangles.Image = global::Sunpath.Properties.Resources._09_generuj_trójkąty___normalny;
            this.pictureBox_InsertTriangles.Location = new System.Drawing.Point(362, 1);
            this.pictureBox_InsertTriangles.Name = "pictureBox_InsertTriangles";
            this.pictureBox_InsertTriangles.Size = new System.Drawing.Size(24, 24);
            this.pictureBox_InsertTriangles.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox_InsertTriangles.TabIndex = 19;
            this.pictureBox_InsertTriangles.TabStop = false;
            this.toolTip1.SetToolTip(this.pictureBox_InsertTriangles, "Trójkąty nasłonecznienia\r\nGeneruje trójkąt nasłonecznienia na podstawie bloków li" +
        "nijki słońca\r\n");
            this.pictureBox_InsertTriangles.Click += new System.EventHandler(this.pictureBox_InsertTriangles_Click);
            this.pictureBox_InsertTriangles.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pictureBox_InsertTriangles_MouseDown);
            this.pictureBox_InsertTriangles.MouseLeave += new System.EventHandler(this.pictureBox_InsertTriangles_MouseLeave);
            this.pictureBox_InsertTriangles.MouseHover += new System.EventHandler(this.pictureBox_InsertTriangles_MouseHover);
            this.pictureBox_InsertTriangles.MouseUp += new System.Windows.Forms.MouseEventHandler(this.pictureBox_InsertTriangles_MouseUp);
            // 
            // pictureBox_InsertTable
            // 
            this.pictureBox_InsertTable.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.pictureBox_InsertTable.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox_InsertTable.Image = global::Sunpath.Properties.Resources._02_tabela___normalny;
            this.pictureBox_InsertTable.Location = new System.Drawing.Point(394, 1);
            this.pictureBox_InsertTable.Name = "pictureBox_InsertTable";
            this.pictureBox_InsertTable.Size = new System.Drawing.Size(24, 24);
            this.pictureBox_InsertTable.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox_InsertTable.TabIndex = 19;
            this.pictureBox_InsertTable.TabStop = false;
            this.toolTip1.SetToolTip(this.pictureBox_InsertTable, "Generuj tabelę\r\nGeneruj tabelę czasów nasłonecznienia poszczególnych pomieszczeń.");
            this.pictureBox_InsertTable.Click += new System.EventHandler(this.pictureBox_InsertTable_Click);
            this.pictureBox_InsertTable.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pictureBox_InsertTable_MouseDown);
            this.pictureBox_InsertTable.MouseLeave += new System.EventHandler(this.pictureBox_InsertTable_MouseLeave);
            this.pictureBox_InsertTable.MouseHover += new System.EventHandler(this.pictureBox_InsertTable_MouseHover);
            this.pictureBox_InsertTable.MouseUp += new System.Windows.Forms.MouseEventHandler(this.pictureBox_InsertTable_MouseUp);
            // 
            // pictureBox_LockTimes2
            // 
            this.pictureBox_LockTimes2.Image = global::Sunpath.Properties.Resources.kłódka_nieaktywna;
            this.pictureBox_LockTimes2.Location = new System.Drawing.Point(3, 10);
            this.pictureBox_LockTimes2.Name = "pictureBox_LockTimes2";
            this.pictureBox_LockTimes2.Size = new System.Drawing.Size(11, 14);
            this.pictureBox_LockTimes2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pictureBox_LockTimes2.TabIndex = 13;
            this.pictureBox_LockTimes2.TabStop = false;
            this.toolTip1.SetToolTip(this.pictureBox_LockTimes2, "Zablokuj czas nasłonecznienia II");
            this.pictureBox_LockTimes2.Click += new System.EventHandler(this.pictureBox_LockTimes2_Click);
            // 
            // pictureBox_LockTimes1
            // 
            this.pictureBox_LockTimes1.Image = global::Sunpath.Properties.Resources.kłódka_nieaktywna;
            this.pictureBox_LockTimes1.Location = new System.Drawing.Point(3, 10);
            this.pictureBox_LockTimes1.Name = "pictureBox_LockTimes1";
            this.pictureBox_LockTimes1.Size = new System.Drawing.Size(11, 14);
            this.pictureBox_LockTimes1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pictureBox_LockTimes1.TabIndex = 13;
            this.pictureBox_LockTimes1.TabStop = false;
            this.toolTip1.SetToolTip(this.pictureBox_LockTimes1, "Zablokuj czas nasłonecznienia I");
            this.pictureBox_LockTimes1.Click += new System.EventHandler(this.pictureBox_LockTimes1_Click);
            // 
            // mtbShadowBuildingHeight
            // 
            this.mtbShadowBuildingHeight.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.mtbShadowBuildingHeight.BackColor = System.Drawing.SystemColors.Window;
            this.mtbShadowBuildingHeight.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.mtbShadowBuildingHeight.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.mtbShadowBuildingHeight.Location = new System.Drawing.Point(5, 1);
            this.mtbShadowBuildingHeight.Name = "mtbShadowBuildingHeight";
            this.mtbShadowBuildingHeight.Size = new System.Drawing.Size(202, 16);
            this.mtbShadowBuildingHeight.TabIndex = 5;
            this.mtbShadowBuildingHeight.Text = "0.00 m";
            this.mtbShadowBuildingHeight.KeyDown += new System.Windows.Forms.KeyEventHandler(this.mtbShadowBuildingHeight_KeyDown);
            this.mtbShadowBuildingHeight.KeyUp += new System.Windows.Forms.KeyEventHandler(this.mtbShadowBuildingHeight_KeyUp);
            this.mtbShadowBuildingHeight.Leave += new System.EventHandler(this.mtbShadowBuildingHeight_Leave);
            // 
            // tbMSG
            // 
            this.tbMSG.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tbMSG.Location = new System.Drawing.Point(127, 3);
            this.tbMSG.Margin = new System.Windows.Forms.Padding(3, 3, 0, 3);
            this.tbMSG.Multiline = true;
            this.tbMSG.Name = "tbMSG";
            this.tbMSG.Size = new System.Drawing.Size(178, 22);
            this.tbMSG.TabIndex = 24;
            this.tbMSG.Visible = false;
            // 
            // StartTime2
            // 
            this.StartTime2.CustomFormat = "  HH:mm";
            this.StartTime2.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.StartTime2.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.StartTime2.Location = new System.Drawing.Point(-1, -3);
            this.StartTime2.Name = "StartTime2";
            this.StartTime2.ShowUpDown = true;
            this.StartTime2.Size = new System.Drawing.Size(60, 23);
            this.StartTime2.TabIndex = 0;
            this.StartTime2.Value = new System.DateTime(2014, 7, 18, 0, 0, 0, 0);
            this.StartTime2.ValueChanged += new System.EventHandler(this.StartTime2_ValueChanged);
            // 
            // panelStartTime2
            // 
            this.panelStartTime2.BackColor = System.Drawing.SystemColors.Window;
            this.panelStartTime2.Controls.Add(this.StartTime2);
            this.panelStartTime2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelStartTime2.Location = new System.Drawing.Point(1, 35);
            this.panelStartTime2.Margin = new System.Windows.Forms.Padding(0);
            this.panelStartTime2.Name = "panelStartTime2";
            this.panelStartTime2.Size = new System.Drawing.Size(56, 16);
            this.panelStartTime2.TabIndex = 12;
            // 
            // EndTime1
            // 
            this.EndTime1.CustomFormat = "  HH:mm";
            this.EndTime1.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.EndTime1.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.EndTime1.Location = new System.Drawing.Point(-1, -3);
            this.EndTime1.Name = "EndTime1";
            this.EndTime1.ShowUpDown = true;
            this.EndTime1.Size = new System.Drawing.Size(60, 23);
            this.EndTime1.TabIndex = 0;
            this.EndTime1.Value = new System.DateTime(2014, 7, 18, 0, 0, 0, 0);
            this.EndTime1.ValueChanged += new System.EventHandler(this.EndTime1_ValueChanged);
            // 
            // panelEndHour
            // 
            this.panelEndHour.BackColor = System.Drawing.SystemColors.Window;
            this.panelEndHour.Controls.Add(this.EndTime1);
            this.panelEndHour.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelEndHour.Location = new System.Drawing.Point(1, 18);
            this.panelEndHour.Margin = new System.Windows.Forms.Padding(0);
            this.panelEndHour.Name = "panelEndHour";
            this.panelEndHour.Size = new System.Drawing.Size(56, 16);
            this.panelEndHour.TabIndex = 12;
            // 
            // panelEndTime2
            // 
            this.panelEndTime2.BackColor = System.Drawing.SystemColors.Window;
            this.panelEndTime2.Controls.Add(this.EndTime2);
            this.panelEndTime2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelEndTime2.Location = new System.Drawing.Point(1, 52);
            this.panelEndTime2.Margin = new System.Windows.Forms.Padding(0);
            this.panelEndTime2.Name = "panelEndTime2";
            this.panelEndTime2.Size = new System.Drawing.Size(56, 16);
            this.panelEndTime2.TabIndex = 12;
            // 
            // EndTime2
            // 
            this.EndTime2.CustomFormat = "  HH:mm";
            this.EndTime2.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.EndTime2.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.EndTime2.Location = new System.Drawing.Point(-1, -3);
            this.EndTime2.Name = "EndTime2";
            this.EndTime2.ShowUpDown = true;
            this.EndTime2.Size = new System.Drawing.Size(60, 23);
            this.EndTime2.TabIndex = 0;
            this.EndTime2.Value = new System.DateTime(2014, 7, 18, 0, 0, 0, 0);
            this.EndTime2.ValueChanged += new System.EventHandler(this.EndTime2_ValueChanged);
            // 
            // panelGeneral
            // 
            this.panelGeneral.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.panelGeneral.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.panelGeneral.Controls.Add(this.panelGeneralHeader);
            this.panelGeneral.Controls.Add(this.splitContainer1);
            this.panelGeneral.Location = new System.Drawing.Point(1, 5);
            this.panelGeneral.Margin = new System.Windows.Forms.Padding(0, 0, 0, 3);
            this.panelGeneral.Name = "panelGeneral";
            this.panelGeneral.Size = new System.Drawing.Size(424, 188);
            this.panelGeneral.TabIndex = 22;
            // 
            // panelGeneralHeader
            // 
            this.panelGeneralHeader.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.panelGeneralHeader.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.panelGeneralHeader.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("panelGeneralHeader.BackgroundImage")));
            this.panelGeneralHeader.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.panelGeneralHeader.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panelGeneralHeader.Controls.Add(this.pictureBoxGeneral);
            this.panelGeneralHeader.Controls.Add(this.labelGeneral);
            this.panelGeneralHeader.Location = new System.Drawing.Point(3, 0);
            this.panelGeneralHeader.Name = "panelGeneralHeader";
            this.panelGeneralHeader.Size = new System.Drawing.Size(422, 18);
            this.panelGeneralHeader.TabIndex = 2;
            // 
            // pictureBoxGeneral
            // 
            this.pictureBoxGeneral.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.pictureBoxGeneral.BackColor = System.Drawing.Color.Transparent;
            this.pictureBoxGeneral.Image = global::Sunpath.Properties.Resources.header_up;
            this.pictureBoxGeneral.InitialImage = ((System.Drawing.Image)(resources.GetObject("pictureBoxGeneral.InitialImage")));
            this.pictureBoxGeneral.Location = new System.Drawing.Point(403, 2);
            this.pictureBoxGeneral.Margin = new System.Windows.Forms.Padding(0);
            this.pictureBoxGeneral.Name = "pictureBoxGeneral";
            this.pictureBoxGeneral.Size = new System.Drawing.Size(13, 13);
            this.pictureBoxGeneral.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pictureBoxGeneral.TabIndex = 6;
            this.pictureBoxGeneral.TabStop = false;
            this.pictureBoxGeneral.Click += new System.EventHandler(this.pictureBoxGeneral_Click);
            // 
            // labelGeneral
            // 
            this.labelGeneral.AutoEllipsis = true;
            this.labelGeneral.BackColor = System.Drawing.Color.Transparent;
            this.labelGeneral.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.labelGeneral.Location = new System.Drawing.Point(0, 0);
            this.labelGeneral.Margin = new System.Windows.Forms.Padding(0);
            this.labelGeneral.Name = "labelGeneral";
            this.labelGeneral.Padding = new System.Windows.Forms.Padding(3, 0, 0, 0);
            this.labelGeneral.Size = new System.Drawing.Size(384, 15);
            this.labelGeneral.TabIndex = 6;
            this.labelGeneral.Text = "Ogólne";
            this.labelGeneral.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // panel_LockTimes2
            // 
            this.panel_LockTimes2.BackColor = System.Drawing.SystemColors.Window;
            this.panel_LockTimes2.Controls.Add(this.pictureBox_LockTimes2);
            this.panel_LockTimes2.Controls.Add(this.pictureBox_Clip2);
            this.panel_LockTimes2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel_LockTimes2.Location = new System.Drawing.Point(58, 35);
            this.panel_LockTimes2.Margin = new System.Windows.Forms.Padding(0);
            this.panel_LockTimes2.Name = "panel_LockTimes2";
            this.tableLayoutPanelSunpath.SetRowSpan(this.panel_LockTimes2, 2);
            this.panel_LockTimes2.Size = new System.Drawing.Size(15, 33);
            this.panel_LockTimes2.TabIndex = 12;
            // 
            // pictureBox_Clip2
            // 
            this.pictureBox_Clip2.Image = global::Sunpath.Properties.Resources.clip;
            this.pictureBox_Clip2.Location = new System.Drawing.Point(3, 6);
            this.pictureBox_Clip2.Name = "pictureBox_Clip2";
            this.pictureBox_Clip2.Size = new System.Drawing.Size(10, 22);
            this.pictureBox_Clip2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pictureBox_Clip2.TabIndex = 14;
            this.pictureBox_Clip2.TabStop = false;
            // 
            // panel_LockTimes1
            // 
            this.panel_LockTimes1.BackColor = System.Drawing.SystemColors.Window;
            this.panel_LockTimes1.Controls.Add(this.pictureBox_LockTimes1);
            this.panel_LockTimes1.Controls.Add(this.pictureBox_Clip1);
            this.panel_LockTimes1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel_LockTimes1.Location = new System.Drawing.Point(58, 1);
            this.panel_LockTimes1.Margin = new System.Windows.Forms.Padding(0);
            this.panel_LockTimes1.Name = "panel_LockTimes1";
            this.tableLayoutPanelSunpath.SetRowSpan(this.panel_LockTimes1, 2);
            this.panel_LockTimes1.Size = new System.Drawing.Size(15, 33);
            this.panel_LockTimes1.TabIndex = 12;
            // 
            // pictureBox_Clip1
            // 
            this.pictureBox_Clip1.Image = global::Sunpath.Properties.Resources.clip;
            this.pictureBox_Clip1.Location = new System.Drawing.Point(3, 6);
            this.pictureBox_Clip1.Name = "pictureBox_Clip1";
            this.pictureBox_Clip1.Size = new System.Drawing.Size(10, 22);
            this.pictureBox_Clip1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pictureBox_Clip1.TabIndex = 14;
            this.pictureBox_Clip1.TabStop = false;
            // 
            // tableLayoutPanelSunpath
            // 
            this.tableLayoutPanelSunpath.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Single;
            this.tableLayoutPanelSunpath.ColumnCount = 3;
            this.tableLayoutPanelSunpath.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 56F));
            this.tableLayoutPanelSunpath.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 15F));
            this.tableLayoutPanelSunpath.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanelSunpath.Controls.Add(this.panel_LockTimes1, 1, 0);
            this.tableLayoutPanelSunpath.Controls.Add(this.panelBuildingHeight2, 0, 6);
            this.tableLayoutPanelSunpath.Controls.Add(this.panelEndHour2_Plus3g2, 2, 3);
            this.tableLayoutPanelSunpath.Controls.Add(this.panelEndHour_Plus3g, 2, 1);
            this.tableLayoutPanelSunpath.Controls.Add(this.panelSunTime, 0, 4);
            this.tableLayoutPanelSunpath.Controls.Add(this.panelStartHour2_Minus3g2, 2, 2);
            this.tableLayoutPanelSunpath.Controls.Add(this.panelStartHour_Minus3g, 2, 0);
            this.tableLayoutPanelSunpath.Controls.Add(this.panelStartHour, 0, 0);
            this.tableLayoutPanelSunpath.Controls.Add(this.panelBuildingHeight, 0, 5);
            this.tableLayoutPanelSunpath.Controls.Add(this.panel24, 0, 7);
            this.tableLayoutPanelSunpath.Controls.Add(this.panelEndHour, 0, 1);
            this.tableLayoutPanelSunpath.Controls.Add(this.panelStartTime2, 0, 2);
            this.tableLayoutPanelSunpath.Controls.Add(this.panelEndTime2, 0, 3);
            this.tableLayoutPanelSunpath.Controls.Add(this.panel_LockTimes2, 1, 2);
            this.tableLayoutPanelSunpath.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanelSunpath.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize;
            this.tableLayoutPanelSunpath.Location = new System.Drawing.Point(0, 0);
            this.tableLayoutPanelSunpath.Margin = new System.Windows.Forms.Padding(2);
            this.tableLayoutPanelSunpath.Name = "tableLayoutPanelSunpath";
            this.tableLayoutPanelSunpath.RowCount = 8;
            this.tableLayoutPanelSunpath.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelSunpath.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelSunpath.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelSunpath.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelSunpath.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelSunpath.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelSunpath.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelSunpath.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelSunpath.Size = new System.Drawing.Size(222, 139);
            this.tableLayoutPanelSunpath.TabIndex = 1;
            // 
            // tableLayoutPanelSunpathLabels
            // 
            this.tableLayoutPanelSunpathLabels.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Single;
            this.tableLayoutPanelSunpathLabels.ColumnCount = 1;
            this.tableLayoutPanelSunpathLabels.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanelSunpathLabels.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tableLayoutPanelSunpathLabels.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tableLayoutPanelSunpathLabels.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tableLayoutPanelSunpathLabels.Controls.Add(this.label32, 0, 0);
            this.tableLayoutPanelSunpathLabels.Controls.Add(this.label33, 0, 1);
            this.tableLayoutPanelSunpathLabels.Controls.Add(this.label34, 0, 2);
            this.tableLayoutPanelSunpathLabels.Controls.Add(this.label35, 0, 3);
            this.tableLayoutPanelSunpathLabels.Controls.Add(this.label36, 0, 4);
            this.tableLayoutPanelSunpathLabels.Controls.Add(this.label37, 0, 5);
            this.tableLayoutPanelSunpathLabels.Controls.Add(this.label42, 0, 6);
            this.tableLayoutPanelSunpathLabels.Controls.Add(this.label43, 0, 7);
            this.tableLayoutPanelSunpathLabels.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanelSunpathLabels.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize;
            this.tableLayoutPanelSunpathLabels.Location = new System.Drawing.Point(0, 0);
            this.tableLayoutPanelSunpathLabels.Margin = new System.Windows.Forms.Padding(2);
            this.tableLayoutPanelSunpathLabels.Name = "tableLayoutPanelSunpathLabels";
            this.tableLayoutPanelSunpathLabels.RowCount = 8;
            this.tableLayoutPanelSunpathLabels.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelSunpathLabels.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelSunpathLabels.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelSunpathLabels.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelSunpathLabels.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelSunpathLabels.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelSunpathLabels.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelSunpathLabels.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelSunpathLabels.Size = new System.Drawing.Size(184, 139);
            this.tableLayoutPanelSunpathLabels.TabIndex = 1;
            // 
            // splitContainer2
            // 
            this.splitContainer2.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.splitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.splitContainer2.Location = new System.Drawing.Point(17, 16);
            this.splitContainer2.Name = "splitContainer2";
            // 
            // splitContainer2.Panel1
            // 
            this.splitContainer2.Panel1.Controls.Add(this.tableLayoutPanelSunpathLabels);
            this.splitContainer2.Panel1MinSize = 40;
            // 
            // splitContainer2.Panel2
            // 
            this.splitContainer2.Panel2.Controls.Add(this.tableLayoutPanelSunpath);
            this.splitContainer2.Panel2MinSize = 160;
            this.splitContainer2.Size = new System.Drawing.Size(407, 139);
            this.splitContainer2.SplitterDistance = 184;
            this.splitContainer2.SplitterWidth = 1;
            this.splitContainer2.TabIndex = 15;
            this.splitContainer2.SplitterMoved += new System.Windows.Forms.SplitterEventHandler(this.splitContainer_SplitterMoved);
            // 
            // panelSunpath
            // 
            this.panelSunpath.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.panelSunpath.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.panelSunpath.Controls.Add(this.panelSunpathButtons);
            this.panelSunpath.Controls.Add(this.panelSunpathHeader);
            this.panelSunpath.Controls.Add(this.splitContainer2);
            this.panelSunpath.Location = new System.Drawing.Point(1, 205);
            this.panelSunpath.Margin = new System.Windows.Forms.Padding(0, 0, 0, 3);
            this.panelSunpath.Name = "panelSunpath";
            this.panelSunpath.Size = new System.Drawing.Size(424, 191);
            this.panelSunpath.TabIndex = 25;
            // 
            // panelSunpathButtons
            // 
            this.panelSunpathButtons.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.panelSunpathButtons.Controls.Add(this.buttonTest2);
            this.panelSunpathButtons.Controls.Add(this.tbMSG);
            this.panelSunpathButtons.Controls.Add(this.buttonTest1);
            this.panelSunpathButtons.Controls.Add(this.pictureBox_InsertBlock);
            this.panelSunpathButtons.Controls.Add(this.pictureBox_InsertTriangles);
            this.panelSunpathButtons.Controls.Add(this.pictureBox_InsertTable);
            this.panelSunpathButtons.Location = new System.Drawing.Point(1, 158);
            this.panelSunpathButtons.Name = "panelSunpathButtons";
            this.panelSunpathButtons.Size = new System.Drawing.Size(422, 27);
            this.panelSunpathButtons.TabIndex = 28;
            // 
            // buttonTest2
            // 
            this.buttonTest2.Location = new System.Drawing.Point(72, 2);
            this.buttonTest2.Name = "buttonTest2";
            this.buttonTest2.Size = new System.Drawing.Size(49, 23);
            this.buttonTest2.TabIndex = 21;
            this.buttonTest2.Text = "Test2";
            this.buttonTest2.UseVisualStyleBackColor = true;
            this.buttonTest2.Visible = false;
            this.buttonTest2.Click += new System.EventHandler(this.buttonTest2_Click);
            // 
            // buttonTest1
            // 
            this.buttonTest1.Location = new System.Drawing.Point(17, 2);
            this.buttonTest1.Name = "buttonTest1";
            this.buttonTest1.Size = new System.Drawing.Size(49, 23);
            this.buttonTest1.TabIndex = 20;
            this.buttonTest1.Text = "Test1";
            this.buttonTest1.UseVisualStyleBackColor = true;
            this.buttonTest1.Visible = false;
            this.buttonTest1.Click += new System.EventHandler(this.buttonTest1_Click);
            // 
            // panelSunpathHeader
            // 
            this.panelSunpathHeader.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.panelSunpathHeader.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.panelSunpathHeader.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("panelSunpathHeader.BackgroundImage")));
            this.panelSunpathHeader.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.panelSunpathHeader.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panelSunpathHeader.Controls.Add(this.pictureBoxSunpath);
            this.panelSunpathHeader.Controls.Add(this.label2);
            this.panelSunpathHeader.Location = new System.Drawing.Point(3, 0);
            this.panelSunpathHeader.Name = "panelSunpathHeader";
            this.panelSunpathHeader.Size = new System.Drawing.Size(422, 18);
            this.panelSunpathHeader.TabIndex = 2;
            // 
            // pictureBoxSunpath
            // 
            this.pictureBoxSunpath.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.pictureBoxSunpath.BackColor = System.Drawing.Color.Transparent;
            this.pictureBoxSunpath.Image = global::Sunpath.Properties.Resources.header_up;
            this.pictureBoxSunpath.Location = new System.Drawing.Point(403, 2);
            this.pictureBoxSunpath.Margin = new System.Windows.Forms.Padding(0);
            this.pictureBoxSunpath.Name = "pictureBoxSunpath";
            this.pictureBoxSunpath.Size = new System.Drawing.Size(13, 13);
            this.pictureBoxSunpath.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pictureBoxSunpath.TabIndex = 6;
            this.pictureBoxSunpath.TabStop = false;
            this.pictureBoxSunpath.Click += new System.EventHandler(this.pictureBoxSunPath_Click);
            // 
            // label2
            // 
            this.label2.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.label2.AutoEllipsis = true;
            this.label2.BackColor = System.Drawing.Color.Transparent;
            this.label2.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.label2.Location = new System.Drawing.Point(0, 0);
            this.label2.Margin = new System.Windows.Forms.Padding(0);
            this.label2.Name = "label2";
            this.label2.Padding = new System.Windows.Forms.Padding(3, 0, 0, 0);
            this.label2.Size = new System.Drawing.Size(398, 15);
            this.label2.TabIndex = 6;
            this.label2.Text = "Nasłonecznienie - Linijka słońca";
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // imageList24x24
            // 
            this.imageList24x24.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList24x24.ImageStream")));
            this.imageList24x24.TransparentColor = System.Drawing.Color.Transparent;
            this.imageList24x24.Images.SetKeyName(0, "01 wstaw linijkę - normalny.png");
            this.imageList24x24.Images.SetKeyName(1, "01 wstaw linijkę - podświetlony.png");
            this.imageList24x24.Images.SetKeyName(2, "01 wstaw linijkę - wciśnięty.png");
            this.imageList24x24.Images.SetKeyName(3, "02 tabela - normalny.png");
            this.imageList24x24.Images.SetKeyName(4, "02 tabela - podświetlony.png");
            this.imageList24x24.Images.SetKeyName(5, "02 tabela - wciśnięty.png");
            this.imageList24x24.Images.SetKeyName(6, "03 wskaż obwiednię - normalny.png");
            this.imageList24x24.Images.SetKeyName(7, "03 wskaż obwiednię - podświetlony.png");
            this.imageList24x24.Images.SetKeyName(8, "03 wskaż obwiednię - wciśnięty.png");
            this.imageList24x24.Images.SetKeyName(9, "04 wykasuj obwiednie - normalny.png");
            this.imageList24x24.Images.SetKeyName(10, "04 wykasuj obwiednie - podświetlony.png");
            this.imageList24x24.Images.SetKeyName(11, "04 wykasuj obwiednie - wciśnięty.png");
            this.imageList24x24.Images.SetKeyName(12, "05 generuj mapę cieni kontur - normalny.png");
            this.imageList24x24.Images.SetKeyName(13, "05 generuj mapę cieni kontur - podświetlony.png");
            this.imageList24x24.Images.SetKeyName(14, "05 generuj mapę cieni kontur - wciśnięty.png");
            this.imageList24x24.Images.SetKeyName(15, "06 generuj mapę cieni - normalny.png");
            this.imageList24x24.Images.SetKeyName(16, "06 generuj mapę cieni - podświetlony.png");
            this.imageList24x24.Images.SetKeyName(17, "06 generuj mapę cieni - wciśnięty.png");
            this.imageList24x24.Images.SetKeyName(18, "07 legenda edycja - normalny.png");
            this.imageList24x24.Images.SetKeyName(19, "07 legenda edycja - podświetlony.png");
            this.imageList24x24.Images.SetKeyName(20, "07 legenda edycja - wciśnięty.png");
            this.imageList24x24.Images.SetKeyName(21, "08 przesłanianie - normalny.png");
            this.imageList24x24.Images.SetKeyName(22, "08 przesłanianie - podświetlony.png");
            this.imageList24x24.Images.SetKeyName(23, "08 przesłanianie - wciśnięty.png");
            // 
            // imageList15x15_zegarek
            // 
            this.imageList15x15_zegarek.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList15x15_zegarek.ImageStream")));
            this.imageList15x15_zegarek.TransparentColor = System.Drawing.Color.Transparent;
            this.imageList15x15_zegarek.Images.SetKeyName(0, "zegarek m3  - nieaktywny.png");
            this.imageList15x15_zegarek.Images.SetKeyName(1, "zegarek m3  - normalny.png");
            this.imageList15x15_zegarek.Images.SetKeyName(2, "zegarek m3  - podświetlony.png");
            this.imageList15x15_zegarek.Images.SetKeyName(3, "zegarek m3  - wciśnięty.png");
            this.imageList15x15_zegarek.Images.SetKeyName(4, "zegarek p3  - nieaktywny.png");
            this.imageList15x15_zegarek.Images.SetKeyName(5, "zegarek p3  - normalny.png");
            this.imageList15x15_zegarek.Images.SetKeyName(6, "zegarek p3  - podświetlony.png");
            this.imageList15x15_zegarek.Images.SetKeyName(7, "zegarek p3  - wciśnięty.png");
            // 
            // panelShadows
            // 
            this.panelShadows.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.panelShadows.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.panelShadows.Controls.Add(this.panelShadowsButtons);
            this.panelShadows.Controls.Add(this.panelShadowsHeader);
            this.panelShadows.Controls.Add(this.splitContainer3);
            this.panelShadows.Location = new System.Drawing.Point(1, 399);
            this.panelShadows.Margin = new System.Windows.Forms.Padding(0, 0, 0, 3);
            this.panelShadows.Name = "panelShadows";
            this.panelShadows.Size = new System.Drawing.Size(424, 87);
            this.panelShadows.TabIndex = 23;
            // 
            // panelShadowsButtons
            // 
            this.panelShadowsButtons.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.panelShadowsButtons.Controls.Add(this.pictureBox_RemoveMap);
            this.panelShadowsButtons.Controls.Add(this.pictureBox_MarkBuilding);
            this.panelShadowsButtons.Controls.Add(this.pictureBox_UnmarkBuilding);
            this.panelShadowsButtons.Controls.Add(this.pictureBox_ShadowsContour);
            this.panelShadowsButtons.Controls.Add(this.pictureBox_ShadowsMap);
            this.panelShadowsButtons.Controls.Add(this.pictureBox_ShadowColors);
            this.panelShadowsButtons.Location = new System.Drawing.Point(1, 57);
            this.panelShadowsButtons.Name = "panelShadowsButtons";
            this.panelShadowsButtons.Size = new System.Drawing.Size(422, 27);
            this.panelShadowsButtons.TabIndex = 28;
            // 
            // panelShadowsHeader
            // 
            this.panelShadowsHeader.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.panelShadowsHeader.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.panelShadowsHeader.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("panelShadowsHeader.BackgroundImage")));
            this.panelShadowsHeader.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.panelShadowsHeader.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panelShadowsHeader.Controls.Add(this.pictureBoxShadows);
            this.panelShadowsHeader.Controls.Add(this.label5);
            this.panelShadowsHeader.Location = new System.Drawing.Point(3, 0);
            this.panelShadowsHeader.Name = "panelShadowsHeader";
            this.panelShadowsHeader.Size = new System.Drawing.Size(422, 18);
            this.panelShadowsHeader.TabIndex = 2;
            // 
            // pictureBoxShadows
            // 
            this.pictureBoxShadows.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.pictureBoxShadows.BackColor = System.Drawing.Color.Transparent;
            this.pictureBoxShadows.Image = global::Sunpath.Properties.Resources.header_up;
            this.pictureBoxShadows.Location = new System.Drawing.Point(403, 2);
            this.pictureBoxShadows.Margin = new System.Windows.Forms.Padding(0);
            this.pictureBoxShadows.Name = "pictureBoxShadows";
            this.pictureBoxShadows.Size = new System.Drawing.Size(13, 13);
            this.pictureBoxShadows.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pictureBoxShadows.TabIndex = 6;
            this.pictureBoxShadows.TabStop = false;
            this.pictureBoxShadows.Click += new System.EventHandler(this.pictureBoxShadows_Click);
            // 
            // label5
            // 
            this.label5.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.label5.AutoEllipsis = true;
            this.label5.BackColor = System.Drawing.Color.Transparent;
            this.label5.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.label5.Location = new System.Drawing.Point(0, -1);
            this.label5.Margin = new System.Windows.Forms.Padding(0);
            this.label5.Name = "label5";
            this.label5.Padding = new System.Windows.Forms.Padding(3, 0, 0, 0);
            this.label5.Size = new System.Drawing.Size(398, 15);
            this.label5.TabIndex = 6;
            this.label5.Text = "Zacienianie - Mapa nasłonecznienia";
            this.label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // splitContainer3
            // 
            this.splitContainer3.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.splitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.splitContainer3.Location = new System.Drawing.Point(17, 16);
            this.splitContainer3.Name = "splitContainer3";
            // 
            // splitContainer3.Panel1
            // 
            this.splitContainer3.Panel1.Controls.Add(this.tableLayoutPanelShadowsLabels);
            this.splitContainer3.Panel1MinSize = 40;
            // 
            // splitContainer3.Panel2
            // 
            this.splitContainer3.Panel2.Controls.Add(this.tableLayoutPanelShadows);
            this.splitContainer3.Panel2MinSize = 160;
            this.splitContainer3.Size = new System.Drawing.Size(407, 37);
            this.splitContainer3.SplitterDistance = 184;
            this.splitContainer3.SplitterWidth = 1;
            this.splitContainer3.TabIndex = 15;
            this.splitContainer3.SplitterMoved += new System.Windows.Forms.SplitterEventHandler(this.splitContainer_SplitterMoved);
            // 
            // tableLayoutPanelShadowsLabels
            // 
            this.tableLayoutPanelShadowsLabels.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Single;
            this.tableLayoutPanelShadowsLabels.ColumnCount = 1;
            this.tableLayoutPanelShadowsLabels.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanelShadowsLabels.Controls.Add(this.label3, 0, 0);
            this.tableLayoutPanelShadowsLabels.Controls.Add(this.label10, 0, 1);
            this.tableLayoutPanelShadowsLabels.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanelShadowsLabels.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize;
            this.tableLayoutPanelShadowsLabels.Location = new System.Drawing.Point(0, 0);
            this.tableLayoutPanelShadowsLabels.Margin = new System.Windows.Forms.Padding(2);
            this.tableLayoutPanelShadowsLabels.Name = "tableLayoutPanelShadowsLabels";
            this.tableLayoutPanelShadowsLabels.RowCount = 2;
            this.tableLayoutPanelShadowsLabels.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelShadowsLabels.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelShadowsLabels.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tableLayoutPanelShadowsLabels.Size = new System.Drawing.Size(184, 37);
            this.tableLayoutPanelShadowsLabels.TabIndex = 1;
            // 
            // tableLayoutPanelShadows
            // 
            this.tableLayoutPanelShadows.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.tableLayoutPanelShadows.BackColor = System.Drawing.Color.White;
            this.tableLayoutPanelShadows.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Single;
            this.tableLayoutPanelShadows.ColumnCount = 1;
            this.tableLayoutPanelShadows.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanelShadows.Controls.Add(this.panel18, 0, 1);
            this.tableLayoutPanelShadows.Controls.Add(this.panel12, 0, 0);
            this.tableLayoutPanelShadows.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanelShadows.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize;
            this.tableLayoutPanelShadows.Location = new System.Drawing.Point(0, 0);
            this.tableLayoutPanelShadows.Margin = new System.Windows.Forms.Padding(2);
            this.tableLayoutPanelShadows.Name = "tableLayoutPanelShadows";
            this.tableLayoutPanelShadows.RowCount = 2;
            this.tableLayoutPanelShadows.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelShadows.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 16F));
            this.tableLayoutPanelShadows.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tableLayoutPanelShadows.Size = new System.Drawing.Size(222, 37);
            this.tableLayoutPanelShadows.TabIndex = 2;
            // 
            // panel18
            // 
            this.panel18.BackColor = System.Drawing.SystemColors.Window;
            this.panel18.Controls.Add(this.mtbShadowBuildingHeight);
            this.panel18.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel18.Location = new System.Drawing.Point(1, 18);
            this.panel18.Margin = new System.Windows.Forms.Padding(0);
            this.panel18.Name = "panel18";
            this.panel18.Size = new System.Drawing.Size(220, 18);
            this.panel18.TabIndex = 13;
            // 
            // panel12
            // 
            this.panel12.BackColor = System.Drawing.SystemColors.Window;
            this.panel12.Controls.Add(this.chkPlayground);
            this.panel12.Controls.Add(this.panel13);
            this.panel12.Controls.Add(this.panel17);
            this.panel12.Controls.Add(this.label8);
            this.panel12.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel12.Location = new System.Drawing.Point(1, 1);
            this.panel12.Margin = new System.Windows.Forms.Padding(0);
            this.panel12.Name = "panel12";
            this.panel12.Size = new System.Drawing.Size(220, 16);
            this.panel12.TabIndex = 13;
            // 
            // chkPlayground
            // 
            this.chkPlayground.AutoSize = true;
            this.chkPlayground.Location = new System.Drawing.Point(138, 0);
            this.chkPlayground.Name = "chkPlayground";
            this.chkPlayground.Size = new System.Drawing.Size(81, 17);
            this.chkPlayground.TabIndex = 14;
            this.chkPlayground.Text = "Plac zabaw";
            this.chkPlayground.UseVisualStyleBackColor = true;
            this.chkPlayground.CheckedChanged += new System.EventHandler(this.chkPlayground_CheckedChanged);
            // 
            // panel13
            // 
            this.panel13.BackColor = System.Drawing.SystemColors.Window;
            this.panel13.Controls.Add(this.cbHourRangeFrom);
            this.panel13.Location = new System.Drawing.Point(4, 0);
            this.panel13.Margin = new System.Windows.Forms.Padding(0);
            this.panel13.Name = "panel13";
            this.panel13.Size = new System.Drawing.Size(56, 16);
            this.panel13.TabIndex = 13;
            // 
            // cbHourRangeFrom
            // 
            this.cbHourRangeFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbHourRangeFrom.FormattingEnabled = true;
            this.cbHourRangeFrom.Items.AddRange(new object[] {
            "07:00",
            "08:00",
            "09:00",
            "10:00",
            "11:00",
            "12:00",
            "13:00",
            "14:00",
            "15:00",
            "16:00",
            "17:00"});
            this.cbHourRangeFrom.Location = new System.Drawing.Point(0, -2);
            this.cbHourRangeFrom.Name = "cbHourRangeFrom";
            this.cbHourRangeFrom.Size = new System.Drawing.Size(53, 21);
            this.cbHourRangeFrom.TabIndex = 0;
            this.cbHourRangeFrom.SelectedValueChanged += new System.EventHandler(this.cbHourRangeFrom_SelectedValueChanged);
            // 
            // panel17
            // 
            this.panel17.BackColor = System.Drawing.SystemColors.Window;
            this.panel17.Controls.Add(this.cbHourRangeTo);
            this.panel17.Location = new System.Drawing.Point(76, 0);
            this.panel17.Margin = new System.Windows.Forms.Padding(0);
            this.panel17.Name = "panel17";
            this.panel17.Size = new System.Drawing.Size(56, 16);
            this.panel17.TabIndex = 13;
            // 
            // cbHourRangeTo
            // 
            this.cbHourRangeTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbHourRangeTo.FormattingEnabled = true;
            this.cbHourRangeTo.Items.AddRange(new object[] {
            "07:00",
            "08:00",
            "09:00",
            "10:00",
            "11:00",
            "12:00",
            "13:00",
            "14:00",
            "15:00",
            "16:00",
            "17:00"});
            this.cbHourRangeTo.Location = new System.Drawing.Point(2, -2);
            this.cbHourRangeTo.Name = "cbHourRangeTo";
            this.cbHourRangeTo.Size = new System.Drawing.Size(53, 21);
            this.cbHourRangeTo.TabIndex = 1;
            this.cbHourRangeTo.SelectedValueChanged += new System.EventHandler(this.cbHourRangeTo_SelectedValueChanged);
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.label8.Location = new System.Drawing.Point(63, 1);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(15, 15);
            this.label8.TabIndex = 12;
            this.label8.Text = "- ";
            // 
            // panelShading
            // 
            this.panelShading.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.panelShading.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.panelShading.Controls.Add(this.panelShadingHeader);
            this.panelShading.Controls.Add(this.splitContainer4);
            this.panelShading.Controls.Add(this.panelShadingButtons);
            this.panelShading.Location = new System.Drawing.Point(1, 490);
            this.panelShading.Margin = new System.Windows.Forms.Padding(0, 0, 0, 3);
            this.panelShading.Name = "panelShading";
            this.panelShading.Size = new System.Drawing.Size(424, 73);
            this.panelShading.TabIndex = 23;
            // 
            // panelShadingHeader
            // 
            this.panelShadingHeader.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.panelShadingHeader.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.panelShadingHeader.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("panelShadingHeader.BackgroundImage")));
            this.panelShadingHeader.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.panelShadingHeader.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panelShadingHeader.Controls.Add(this.pictureBoxShading);
            this.panelShadingHeader.Controls.Add(this.label9);
            this.panelShadingHeader.Location = new System.Drawing.Point(3, 0);
            this.panelShadingHeader.Name = "panelShadingHeader";
            this.panelShadingHeader.Size = new System.Drawing.Size(422, 18);
            this.panelShadingHeader.TabIndex = 2;
            // 
            // pictureBoxShading
            // 
            this.pictureBoxShading.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.pictureBoxShading.BackColor = System.Drawing.Color.Transparent;
            this.pictureBoxShading.Image = global::Sunpath.Properties.Resources.header_up;
            this.pictureBoxShading.Location = new System.Drawing.Point(403, 2);
            this.pictureBoxShading.Margin = new System.Windows.Forms.Padding(0);
            this.pictureBoxShading.Name = "pictureBoxShading";
            this.pictureBoxShading.Size = new System.Drawing.Size(13, 13);
            this.pictureBoxShading.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pictureBoxShading.TabIndex = 6;
            this.pictureBoxShading.TabStop = false;
            this.pictureBoxShading.Click += new System.EventHandler(this.pictureBoxShading_Click);
            // 
            // label9
            // 
            this.label9.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.label9.AutoEllipsis = true;
            this.label9.BackColor = System.Drawing.Color.Transparent;
            this.label9.Font = new System.Drawing.Font("Segoe UI", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.label9.Location = new System.Drawing.Point(0, 0);
            this.label9.Margin = new System.Windows.Forms.Padding(0);
            this.label9.Name = "label9";
            this.label9.Padding = new System.Windows.Forms.Padding(3, 0, 0, 0);
            this.label9.Size = new System.Drawing.Size(398, 15);
            this.label9.TabIndex = 6;
            this.label9.Text = "Przesłanianie";
            this.label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // splitContainer4
            // 
            this.splitContainer4.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.splitContainer4.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.splitContainer4.Location = new System.Drawing.Point(17, 16);
            this.splitContainer4.Name = "splitContainer4";
            // 
            // splitContainer4.Panel1
            // 
            this.splitContainer4.Panel1.Controls.Add(this.tableLayoutPanelShadingLabels);
            this.splitContainer4.Panel1MinSize = 40;
            // 
            // splitContainer4.Panel2
            // 
            this.splitContainer4.Panel2.Controls.Add(this.panelPlus1);
            this.splitContainer4.Panel2MinSize = 160;
            this.splitContainer4.Size = new System.Drawing.Size(407, 21);
            this.splitContainer4.SplitterDistance = 184;
            this.splitContainer4.SplitterWidth = 1;
            this.splitContainer4.TabIndex = 15;
            this.splitContainer4.SplitterMoved += new System.Windows.Forms.SplitterEventHandler(this.splitContainer_SplitterMoved);
            // 
            // tableLayoutPanelShadingLabels
            // 
            this.tableLayoutPanelShadingLabels.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Single;
            this.tableLayoutPanelShadingLabels.ColumnCount = 1;
            this.tableLayoutPanelShadingLabels.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanelShadingLabels.Controls.Add(this.label13, 0, 0);
            this.tableLayoutPanelShadingLabels.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanelShadingLabels.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize;
            this.tableLayoutPanelShadingLabels.Location = new System.Drawing.Point(0, 0);
            this.tableLayoutPanelShadingLabels.Margin = new System.Windows.Forms.Padding(2);
            this.tableLayoutPanelShadingLabels.Name = "tableLayoutPanelShadingLabels";
            this.tableLayoutPanelShadingLabels.RowCount = 1;
            this.tableLayoutPanelShadingLabels.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 97F));
            this.tableLayoutPanelShadingLabels.Size = new System.Drawing.Size(184, 21);
            this.tableLayoutPanelShadingLabels.TabIndex = 1;
            // 
            // panelPlus1
            // 
            this.panelPlus1.BackColor = System.Drawing.SystemColors.Window;
            this.panelPlus1.Controls.Add(this.mtbShadingHeight);
            this.panelPlus1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelPlus1.Location = new System.Drawing.Point(0, 0);
            this.panelPlus1.Name = "panelPlus1";
            this.panelPlus1.Size = new System.Drawing.Size(222, 21);
            this.panelPlus1.TabIndex = 0;
            // 
            // panelShadingButtons
            // 
            this.panelShadingButtons.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.panelShadingButtons.Controls.Add(this.pictureBox_Help);
            this.panelShadingButtons.Controls.Add(this.pictureBox_InsertShadingBlock);
            this.panelShadingButtons.Location = new System.Drawing.Point(1, 40);
            this.panelShadingButtons.Name = "panelShadingButtons";
            this.panelShadingButtons.Size = new System.Drawing.Size(422, 29);
            this.panelShadingButtons.TabIndex = 28;
            // 
            // button1
            // 
            this.button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.button1.Location = new System.Drawing.Point(3, 6);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(118, 23);
            this.button1.TabIndex = 26;
            this.button1.Text = "Rejestracja";
            this.button1.UseVisualStyleBackColor = true;
            this.button1.Click += new System.EventHandler(this.button1_Click);
            // 
            // panelDemo
            // 
            this.panelDemo.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.panelDemo.Controls.Add(this.labelDemo);
            this.panelDemo.Location = new System.Drawing.Point(1, 602);
            this.panelDemo.Name = "panelDemo";
            this.panelDemo.Size = new System.Drawing.Size(423, 31);
            this.panelDemo.TabIndex = 24;
            this.panelDemo.Visible = false;
            // 
            // labelDemo
            // 
            this.labelDemo.AutoSize = true;
            this.labelDemo.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(238)));
            this.labelDemo.Location = new System.Drawing.Point(14, 7);
            this.labelDemo.Name = "labelDemo";
            this.labelDemo.Size = new System.Drawing.Size(165, 13);
            this.labelDemo.TabIndex = 0;
            this.labelDemo.Text = "*** Wersja Demonstracyjna ***";
            // 
            // imageList1
            // 
            this.imageList1.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList1.ImageStream")));
            this.imageList1.TransparentColor = System.Drawing.Color.Transparent;
            this.imageList1.Images.SetKeyName(0, "kłódka otwarta.png");
            this.imageList1.Images.SetKeyName(1, "kłódka zamknięta.png");
            // 
            // panelR
            // 
            this.panelR.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.panelR.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.panelR.Controls.Add(this.button1);
            this.panelR.Location = new System.Drawing.Point(1, 561);
            this.panelR.Name = "panelR";
            this.panelR.Size = new System.Drawing.Size(423, 35);
            this.panelR.TabIndex = 27;
            this.panelR.Visible = false;
            // 
            // SunpathControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.panelR);
            this.Controls.Add(this.panelGeneral);
            this.Controls.Add(this.panelSunpath);
            this.Controls.Add(this.panelShading);
            this.Controls.Add(this.panelShadows);
            this.Controls.Add(this.panelDemo);
            this.DoubleBuffered = true;
            this.Name = "SunpathControl";
            this.Size = new System.Drawing.Size(430, 662);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            this.tableLayoutPanelGeneralLabels.ResumeLayout(false);
            this.panel4.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_SelectAngle)).EndInit();
            this.panel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_EditLocations)).EndInit();
            this.panel7.ResumeLayout(false);
            this.tableLayoutPanelGeneral.ResumeLayout(false);
            this.panel3.ResumeLayout(false);
            this.panel3.PerformLayout();
            this.panel20.ResumeLayout(false);
            this.panel14.ResumeLayout(false);
            this.panel14.PerformLayout();
            this.panel6.ResumeLayout(false);
            this.panel6.PerformLayout();
            this.panel2.ResumeLayout(false);
            this.panel19.ResumeLayout(false);
            this.panel19.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.trackBar1)).EndInit();
            this.panel16.ResumeLayout(false);
            this.panel16.PerformLayout();
            this.panel15.ResumeLayout(false);
            this.panel15.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_mergeEquinox)).EndInit();
            this.panel5.ResumeLayout(false);
            this.panel5.PerformLayout();
            this.panelStartHour_Minus3g.ResumeLayout(false);
            this.panelStartHour_Minus3g.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_Minus3g)).EndInit();
            this.panelStartHour.ResumeLayout(false);
            this.panelBuildingHeight.ResumeLayout(false);
            this.panelBuildingHeight.PerformLayout();
            this.panelStartHour2_Minus3g2.ResumeLayout(false);
            this.panelStartHour2_Minus3g2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_Minus3g2)).EndInit();
            this.panelEndHour2_Plus3g2.ResumeLayout(false);
            this.panelEndHour2_Plus3g2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_Plus3g2)).EndInit();
            this.panelBuildingHeight2.ResumeLayout(false);
            this.panelBuildingHeight2.PerformLayout();
            this.panelEndHour_Plus3g.ResumeLayout(false);
            this.panelEndHour_Plus3g.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_Plus3g)).EndInit();
            this.panelSunTime.ResumeLayout(false);
            this.panelSunTime.PerformLayout();
            this.panel24.ResumeLayout(false);
            this.panel24.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_Help)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_InsertShadingBlock)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_RemoveMap)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_MarkBuilding)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_UnmarkBuilding)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_ShadowsContour)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_ShadowsMap)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_ShadowColors)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_InsertBlock)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_InsertTriangles)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_InsertTable)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_LockTimes2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_LockTimes1)).EndInit();
            this.panelStartTime2.ResumeLayout(false);
            this.panelEndHour.ResumeLayout(false);
            this.panelEndTime2.ResumeLayout(false);
            this.panelGeneral.ResumeLayout(false);
            this.panelGeneralHeader.ResumeLayout(false);
            this.panelGeneralHeader.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxGeneral)).EndInit();
            this.panel_LockTimes2.ResumeLayout(false);
            this.panel_LockTimes2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_Clip2)).EndInit();
            this.panel_LockTimes1.ResumeLayout(false);
            this.panel_LockTimes1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_Clip1)).EndInit();
            this.tableLayoutPanelSunpath.ResumeLayout(false);
            this.tableLayoutPanelSunpathLabels.ResumeLayout(false);
            this.splitContainer2.Panel1.ResumeLayout(false);
            this.splitContainer2.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer2)).EndInit();
            this.splitContainer2.ResumeLayout(false);
            this.panelSunpath.ResumeLayout(false);
            this.panelSunpathButtons.ResumeLayout(false);
            this.panelSunpathButtons.PerformLayout();
            this.panelSunpathHeader.ResumeLayout(false);
            this.panelSunpathHeader.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxSunpath)).EndInit();
            this.panelShadows.ResumeLayout(false);
            this.panelShadowsButtons.ResumeLayout(false);
            this.panelShadowsHeader.ResumeLayout(false);
            this.panelShadowsHeader.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxShadows)).EndInit();
            this.splitContainer3.Panel1.ResumeLayout(false);
            this.splitContainer3.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer3)).EndInit();
            this.splitContainer3.ResumeLayout(false);
            this.tableLayoutPanelShadowsLabels.ResumeLayout(false);
            this.tableLayoutPanelShadows.ResumeLayout(false);
            this.panel18.ResumeLayout(false);
            this.panel18.PerformLayout();
            this.panel12.ResumeLayout(false);
            this.panel12.PerformLayout();
            this.panel13.ResumeLayout(false);
            this.panel17.ResumeLayout(false);
            this.panelShading.ResumeLayout(false);
            this.panelShadingHeader.ResumeLayout(false);
            this.panelShadingHeader.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxShading)).EndInit();
            this.splitContainer4.Panel1.ResumeLayout(false);
            this.splitContainer4.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer4)).EndInit();
            this.splitContainer4.ResumeLayout(false);
            this.tableLayoutPanelShadingLabels.ResumeLayout(false);
            this.panelPlus1.ResumeLayout(false);
            this.panelPlus1.PerformLayout();
            this.panelShadingButtons.ResumeLayout(false);
            this.panelDemo.ResumeLayout(false);
            this.panelDemo.PerformLayout();
            this.panelR.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.MaskedTextBox mtbShadingHeight;
        private System.Windows.Forms.ImageList imageList1;
        private System.Windows.Forms.SplitContainer splitContainer1;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanelGeneralLabels;
        private System.Windows.Forms.Label label11;
        private System.Windows.Forms.Panel panel4;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.PictureBox pictureBox_SelectAngle;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.PictureBox pictureBox_EditLocations;
        private System.Windows.Forms.Label label22;
        private System.Windows.Forms.Label label23;
        private System.Windows.Forms.Label label27;
        private System.Windows.Forms.Label label26;
        private System.Windows.Forms.Label label25;
        private System.Windows.Forms.Panel panel7;
        private System.Windows.Forms.ComboBox comboBox_Year;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanelGeneral;
        private System.Windows.Forms.Panel panel3;
        private System.Windows.Forms.MaskedTextBox mtbNorthAngle;
        private System.Windows.Forms.Panel panel20;
        private System.Windows.Forms.ComboBox cbCity;
        private System.Windows.Forms.Panel panel14;
        private System.Windows.Forms.RadioButton rbHours8_16;
        private System.Windows.Forms.RadioButton rbHours7_17;
        private System.Windows.Forms.Panel panel6;
        private System.Windows.Forms.RadioButton rbTime13;
        private System.Windows.Forms.RadioButton rbTime30;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.ComboBox cbInsertionScale;
        private System.Windows.Forms.Panel panel19;
        private System.Windows.Forms.Panel panel16;
        private System.Windows.Forms.RadioButton rbModePresentation;
        private System.Windows.Forms.RadioButton rbModeWork;
        private System.Windows.Forms.Panel panel15;
        private System.Windows.Forms.RadioButton radioButton_eqDateIX;
        private System.Windows.Forms.RadioButton radioButton_eqDateIII;
        private System.Windows.Forms.PictureBox pictureBox_mergeEquinox;
        private System.Windows.Forms.Panel panel5;
        private System.Windows.Forms.RadioButton rbTimeSolar;
        private System.Windows.Forms.RadioButton rbTimeOfficial;
        private System.Windows.Forms.Label lbl_Minus3g;
        private System.Windows.Forms.Panel panelStartHour_Minus3g;
        private System.Windows.Forms.PictureBox pictureBox_Minus3g;
        private System.Windows.Forms.MaskedTextBox mtbSunTime;
        private System.Windows.Forms.MaskedTextBox mtbBuildingHeight;
        private System.Windows.Forms.CheckBox chkSecondBuilding;
        private System.Windows.Forms.Panel panelStartHour;
        private System.Windows.Forms.DateTimePicker StartTime1;
        private System.Windows.Forms.Label lbl_Minus3g2;
        private System.Windows.Forms.Panel panelBuildingHeight;
        private System.Windows.Forms.Panel panelStartHour2_Minus3g2;
        private System.Windows.Forms.PictureBox pictureBox_Minus3g2;
        private System.Windows.Forms.Panel panelEndHour2_Plus3g2;
        private System.Windows.Forms.PictureBox pictureBox_Plus3g2;
        private System.Windows.Forms.Label lbl_Plus3g2;
        private System.Windows.Forms.CheckBox chkSecondTime;
        private System.Windows.Forms.MaskedTextBox mtbBuildingHeight2;
        private System.Windows.Forms.Panel panelBuildingHeight2;
        private System.Windows.Forms.Panel panelEndHour_Plus3g;
        private System.Windows.Forms.PictureBox pictureBox_Plus3g;
        private System.Windows.Forms.Label lbl_Plus3g;
        private System.Windows.Forms.Panel panelSunTime;
        private System.Windows.Forms.Panel panel24;
        private System.Windows.Forms.MaskedTextBox tbApartmentNo;
        private System.Windows.Forms.PictureBox pictureBox_LockTimes2;
        private System.Windows.Forms.PictureBox pictureBox_LockTimes1;
        private System.Windows.Forms.PictureBox pictureBox_Help;
        private System.Windows.Forms.PictureBox pictureBox_InsertShadingBlock;
        private System.Windows.Forms.PictureBox pictureBox_RemoveMap;
        private System.Windows.Forms.PictureBox pictureBox_MarkBuilding;
        private System.Windows.Forms.PictureBox pictureBox_UnmarkBuilding;
        private System.Windows.Forms.PictureBox pictureBox_ShadowsContour;
        private System.Windows.Forms.PictureBox pictureBox_ShadowsMap;
        private System.Windows.Forms.PictureBox pictureBox_ShadowColors;
        private System.Windows.Forms.PictureBox pictureBox_InsertBlock;
        private System.Windows.Forms.PictureBox pictureBox_InsertTriangles;
        private System.Windows.Forms.PictureBox pictureBox_InsertTable;
        private System.Windows.Forms.ImageList imageList15x15_zegarek;
        private System.Windows.Forms.MaskedTextBox mtbShadowBuildingHeight;
        private System.Windows.Forms.ToolTip toolTip1;
        private System.Windows.Forms.Label label32;
        private System.Windows.Forms.Label label33;
        private System.Windows.Forms.Label label34;
        private System.Windows.Forms.Label label35;
        private System.Windows.Forms.Label label37;
        private System.Windows.Forms.TextBox tbMSG;
        private System.Windows.Forms.Label label42;
        private System.Windows.Forms.Label label36;
        private System.Windows.Forms.DateTimePicker StartTime2;
        private System.Windows.Forms.Label label43;
        private System.Windows.Forms.Panel panelStartTime2;
        private System.Windows.Forms.DateTimePicker EndTime1;
        private System.Windows.Forms.Panel panelEndHour;
        private System.Windows.Forms.Panel panelEndTime2;
        private System.Windows.Forms.DateTimePicker EndTime2;
        private System.Windows.Forms.Panel panelGeneral;
        private System.Windows.Forms.Panel panelGeneralHeader;
        private System.Windows.Forms.PictureBox pictureBoxGeneral;
        private System.Windows.Forms.Label labelGeneral;
        private System.Windows.Forms.Panel panel_LockTimes2;
        private System.Windows.Forms.PictureBox pictureBox_Clip2;
        private System.Windows.Forms.Panel panel_LockTimes1;
        private System.Windows.Forms.PictureBox pictureBox_Clip1;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanelSunpath;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanelSunpathLabels;
        private System.Windows.Forms.SplitContainer splitContainer2;
        private System.Windows.Forms.Panel panelSunpath;
        private System.Windows.Forms.Panel panelSunpathButtons;
        private System.Windows.Forms.Button buttonTest2;
        private System.Windows.Forms.Button buttonTest1;
        private System.Windows.Forms.Panel panelSunpathHeader;
        private System.Windows.Forms.PictureBox pictureBoxSunpath;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.ImageList imageList24x24;
        private System.Windows.Forms.Panel panelShadows;
        private System.Windows.Forms.Panel panelShadowsButtons;
        private System.Windows.Forms.Panel panelShadowsHeader;
        private System.Windows.Forms.PictureBox pictureBoxShadows;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.SplitContainer splitContainer3;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanelShadowsLabels;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanelShadows;   
        private System.Windows.Forms.Panel panel18;
        private System.Windows.Forms.Panel panel12;
        private System.Windows.Forms.CheckBox chkPlayground;
        private System.Windows.Forms.Panel panel13;
        private System.Windows.Forms.ComboBox cbHourRangeFrom;
        private System.Windows.Forms.Panel panel17;
        private System.Windows.Forms.ComboBox cbHourRangeTo;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.Panel panelShading;
        private System.Windows.Forms.Panel panelShadingHeader;
        private System.Windows.Forms.PictureBox pictureBoxShading;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.SplitContainer splitContainer4;

        private System.Windows.Forms.TableLayoutPanel tableLayoutPanelShadingLabels;

        private System.Windows.Forms.Panel panelShadingButtons;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.Label label13;
        private System.Windows.Forms.TrackBar trackBar1;
        private System.Windows.Forms.MaskedTextBox tbSkalaLinijki;
        private System.Windows.Forms.Button button1;
        private System.Windows.Forms.Panel panelR;
        private System.Windows.Forms.Panel panelDemo;
        private System.Windows.Forms.Label labelDemo;
        private PanelPlus panelPlus1;
    }
}
