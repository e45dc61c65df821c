namespace design
{
    partial class Form1
    {
        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.ribbonControl1 = new DevComponents.DotNetBar.RibbonControl();
            this.ribbonTabItem1 = new DevComponents.DotNetBar.RibbonTabItem();
            this.ribbonTabItem2 = new DevComponents.DotNetBar.RibbonTabItem();
            this.ribbonTabItem3 = new DevComponents.DotNetBar.RibbonTabItem();
            this.Help = new DevComponents.DotNetBar.RibbonTabItem();
            this.ribbonTabItem5 = new DevComponents.DotNetBar.RibbonTabItem();
            this.ribbonTabItem6 = new DevComponents.DotNetBar.RibbonTabItem();
            this.ribbonTabItem7 = new DevComponents.DotNetBar.RibbonTabItem();
            this.ribbonTabItem4 = new DevComponents.DotNetBar.RibbonTabItem();
            this.ribbonTabItem9 = new DevComponents.DotNetBar.RibbonTabItem();
            this.ribbonPanel1 = new DevComponents.DotNetBar.RibbonPanel();
            this.ribbonPanel2 = new DevComponents.DotNetBar.RibbonPanel();
            this.ribbonPanel3 = new DevComponents.DotNetBar.RibbonPanel();
            this.ribbonPanel4 = new DevComponents.DotNetBar.RibbonPanel();
            this.ribbonPanel5 = new DevComponents.DotNetBar.RibbonPanel();
            this.ribbonPanel6 = new DevComponents.DotNetBar.RibbonPanel();
            this.ribbonPanel7 = new DevComponents.DotNetBar.RibbonPanel();
            this.labelItem1 = new DevComponents.DotNetBar.LabelItem();
            this.buttonItem7 = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItem8 = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItem9 = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItem10 = new DevComponents.DotNetBar.ButtonItem();
            this.labelX2 = new DevComponents.DotNetBar.LabelX();
            this.textBoxX1 = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.buttonX53 = new DevComponents.DotNetBar.ButtonX();
            this.labelX3 = new DevComponents.DotNetBar.LabelX();
            this.comboBox1 = new System.Windows.Forms.ComboBox();
            this.checkBoxX1 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxX2 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.textBoxX2 = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.buttonX1 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX2 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX4 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX3 = new DevComponents.DotNetBar.ButtonX();
            this.labelX5 = new DevComponents.DotNetBar.LabelX();
            this.listBox4 = new System.Windows.Forms.ListBox();
            this.buttonX14 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX13 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX59 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX61 = new DevComponents.DotNetBar.ButtonX();
            this.labelX6 = new DevComponents.DotNetBar.LabelX();
            this.textBoxX3 = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.buttonX5 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX6 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX7 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX8 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX27 = new DevComponents.DotNetBar.ButtonX();
            this.labelX4 = new DevComponents.DotNetBar.LabelX();
            this.buttonX15 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX24 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX60 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX66 = new DevComponents.DotNetBar.ButtonX();
            this.labelX7 = new DevComponents.DotNetBar.LabelX();
            this.textBoxX4 = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.btnaddq = new DevComponents.DotNetBar.ButtonX();
            this.buttonX25 = new DevComponents.DotNetBar.ButtonX();
            this.checkBoxX8 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxX3 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.textBoxX5 = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.checkBoxX4 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.textBoxX6 = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.buttonX9 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX10 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX11 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX12 = new DevComponents.DotNetBar.ButtonX();
            this.labelX8 = new DevComponents.DotNetBar.LabelX();
            this.listBox1 = new System.Windows.Forms.ListBox();
            this.labelX9 = new DevComponents.DotNetBar.LabelX();
            this.listBox2 = new System.Windows.Forms.ListBox();
            this.labelX10 = new DevComponents.DotNetBar.LabelX();
            this.listBox3 = new System.Windows.Forms.ListBox();
            this.buttonX16 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX26 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX62 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX67 = new DevComponents.DotNetBar.ButtonX();
            this.tabControl2 = new System.Windows.Forms.TabControl();
            this.labelX1 = new DevComponents.DotNetBar.LabelX();
            this.progressBarX1 = new DevComponents.DotNetBar.Controls.ProgressBarX();
            this.labelX25 = new DevComponents.DotNetBar.LabelX();
            this.buttonX46 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX43 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX63 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX68 = new DevComponents.DotNetBar.ButtonX();
            this.labelX11 = new DevComponents.DotNetBar.LabelX();
            this.textBoxX7 = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.buttonX34 = new DevComponents.DotNetBar.ButtonX();
            this.checkBoxX5 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.checkBoxX6 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.buttonX35 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX38 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX36 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX56 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX37 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX54 = new DevComponents.DotNetBar.ButtonX();
            this.labelX28 = new DevComponents.DotNetBar.LabelX();
            this.buttonX47 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX44 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX64 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX69 = new DevComponents.DotNetBar.ButtonX();
            this.comboBox2 = new System.Windows.Forms.ComboBox();
            this.labelX12 = new DevComponents.DotNetBar.LabelX();
            this.textBoxX8 = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.labelX13 = new DevComponents.DotNetBar.LabelX();
            this.textBoxX9 = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.checkBoxX7 = new DevComponents.DotNetBar.Controls.CheckBoxX();
            this.labelX15 = new DevComponents.DotNetBar.LabelX();
            this.textBoxX10 = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.labelX18 = new DevComponents.DotNetBar.LabelX();
            this.textBoxX11 = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.labelX36 = new DevComponents.DotNetBar.LabelX();
            this.buttonX39 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX40 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX41 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX42 = new DevComponents.DotNetBar.ButtonX();
            this.labelX31 = new DevComponents.DotNetBar.LabelX();
            this.progressBar1 = new System.Windows.Forms.ProgressBar();
            this.buttonX48 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX45 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX65 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX71 = new DevComponents.DotNetBar.ButtonX();
            this.ribbonBar1 = new DevComponents.DotNetBar.RibbonBar();
            this.linkLabel1 = new System.Windows.Forms.LinkLabel();
            this.buttonX49 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX51 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX70 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX73 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX50 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX52 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX72 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX74 = new DevComponents.DotNetBar.ButtonX();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.labelX19 = new DevComponents.DotNetBar.LabelX();
            this.txtservername = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.labelX20 = new DevComponents.DotNetBar.LabelX();
            this.txtdatabase = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.cmbauthentication = new System.Windows.Forms.ComboBox();
            this.labelX16 = new DevComponents.DotNetBar.LabelX();
            this.txtuname = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.labelX17 = new DevComponents.DotNetBar.LabelX();
            this.txtpaswd = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.buttonX21 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX55 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX28 = new DevComponents.DotNetBar.ButtonX();
            this.btnconnect = new DevComponents.DotNetBar.ButtonX();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.labelX21 = new DevComponents.DotNetBar.LabelX();
            this.txtmyserver = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.labelX22 = new DevComponents.DotNetBar.LabelX();
            this.txtmydatabase = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.labelX23 = new DevComponents.DotNetBar.LabelX();
            this.txtmyuser = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.labelX24 = new DevComponents.DotNetBar.LabelX();
            this.txtmypas = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.buttonX30 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX57 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX29 = new DevComponents.DotNetBar.ButtonX();
            this.tabPage3 = new System.Windows.Forms.TabPage();
            this.labelX26 = new DevComponents.DotNetBar.LabelX();
            this.txtdatasource = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.buttonX33 = new DevComponents.DotNetBar.ButtonX();
            this.labelX27 = new DevComponents.DotNetBar.LabelX();
            this.txtmauser = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.labelX29 = new DevComponents.DotNetBar.LabelX();
            this.txtmapaswd = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.buttonX32 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX58 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX31 = new DevComponents.DotNetBar.ButtonX();
            this.buttonItem18 = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItem19 = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItem20 = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItem1 = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItem2 = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItem4 = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItem5 = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItem6 = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItem11 = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItem12 = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItem13 = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItem14 = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItem15 = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItem16 = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItem17 = new DevComponents.DotNetBar.ButtonItem();
            this.buttonItem3 = new DevComponents.DotNetBar.ButtonItem();
            this.panelEx1 = new DevComponents.DotNetBar.PanelEx();
            this.groupPanel1 = new DevComponents.DotNetBar.Controls.GroupPanel();
            this.labelX30 = new DevComponents.DotNetBar.LabelX();
            this.labelX14 = new DevComponents.DotNetBar.LabelX();
            this.labelX32 = new DevComponents.DotNetBar.LabelX();
            this.buttonX76 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX77 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX75 = new DevComponents.DotNetBar.ButtonX();
            this.buttonX23 = new DevComponents.DotNetBar.ButtonX();
            this.dataGridViewX1 = new DevComponents.DotNetBar.Controls.DataGridViewX();
            this.colX1No = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colX1URL = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colX1Email = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colX1Phone = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewX2 = new DevComponents.DotNetBar.Controls.DataGridViewX();
            this.colX2No = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colX2Email = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewX3 = new DevComponents.DotNetBar.Controls.DataGridViewX();
            this.colX3No = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colX3URL = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colX3Email = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colX3Phone = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colX3Keyword = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewX4 = new DevComponents.DotNetBar.Controls.DataGridViewX();
            this.colX4No = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colX4Email = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colX4Phone = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewX5 = new DevComponents.DotNetBar.Controls.DataGridViewX();
            this.colX5No = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colX5Email = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colX5MX = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colX5Status = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewX6 = new DevComponents.DotNetBar.Controls.DataGridViewX();
            this.colX6No = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colX6Email = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.statusStrip1 = new System.Windows.Forms.StatusStrip();
            this.toolStripProgressBar1 = new System.Windows.Forms.ToolStripProgressBar();
            this.toolStripStatusLabel1 = new System.Windows.Forms.ToolStripStatusLabel();
            this.timer1 = new System.Windows.Forms.Timer(this.components);
            this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.command1 = new DevComponents.DotNetBar.Command();
            this.backgroundWorker1 = new System.ComponentModel.BackgroundWorker();
            this.backgroundWorker2 = new System.ComponentModel.BackgroundWorker();
            this.backgroundWorker3 = new System.ComponentModel.BackgroundWorker();
            this.backgroundWorker4 = new System.ComponentModel.BackgroundWorker();
            this.backgroundWorker5 = new System.ComponentModel.BackgroundWorker();
            this.backgroundWorker6 = new System.ComponentModel.BackgroundWorker();
            this.backgroundWorker7 = new System.ComponentModel.BackgroundWorker();
            this.ribbonControl1.SuspendLayout();
            this.SuspendLayout();
            // 
            // ribbonControl1
            // 
            this.ribbonControl1.Dock = System.Windows.Forms.DockStyle.Top;
            this.ribbonControl1.Controls.Add(this.ribbonPanel1);
            this.ribbonControl1.Controls.Add(this.ribbonPanel2);
            this.ribbonControl1.Controls.Add(this.ribbonPanel3);
            this.ribbonControl1.Controls.Add(this.ribbonPanel4);
            this.ribbonControl1.Controls.Add(this.ribbonPanel5);
            this.ribbonControl1.Controls.Add(this.ribbonPanel6);
            this.ribbonControl1.Controls.Add(this.ribbonPanel7);
            this.ribbonControl1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.ribbonTabItem1,
            this.ribbonTabItem2,
            this.ribbonTabItem3,
            this.Help,
            this.ribbonTabItem5,
            this.ribbonTabItem6,
            this.ribbonTabItem7,
            this.ribbonTabItem4,
            this.ribbonTabItem9,
            this.labelItem1,
            this.buttonItem7,
            this.buttonItem8,
            this.buttonItem9,
            this.buttonItem10});
            this.ribbonControl1.Location = new System.Drawing.Point(0, 0);
            this.ribbonControl1.Name = "ribbonControl1";
            this.ribbonControl1.Size = new System.Drawing.Size(984, 180);
            // 
            // ribbonTabItem1
            // 
            this.ribbonTabItem1.Name = "ribbonTabItem1";
            this.ribbonTabItem1.Panel = this.ribbonPanel1;
            this.ribbonTabItem1.Text = "Website";
            // 
            // ribbonTabItem2
            // 
            this.ribbonTabItem2.Name = "ribbonTabItem2";
            this.ribbonTabItem2.Panel = this.ribbonPanel2;
            this.ribbonTabItem2.Text = "File";
            // 
            // ribbonTabItem3
            // 
            this.ribbonTabItem3.Name = "ribbonTabItem3";
            this.ribbonTabItem3.Panel = this.ribbonPanel3;
            this.ribbonTabItem3.Text = "Keyword";
            // 
            // Help
            // 
            this.Help.Name = "Help";
            this.Help.Panel = this.ribbonPanel4;
            this.Help.Text = "Database";
            // 
            // ribbonTabItem5
            // 
            this.ribbonTabItem5.Name = "ribbonTabItem5";
            this.ribbonTabItem5.Panel = this.ribbonPanel5;
            this.ribbonTabItem5.Text = "Verify";
            // 
            // ribbonTabItem6
            // 
            this.ribbonTabItem6.Name = "ribbonTabItem6";
            this.ribbonTabItem6.Panel = this.ribbonPanel6;
            this.ribbonTabItem6.Text = "POP3";
            // 
            // ribbonTabItem7
            // 
            this.ribbonTabItem7.Name = "ribbonTabItem7";
            this.ribbonTabItem7.Panel = this.ribbonPanel7;
            this.ribbonTabItem7.Text = "Help";
            // 
            // ribbonTabItem4
            // 
            this.ribbonTabItem4.Name = "ribbonTabItem4";
            this.ribbonTabItem4.Text = "ribbonTabItem4";
            // 
            // ribbonTabItem9
            // 
            this.ribbonTabItem9.Name = "ribbonTabItem9";
            this.ribbonTabItem9.Text = "ribbonTabItem9";
            // 
            // labelItem1
            // 
            this.labelItem1.Name = "labelItem1";
            this.labelItem1.Text = "Tools";
            // 
            // buttonItem7
            // 
            this.buttonItem7.Name = "buttonItem7";
            this.buttonItem7.Text = "Settings";
            // 
            // buttonItem8
            // 
            this.buttonItem8.Name = "buttonItem8";
            this.buttonItem8.Text = "Filters";
            // 
            // buttonItem9
            // 
            this.buttonItem9.Name = "buttonItem9";
            this.buttonItem9.Text = "Options";
            // 
            // buttonItem10
            // 
            this.buttonItem10.Name = "buttonItem10";
            this.buttonItem10.Text = "Exit";
            // 
            // labelX2
            // 
            this.labelX2.Location = new System.Drawing.Point(6, 6);
            this.labelX2.Name = "labelX2";
            this.labelX2.Size = new System.Drawing.Size(70, 23);
            this.labelX2.Text = "Website";
            // 
            // textBoxX1
            // 
            this.textBoxX1.Location = new System.Drawing.Point(82, 6);
            this.textBoxX1.Name = "textBoxX1";
            this.textBoxX1.Size = new System.Drawing.Size(260, 23);
            // 
            // buttonX53
            // 
            this.buttonX53.Location = new System.Drawing.Point(348, 6);
            this.buttonX53.Name = "buttonX53";
            this.buttonX53.Size = new System.Drawing.Size(90, 23);
            this.buttonX53.Text = "Import URLs";
            // 
            // labelX3
            // 
            this.labelX3.Location = new System.Drawing.Point(444, 6);
            this.labelX3.Name = "labelX3";
            this.labelX3.Size = new System.Drawing.Size(40, 23);
            this.labelX3.Text = "Depth";
            // 
            // comboBox1
            // 
            this.comboBox1.Location = new System.Drawing.Point(490, 6);
            this.comboBox1.Name = "comboBox1";
            this.comboBox1.Size = new System.Drawing.Size(60, 23);
            // 
            // checkBoxX1
            // 
            this.checkBoxX1.Location = new System.Drawing.Point(556, 6);
            this.checkBoxX1.Name = "checkBoxX1";
            this.checkBoxX1.Size = new System.Drawing.Size(130, 23);
            this.checkBoxX1.Text = "Follow other sites";
            // 
            // checkBoxX2
            // 
            this.checkBoxX2.Location = new System.Drawing.Point(6, 34);
            this.checkBoxX2.Name = "checkBoxX2";
            this.checkBoxX2.Size = new System.Drawing.Size(110, 23);
            this.checkBoxX2.Text = "Links per page";
            // 
            // textBoxX2
            // 
            this.textBoxX2.Location = new System.Drawing.Point(122, 34);
            this.textBoxX2.Name = "textBoxX2";
            this.textBoxX2.Size = new System.Drawing.Size(60, 23);
            // 
            // buttonX1
            // 
            this.buttonX1.Location = new System.Drawing.Point(188, 34);
            this.buttonX1.Name = "buttonX1";
            this.buttonX1.Size = new System.Drawing.Size(70, 23);
            this.buttonX1.Text = "Start";
            // 
            // buttonX2
            // 
            this.buttonX2.Location = new System.Drawing.Point(264, 34);
            this.buttonX2.Name = "buttonX2";
            this.buttonX2.Size = new System.Drawing.Size(70, 23);
            this.buttonX2.Text = "Pause";
            // 
            // buttonX4
            // 
            this.buttonX4.Location = new System.Drawing.Point(340, 34);
            this.buttonX4.Name = "buttonX4";
            this.buttonX4.Size = new System.Drawing.Size(70, 23);
            this.buttonX4.Text = "Stop";
            // 
            // buttonX3
            // 
            this.buttonX3.Location = new System.Drawing.Point(416, 34);
            this.buttonX3.Name = "buttonX3";
            this.buttonX3.Size = new System.Drawing.Size(70, 23);
            this.buttonX3.Text = "Export";
            // 
            // labelX5
            // 
            this.labelX5.Location = new System.Drawing.Point(6, 62);
            this.labelX5.Name = "labelX5";
            this.labelX5.Size = new System.Drawing.Size(70, 23);
            this.labelX5.Text = "URL list";
            // 
            // listBox4
            // 
            this.listBox4.Location = new System.Drawing.Point(82, 62);
            this.listBox4.Name = "listBox4";
            this.listBox4.Size = new System.Drawing.Size(400, 56);
            // 
            // buttonX14
            // 
            this.buttonX14.Location = new System.Drawing.Point(6, 123);
            this.buttonX14.Name = "buttonX14";
            this.buttonX14.Size = new System.Drawing.Size(80, 23);
            this.buttonX14.Text = "Register";
            // 
            // buttonX13
            // 
            this.buttonX13.Location = new System.Drawing.Point(92, 123);
            this.buttonX13.Name = "buttonX13";
            this.buttonX13.Size = new System.Drawing.Size(110, 23);
            this.buttonX13.Text = "Affiliate program";
            // 
            // buttonX59
            // 
            this.buttonX59.Location = new System.Drawing.Point(208, 123);
            this.buttonX59.Name = "buttonX59";
            this.buttonX59.Size = new System.Drawing.Size(100, 23);
            this.buttonX59.Text = "Email marketer";
            // 
            // buttonX61
            // 
            this.buttonX61.Location = new System.Drawing.Point(314, 123);
            this.buttonX61.Name = "buttonX61";
            this.buttonX61.Size = new System.Drawing.Size(100, 23);
            this.buttonX61.Text = "Buy e-mail lists";
            // 
            // ribbonPanel1
            // 
            this.ribbonPanel1.Controls.Add(this.labelX2);
            this.ribbonPanel1.Controls.Add(this.textBoxX1);
            this.ribbonPanel1.Controls.Add(this.buttonX53);
            this.ribbonPanel1.Controls.Add(this.labelX3);
            this.ribbonPanel1.Controls.Add(this.comboBox1);
            this.ribbonPanel1.Controls.Add(this.checkBoxX1);
            this.ribbonPanel1.Controls.Add(this.checkBoxX2);
            this.ribbonPanel1.Controls.Add(this.textBoxX2);
            this.ribbonPanel1.Controls.Add(this.buttonX1);
            this.ribbonPanel1.Controls.Add(this.buttonX2);
            this.ribbonPanel1.Controls.Add(this.buttonX4);
            this.ribbonPanel1.Controls.Add(this.buttonX3);
            this.ribbonPanel1.Controls.Add(this.labelX5);
            this.ribbonPanel1.Controls.Add(this.listBox4);
            this.ribbonPanel1.Controls.Add(this.buttonX14);
            this.ribbonPanel1.Controls.Add(this.buttonX13);
            this.ribbonPanel1.Controls.Add(this.buttonX59);
            this.ribbonPanel1.Controls.Add(this.buttonX61);
            // 
            // ribbonPanel1
            // 
            this.ribbonPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ribbonPanel1.Name = "ribbonPanel1";
            this.ribbonPanel1.Visible = false;
            // 
            // labelX6
            // 
            this.labelX6.Location = new System.Drawing.Point(6, 6);
            this.labelX6.Name = "labelX6";
            this.labelX6.Size = new System.Drawing.Size(70, 23);
            this.labelX6.Text = "File";
            // 
            // textBoxX3
            // 
            this.textBoxX3.Location = new System.Drawing.Point(82, 6);
            this.textBoxX3.Name = "textBoxX3";
            this.textBoxX3.Size = new System.Drawing.Size(300, 23);
            // 
            // buttonX5
            // 
            this.buttonX5.Location = new System.Drawing.Point(388, 6);
            this.buttonX5.Name = "buttonX5";
            this.buttonX5.Size = new System.Drawing.Size(70, 23);
            this.buttonX5.Text = "Browse";
            // 
            // buttonX6
            // 
            this.buttonX6.Location = new System.Drawing.Point(6, 34);
            this.buttonX6.Name = "buttonX6";
            this.buttonX6.Size = new System.Drawing.Size(70, 23);
            this.buttonX6.Text = "Start";
            // 
            // buttonX7
            // 
            this.buttonX7.Location = new System.Drawing.Point(82, 34);
            this.buttonX7.Name = "buttonX7";
            this.buttonX7.Size = new System.Drawing.Size(70, 23);
            this.buttonX7.Text = "Stop";
            // 
            // buttonX8
            // 
            this.buttonX8.Location = new System.Drawing.Point(158, 34);
            this.buttonX8.Name = "buttonX8";
            this.buttonX8.Size = new System.Drawing.Size(70, 23);
            this.buttonX8.Text = "Export";
            // 
            // buttonX27
            // 
            this.buttonX27.Location = new System.Drawing.Point(234, 34);
            this.buttonX27.Name = "buttonX27";
            this.buttonX27.Size = new System.Drawing.Size(110, 23);
            this.buttonX27.Text = "Loading file...";
            // 
            // labelX4
            // 
            this.labelX4.Location = new System.Drawing.Point(350, 34);
            this.labelX4.Name = "labelX4";
            this.labelX4.Size = new System.Drawing.Size(160, 23);
            this.labelX4.Text = "Extracting e-mail ids...";
            // 
            // buttonX15
            // 
            this.buttonX15.Location = new System.Drawing.Point(6, 62);
            this.buttonX15.Name = "buttonX15";
            this.buttonX15.Size = new System.Drawing.Size(80, 23);
            this.buttonX15.Text = "Register";
            // 
            // buttonX24
            // 
            this.buttonX24.Location = new System.Drawing.Point(92, 62);
            this.buttonX24.Name = "buttonX24";
            this.buttonX24.Size = new System.Drawing.Size(110, 23);
            this.buttonX24.Text = "Affiliate program";
            // 
            // buttonX60
            // 
            this.buttonX60.Location = new System.Drawing.Point(208, 62);
            this.buttonX60.Name = "buttonX60";
            this.buttonX60.Size = new System.Drawing.Size(100, 23);
            this.buttonX60.Text = "Email marketer";
            // 
            // buttonX66
            // 
            this.buttonX66.Location = new System.Drawing.Point(314, 62);
            this.buttonX66.Name = "buttonX66";
            this.buttonX66.Size = new System.Drawing.Size(100, 23);
            this.buttonX66.Text = "Buy e-mail lists";
            // 
            // ribbonPanel2
            // 
            this.ribbonPanel2.Controls.Add(this.labelX6);
            this.ribbonPanel2.Controls.Add(this.textBoxX3);
            this.ribbonPanel2.Controls.Add(this.buttonX5);
            this.ribbonPanel2.Controls.Add(this.buttonX6);
            this.ribbonPanel2.Controls.Add(this.buttonX7);
            this.ribbonPanel2.Controls.Add(this.buttonX8);
            this.ribbonPanel2.Controls.Add(this.buttonX27);
            this.ribbonPanel2.Controls.Add(this.labelX4);
            this.ribbonPanel2.Controls.Add(this.buttonX15);
            this.ribbonPanel2.Controls.Add(this.buttonX24);
            this.ribbonPanel2.Controls.Add(this.buttonX60);
            this.ribbonPanel2.Controls.Add(this.buttonX66);
            // 
            // ribbonPanel2
            // 
            this.ribbonPanel2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ribbonPanel2.Name = "ribbonPanel2";
            this.ribbonPanel2.Visible = false;
            // 
            // labelX7
            // 
            this.labelX7.Location = new System.Drawing.Point(6, 6);
            this.labelX7.Name = "labelX7";
            this.labelX7.Size = new System.Drawing.Size(70, 23);
            this.labelX7.Text = "Keywords";
            // 
            // textBoxX4
            // 
            this.textBoxX4.Location = new System.Drawing.Point(82, 6);
            this.textBoxX4.Name = "textBoxX4";
            this.textBoxX4.Size = new System.Drawing.Size(260, 23);
            // 
            // btnaddq
            // 
            this.btnaddq.Location = new System.Drawing.Point(348, 6);
            this.btnaddq.Name = "btnaddq";
            this.btnaddq.Size = new System.Drawing.Size(100, 23);
            this.btnaddq.Text = "Add keywords";
            // 
            // buttonX25
            // 
            this.buttonX25.Location = new System.Drawing.Point(454, 6);
            this.buttonX25.Name = "buttonX25";
            this.buttonX25.Size = new System.Drawing.Size(70, 23);
            this.buttonX25.Text = "Remove";
            // 
            // checkBoxX8
            // 
            this.checkBoxX8.Location = new System.Drawing.Point(530, 6);
            this.checkBoxX8.Name = "checkBoxX8";
            this.checkBoxX8.Size = new System.Drawing.Size(160, 23);
            this.checkBoxX8.Text = "Extract phone numbers";
            // 
            // checkBoxX3
            // 
            this.checkBoxX3.Location = new System.Drawing.Point(6, 34);
            this.checkBoxX3.Name = "checkBoxX3";
            this.checkBoxX3.Size = new System.Drawing.Size(110, 23);
            this.checkBoxX3.Text = "Links per page";
            // 
            // textBoxX5
            // 
            this.textBoxX5.Location = new System.Drawing.Point(122, 34);
            this.textBoxX5.Name = "textBoxX5";
            this.textBoxX5.Size = new System.Drawing.Size(60, 23);
            // 
            // checkBoxX4
            // 
            this.checkBoxX4.Location = new System.Drawing.Point(188, 34);
            this.checkBoxX4.Name = "checkBoxX4";
            this.checkBoxX4.Size = new System.Drawing.Size(130, 23);
            this.checkBoxX4.Text = "Stop after e-mails";
            // 
            // textBoxX6
            // 
            this.textBoxX6.Location = new System.Drawing.Point(324, 34);
            this.textBoxX6.Name = "textBoxX6";
            this.textBoxX6.Size = new System.Drawing.Size(60, 23);
            // 
            // buttonX9
            // 
            this.buttonX9.Location = new System.Drawing.Point(390, 34);
            this.buttonX9.Name = "buttonX9";
            this.buttonX9.Size = new System.Drawing.Size(70, 23);
            this.buttonX9.Text = "Start";
            // 
            // buttonX10
            // 
            this.buttonX10.Location = new System.Drawing.Point(466, 34);
            this.buttonX10.Name = "buttonX10";
            this.buttonX10.Size = new System.Drawing.Size(70, 23);
            this.buttonX10.Text = "Pause";
            // 
            // buttonX11
            // 
            this.buttonX11.Location = new System.Drawing.Point(542, 34);
            this.buttonX11.Name = "buttonX11";
            this.buttonX11.Size = new System.Drawing.Size(70, 23);
            this.buttonX11.Text = "Stop";
            // 
            // buttonX12
            // 
            this.buttonX12.Location = new System.Drawing.Point(618, 34);
            this.buttonX12.Name = "buttonX12";
            this.buttonX12.Size = new System.Drawing.Size(70, 23);
            this.buttonX12.Text = "Export";
            // 
            // labelX8
            // 
            this.labelX8.Location = new System.Drawing.Point(6, 62);
            this.labelX8.Name = "labelX8";
            this.labelX8.Size = new System.Drawing.Size(70, 23);
            this.labelX8.Text = "Keyword list";
            // 
            // listBox1
            // 
            this.listBox1.Location = new System.Drawing.Point(82, 62);
            this.listBox1.Name = "listBox1";
            this.listBox1.Size = new System.Drawing.Size(200, 56);
            // 
            // labelX9
            // 
            this.labelX9.Location = new System.Drawing.Point(288, 62);
            this.labelX9.Name = "labelX9";
            this.labelX9.Size = new System.Drawing.Size(70, 23);
            this.labelX9.Text = "Waiting";
            // 
            // listBox2
            // 
            this.listBox2.Location = new System.Drawing.Point(364, 62);
            this.listBox2.Name = "listBox2";
            this.listBox2.Size = new System.Drawing.Size(200, 56);
            // 
            // labelX10
            // 
            this.labelX10.Location = new System.Drawing.Point(570, 62);
            this.labelX10.Name = "labelX10";
            this.labelX10.Size = new System.Drawing.Size(70, 23);
            this.labelX10.Text = "Searched";
            // 
            // listBox3
            // 
            this.listBox3.Location = new System.Drawing.Point(646, 62);
            this.listBox3.Name = "listBox3";
            this.listBox3.Size = new System.Drawing.Size(200, 56);
            // 
            // buttonX16
            // 
            this.buttonX16.Location = new System.Drawing.Point(6, 123);
            this.buttonX16.Name = "buttonX16";
            this.buttonX16.Size = new System.Drawing.Size(80, 23);
            this.buttonX16.Text = "Register";
            // 
            // buttonX26
            // 
            this.buttonX26.Location = new System.Drawing.Point(92, 123);
            this.buttonX26.Name = "buttonX26";
            this.buttonX26.Size = new System.Drawing.Size(110, 23);
            this.buttonX26.Text = "Affiliate program";
            // 
            // buttonX62
            // 
            this.buttonX62.Location = new System.Drawing.Point(208, 123);
            this.buttonX62.Name = "buttonX62";
            this.buttonX62.Size = new System.Drawing.Size(100, 23);
            this.buttonX62.Text = "Email marketer";
            // 
            // buttonX67
            // 
            this.buttonX67.Location = new System.Drawing.Point(314, 123);
            this.buttonX67.Name = "buttonX67";
            this.buttonX67.Size = new System.Drawing.Size(100, 23);
            this.buttonX67.Text = "Buy e-mail lists";
            // 
            // ribbonPanel3
            // 
            this.ribbonPanel3.Controls.Add(this.labelX7);
            this.ribbonPanel3.Controls.Add(this.textBoxX4);
            this.ribbonPanel3.Controls.Add(this.btnaddq);
            this.ribbonPanel3.Controls.Add(this.buttonX25);
            this.ribbonPanel3.Controls.Add(this.checkBoxX8);
            this.ribbonPanel3.Controls.Add(this.checkBoxX3);
            this.ribbonPanel3.Controls.Add(this.textBoxX5);
            this.ribbonPanel3.Controls.Add(this.checkBoxX4);
            this.ribbonPanel3.Controls.Add(this.textBoxX6);
            this.ribbonPanel3.Controls.Add(this.buttonX9);
            this.ribbonPanel3.Controls.Add(this.buttonX10);
            this.ribbonPanel3.Controls.Add(this.buttonX11);
            this.ribbonPanel3.Controls.Add(this.buttonX12);
            this.ribbonPanel3.Controls.Add(this.labelX8);
            this.ribbonPanel3.Controls.Add(this.listBox1);
            this.ribbonPanel3.Controls.Add(this.labelX9);
            this.ribbonPanel3.Controls.Add(this.listBox2);
            this.ribbonPanel3.Controls.Add(this.labelX10);
            this.ribbonPanel3.Controls.Add(this.listBox3);
            this.ribbonPanel3.Controls.Add(this.buttonX16);
            this.ribbonPanel3.Controls.Add(this.buttonX26);
            this.ribbonPanel3.Controls.Add(this.buttonX62);
            this.ribbonPanel3.Controls.Add(this.buttonX67);
            // 
            // ribbonPanel3
            // 
            this.ribbonPanel3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ribbonPanel3.Name = "ribbonPanel3";
            // 
            // tabControl2
            // 
            this.tabControl2.Location = new System.Drawing.Point(6, 6);
            this.tabControl2.Name = "tabControl2";
            this.tabControl2.Size = new System.Drawing.Size(560, 110);
            // 
            // labelX1
            // 
            this.labelX1.Location = new System.Drawing.Point(572, 6);
            this.labelX1.Name = "labelX1";
            this.labelX1.Size = new System.Drawing.Size(100, 23);
            this.labelX1.Text = "Connecting...";
            // 
            // progressBarX1
            // 
            this.progressBarX1.Location = new System.Drawing.Point(678, 6);
            this.progressBarX1.Name = "progressBarX1";
            this.progressBarX1.Size = new System.Drawing.Size(100, 23);
            // 
            // labelX25
            // 
            this.labelX25.Location = new System.Drawing.Point(784, 6);
            this.labelX25.Name = "labelX25";
            this.labelX25.Size = new System.Drawing.Size(120, 23);
            this.labelX25.Text = "Database results";
            // 
            // buttonX46
            // 
            this.buttonX46.Location = new System.Drawing.Point(6, 121);
            this.buttonX46.Name = "buttonX46";
            this.buttonX46.Size = new System.Drawing.Size(80, 23);
            this.buttonX46.Text = "Register";
            // 
            // buttonX43
            // 
            this.buttonX43.Location = new System.Drawing.Point(92, 121);
            this.buttonX43.Name = "buttonX43";
            this.buttonX43.Size = new System.Drawing.Size(110, 23);
            this.buttonX43.Text = "Affiliate program";
            // 
            // buttonX63
            // 
            this.buttonX63.Location = new System.Drawing.Point(208, 121);
            this.buttonX63.Name = "buttonX63";
            this.buttonX63.Size = new System.Drawing.Size(100, 23);
            this.buttonX63.Text = "Email marketer";
            // 
            // buttonX68
            // 
            this.buttonX68.Location = new System.Drawing.Point(314, 121);
            this.buttonX68.Name = "buttonX68";
            this.buttonX68.Size = new System.Drawing.Size(100, 23);
            this.buttonX68.Text = "Buy e-mail lists";
            // 
            // ribbonPanel4
            // 
            this.ribbonPanel4.Controls.Add(this.tabControl2);
            this.ribbonPanel4.Controls.Add(this.labelX1);
            this.ribbonPanel4.Controls.Add(this.progressBarX1);
            this.ribbonPanel4.Controls.Add(this.labelX25);
            this.ribbonPanel4.Controls.Add(this.buttonX46);
            this.ribbonPanel4.Controls.Add(this.buttonX43);
            this.ribbonPanel4.Controls.Add(this.buttonX63);
            this.ribbonPanel4.Controls.Add(this.buttonX68);
            // 
            // ribbonPanel4
            // 
            this.ribbonPanel4.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ribbonPanel4.Name = "ribbonPanel4";
            this.ribbonPanel4.Visible = false;
            // 
            // labelX11
            // 
            this.labelX11.Location = new System.Drawing.Point(6, 6);
            this.labelX11.Name = "labelX11";
            this.labelX11.Size = new System.Drawing.Size(70, 23);
            this.labelX11.Text = "File";
            // 
            // textBoxX7
            // 
            this.textBoxX7.Location = new System.Drawing.Point(82, 6);
            this.textBoxX7.Name = "textBoxX7";
            this.textBoxX7.Size = new System.Drawing.Size(300, 23);
            // 
            // buttonX34
            // 
            this.buttonX34.Location = new System.Drawing.Point(388, 6);
            this.buttonX34.Name = "buttonX34";
            this.buttonX34.Size = new System.Drawing.Size(70, 23);
            this.buttonX34.Text = "Browse";
            // 
            // checkBoxX5
            // 
            this.checkBoxX5.Location = new System.Drawing.Point(464, 6);
            this.checkBoxX5.Name = "checkBoxX5";
            this.checkBoxX5.Size = new System.Drawing.Size(100, 23);
            this.checkBoxX5.Text = "Save valid";
            // 
            // checkBoxX6
            // 
            this.checkBoxX6.Location = new System.Drawing.Point(570, 6);
            this.checkBoxX6.Name = "checkBoxX6";
            this.checkBoxX6.Size = new System.Drawing.Size(160, 23);
            this.checkBoxX6.Text = "Save valid and invalid";
            // 
            // buttonX35
            // 
            this.buttonX35.Location = new System.Drawing.Point(6, 34);
            this.buttonX35.Name = "buttonX35";
            this.buttonX35.Size = new System.Drawing.Size(70, 23);
            this.buttonX35.Text = "Verify";
            // 
            // buttonX38
            // 
            this.buttonX38.Location = new System.Drawing.Point(82, 34);
            this.buttonX38.Name = "buttonX38";
            this.buttonX38.Size = new System.Drawing.Size(70, 23);
            this.buttonX38.Text = "Pause";
            // 
            // buttonX36
            // 
            this.buttonX36.Location = new System.Drawing.Point(158, 34);
            this.buttonX36.Name = "buttonX36";
            this.buttonX36.Size = new System.Drawing.Size(70, 23);
            this.buttonX36.Text = "Stop";
            // 
            // buttonX56
            // 
            this.buttonX56.Location = new System.Drawing.Point(234, 34);
            this.buttonX56.Name = "buttonX56";
            this.buttonX56.Size = new System.Drawing.Size(70, 23);
            this.buttonX56.Text = "Clear";
            // 
            // buttonX37
            // 
            this.buttonX37.Location = new System.Drawing.Point(310, 34);
            this.buttonX37.Name = "buttonX37";
            this.buttonX37.Size = new System.Drawing.Size(70, 23);
            this.buttonX37.Text = "Export";
            // 
            // buttonX54
            // 
            this.buttonX54.Location = new System.Drawing.Point(386, 34);
            this.buttonX54.Name = "buttonX54";
            this.buttonX54.Size = new System.Drawing.Size(90, 23);
            this.buttonX54.Text = "Stopping...";
            // 
            // labelX28
            // 
            this.labelX28.Location = new System.Drawing.Point(482, 34);
            this.labelX28.Name = "labelX28";
            this.labelX28.Size = new System.Drawing.Size(150, 23);
            this.labelX28.Text = "Loading e-mail ids...";
            // 
            // buttonX47
            // 
            this.buttonX47.Location = new System.Drawing.Point(6, 62);
            this.buttonX47.Name = "buttonX47";
            this.buttonX47.Size = new System.Drawing.Size(80, 23);
            this.buttonX47.Text = "Register";
            // 
            // buttonX44
            // 
            this.buttonX44.Location = new System.Drawing.Point(92, 62);
            this.buttonX44.Name = "buttonX44";
            this.buttonX44.Size = new System.Drawing.Size(110, 23);
            this.buttonX44.Text = "Affiliate program";
            // 
            // buttonX64
            // 
            this.buttonX64.Location = new System.Drawing.Point(208, 62);
            this.buttonX64.Name = "buttonX64";
            this.buttonX64.Size = new System.Drawing.Size(100, 23);
            this.buttonX64.Text = "Email marketer";
            // 
            // buttonX69
            // 
            this.buttonX69.Location = new System.Drawing.Point(314, 62);
            this.buttonX69.Name = "buttonX69";
            this.buttonX69.Size = new System.Drawing.Size(100, 23);
            this.buttonX69.Text = "Buy e-mail lists";
            // 
            // ribbonPanel5
            // 
            this.ribbonPanel5.Controls.Add(this.labelX11);
            this.ribbonPanel5.Controls.Add(this.textBoxX7);
            this.ribbonPanel5.Controls.Add(this.buttonX34);
            this.ribbonPanel5.Controls.Add(this.checkBoxX5);
            this.ribbonPanel5.Controls.Add(this.checkBoxX6);
            this.ribbonPanel5.Controls.Add(this.buttonX35);
            this.ribbonPanel5.Controls.Add(this.buttonX38);
            this.ribbonPanel5.Controls.Add(this.buttonX36);
            this.ribbonPanel5.Controls.Add(this.buttonX56);
            this.ribbonPanel5.Controls.Add(this.buttonX37);
            this.ribbonPanel5.Controls.Add(this.buttonX54);
            this.ribbonPanel5.Controls.Add(this.labelX28);
            this.ribbonPanel5.Controls.Add(this.buttonX47);
            this.ribbonPanel5.Controls.Add(this.buttonX44);
            this.ribbonPanel5.Controls.Add(this.buttonX64);
            this.ribbonPanel5.Controls.Add(this.buttonX69);
            // 
            // ribbonPanel5
            // 
            this.ribbonPanel5.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ribbonPanel5.Name = "ribbonPanel5";
            this.ribbonPanel5.Visible = false;
            // 
            // comboBox2
            // 
            this.comboBox2.Location = new System.Drawing.Point(6, 6);
            this.comboBox2.Name = "comboBox2";
            this.comboBox2.Size = new System.Drawing.Size(180, 23);
            // 
            // labelX12
            // 
            this.labelX12.Location = new System.Drawing.Point(192, 6);
            this.labelX12.Name = "labelX12";
            this.labelX12.Size = new System.Drawing.Size(50, 23);
            this.labelX12.Text = "Server";
            // 
            // textBoxX8
            // 
            this.textBoxX8.Location = new System.Drawing.Point(248, 6);
            this.textBoxX8.Name = "textBoxX8";
            this.textBoxX8.Size = new System.Drawing.Size(160, 23);
            // 
            // labelX13
            // 
            this.labelX13.Location = new System.Drawing.Point(414, 6);
            this.labelX13.Name = "labelX13";
            this.labelX13.Size = new System.Drawing.Size(40, 23);
            this.labelX13.Text = "Port";
            // 
            // textBoxX9
            // 
            this.textBoxX9.Location = new System.Drawing.Point(460, 6);
            this.textBoxX9.Name = "textBoxX9";
            this.textBoxX9.Size = new System.Drawing.Size(50, 23);
            // 
            // checkBoxX7
            // 
            this.checkBoxX7.Location = new System.Drawing.Point(516, 6);
            this.checkBoxX7.Name = "checkBoxX7";
            this.checkBoxX7.Size = new System.Drawing.Size(60, 23);
            this.checkBoxX7.Text = "SSL";
            // 
            // labelX15
            // 
            this.labelX15.Location = new System.Drawing.Point(6, 34);
            this.labelX15.Name = "labelX15";
            this.labelX15.Size = new System.Drawing.Size(50, 23);
            this.labelX15.Text = "User";
            // 
            // textBoxX10
            // 
            this.textBoxX10.Location = new System.Drawing.Point(62, 34);
            this.textBoxX10.Name = "textBoxX10";
            this.textBoxX10.Size = new System.Drawing.Size(160, 23);
            // 
            // labelX18
            // 
            this.labelX18.Location = new System.Drawing.Point(228, 34);
            this.labelX18.Name = "labelX18";
            this.labelX18.Size = new System.Drawing.Size(60, 23);
            this.labelX18.Text = "Password";
            // 
            // textBoxX11
            // 
            this.textBoxX11.Location = new System.Drawing.Point(294, 34);
            this.textBoxX11.Name = "textBoxX11";
            this.textBoxX11.Size = new System.Drawing.Size(120, 23);
            // 
            // labelX36
            // 
            this.labelX36.Location = new System.Drawing.Point(420, 34);
            this.labelX36.Name = "labelX36";
            this.labelX36.Size = new System.Drawing.Size(200, 23);
            this.labelX36.Text = "";
            // 
            // buttonX39
            // 
            this.buttonX39.Location = new System.Drawing.Point(6, 62);
            this.buttonX39.Name = "buttonX39";
            this.buttonX39.Size = new System.Drawing.Size(70, 23);
            this.buttonX39.Text = "Start";
            // 
            // buttonX40
            // 
            this.buttonX40.Location = new System.Drawing.Point(82, 62);
            this.buttonX40.Name = "buttonX40";
            this.buttonX40.Size = new System.Drawing.Size(70, 23);
            this.buttonX40.Text = "Stop";
            // 
            // buttonX41
            // 
            this.buttonX41.Location = new System.Drawing.Point(158, 62);
            this.buttonX41.Name = "buttonX41";
            this.buttonX41.Size = new System.Drawing.Size(70, 23);
            this.buttonX41.Text = "Reset";
            // 
            // buttonX42
            // 
            this.buttonX42.Location = new System.Drawing.Point(234, 62);
            this.buttonX42.Name = "buttonX42";
            this.buttonX42.Size = new System.Drawing.Size(70, 23);
            this.buttonX42.Text = "Export";
            // 
            // labelX31
            // 
            this.labelX31.Location = new System.Drawing.Point(310, 62);
            this.labelX31.Name = "labelX31";
            this.labelX31.Size = new System.Drawing.Size(60, 23);
            this.labelX31.Text = "";
            // 
            // progressBar1
            // 
            this.progressBar1.Location = new System.Drawing.Point(376, 62);
            this.progressBar1.Name = "progressBar1";
            this.progressBar1.Size = new System.Drawing.Size(60, 23);
            // 
            // buttonX48
            // 
            this.buttonX48.Location = new System.Drawing.Point(6, 90);
            this.buttonX48.Name = "buttonX48";
            this.buttonX48.Size = new System.Drawing.Size(80, 23);
            this.buttonX48.Text = "Register";
            // 
            // buttonX45
            // 
            this.buttonX45.Location = new System.Drawing.Point(92, 90);
            this.buttonX45.Name = "buttonX45";
            this.buttonX45.Size = new System.Drawing.Size(110, 23);
            this.buttonX45.Text = "Affiliate program";
            // 
            // buttonX65
            // 
            this.buttonX65.Location = new System.Drawing.Point(208, 90);
            this.buttonX65.Name = "buttonX65";
            this.buttonX65.Size = new System.Drawing.Size(100, 23);
            this.buttonX65.Text = "Email marketer";
            // 
            // buttonX71
            // 
            this.buttonX71.Location = new System.Drawing.Point(314, 90);
            this.buttonX71.Name = "buttonX71";
            this.buttonX71.Size = new System.Drawing.Size(100, 23);
            this.buttonX71.Text = "Buy e-mail lists";
            // 
            // ribbonPanel6
            // 
            this.ribbonPanel6.Controls.Add(this.comboBox2);
            this.ribbonPanel6.Controls.Add(this.labelX12);
            this.ribbonPanel6.Controls.Add(this.textBoxX8);
            this.ribbonPanel6.Controls.Add(this.labelX13);
            this.ribbonPanel6.Controls.Add(this.textBoxX9);
            this.ribbonPanel6.Controls.Add(this.checkBoxX7);
            this.ribbonPanel6.Controls.Add(this.labelX15);
            this.ribbonPanel6.Controls.Add(this.textBoxX10);
            this.ribbonPanel6.Controls.Add(this.labelX18);
            this.ribbonPanel6.Controls.Add(this.textBoxX11);
            this.ribbonPanel6.Controls.Add(this.labelX36);
            this.ribbonPanel6.Controls.Add(this.buttonX39);
            this.ribbonPanel6.Controls.Add(this.buttonX40);
            this.ribbonPanel6.Controls.Add(this.buttonX41);
            this.ribbonPanel6.Controls.Add(this.buttonX42);
            this.ribbonPanel6.Controls.Add(this.labelX31);
            this.ribbonPanel6.Controls.Add(this.progressBar1);
            this.ribbonPanel6.Controls.Add(this.buttonX48);
            this.ribbonPanel6.Controls.Add(this.buttonX45);
            this.ribbonPanel6.Controls.Add(this.buttonX65);
            this.ribbonPanel6.Controls.Add(this.buttonX71);
            // 
            // ribbonPanel6
            // 
            this.ribbonPanel6.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ribbonPanel6.Name = "ribbonPanel6";
            this.ribbonPanel6.Visible = false;
            // 
            // ribbonBar1
            // 
            this.ribbonBar1.Location = new System.Drawing.Point(6, 6);
            this.ribbonBar1.Name = "ribbonBar1";
            this.ribbonBar1.Size = new System.Drawing.Size(400, 25);
            // 
            // linkLabel1
            // 
            this.linkLabel1.Location = new System.Drawing.Point(412, 6);
            this.linkLabel1.Name = "linkLabel1";
            this.linkLabel1.Size = new System.Drawing.Size(60, 23);
            this.linkLabel1.Text = "";
            // 
            // buttonX49
            // 
            this.buttonX49.Location = new System.Drawing.Point(6, 36);
            this.buttonX49.Name = "buttonX49";
            this.buttonX49.Size = new System.Drawing.Size(80, 23);
            this.buttonX49.Text = "Register";
            // 
            // buttonX51
            // 
            this.buttonX51.Location = new System.Drawing.Point(92, 36);
            this.buttonX51.Name = "buttonX51";
            this.buttonX51.Size = new System.Drawing.Size(110, 23);
            this.buttonX51.Text = "Affiliate program";
            // 
            // buttonX70
            // 
            this.buttonX70.Location = new System.Drawing.Point(208, 36);
            this.buttonX70.Name = "buttonX70";
            this.buttonX70.Size = new System.Drawing.Size(100, 23);
            this.buttonX70.Text = "Email marketer";
            // 
            // buttonX73
            // 
            this.buttonX73.Location = new System.Drawing.Point(314, 36);
            this.buttonX73.Name = "buttonX73";
            this.buttonX73.Size = new System.Drawing.Size(100, 23);
            this.buttonX73.Text = "Buy e-mail lists";
            // 
            // buttonX50
            // 
            this.buttonX50.Location = new System.Drawing.Point(6, 64);
            this.buttonX50.Name = "buttonX50";
            this.buttonX50.Size = new System.Drawing.Size(80, 23);
            this.buttonX50.Text = "Register";
            // 
            // buttonX52
            // 
            this.buttonX52.Location = new System.Drawing.Point(92, 64);
            this.buttonX52.Name = "buttonX52";
            this.buttonX52.Size = new System.Drawing.Size(110, 23);
            this.buttonX52.Text = "Affiliate program";
            // 
            // buttonX72
            // 
            this.buttonX72.Location = new System.Drawing.Point(208, 64);
            this.buttonX72.Name = "buttonX72";
            this.buttonX72.Size = new System.Drawing.Size(100, 23);
            this.buttonX72.Text = "Email marketer";
            // 
            // buttonX74
            // 
            this.buttonX74.Location = new System.Drawing.Point(314, 64);
            this.buttonX74.Name = "buttonX74";
            this.buttonX74.Size = new System.Drawing.Size(100, 23);
            this.buttonX74.Text = "Buy e-mail lists";
            // 
            // ribbonPanel7
            // 
            this.ribbonPanel7.Controls.Add(this.ribbonBar1);
            this.ribbonPanel7.Controls.Add(this.linkLabel1);
            this.ribbonPanel7.Controls.Add(this.buttonX49);
            this.ribbonPanel7.Controls.Add(this.buttonX51);
            this.ribbonPanel7.Controls.Add(this.buttonX70);
            this.ribbonPanel7.Controls.Add(this.buttonX73);
            this.ribbonPanel7.Controls.Add(this.buttonX50);
            this.ribbonPanel7.Controls.Add(this.buttonX52);
            this.ribbonPanel7.Controls.Add(this.buttonX72);
            this.ribbonPanel7.Controls.Add(this.buttonX74);
            // 
            // ribbonPanel7
            // 
            this.ribbonPanel7.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ribbonPanel7.Name = "ribbonPanel7";
            this.ribbonPanel7.Visible = false;
            // 
            // labelX19
            // 
            this.labelX19.Location = new System.Drawing.Point(6, 6);
            this.labelX19.Name = "labelX19";
            this.labelX19.Size = new System.Drawing.Size(70, 23);
            this.labelX19.Text = "Server";
            // 
            // txtservername
            // 
            this.txtservername.Location = new System.Drawing.Point(82, 6);
            this.txtservername.Name = "txtservername";
            this.txtservername.Size = new System.Drawing.Size(120, 23);
            // 
            // labelX20
            // 
            this.labelX20.Location = new System.Drawing.Point(208, 6);
            this.labelX20.Name = "labelX20";
            this.labelX20.Size = new System.Drawing.Size(70, 23);
            this.labelX20.Text = "Database";
            // 
            // txtdatabase
            // 
            this.txtdatabase.Location = new System.Drawing.Point(284, 6);
            this.txtdatabase.Name = "txtdatabase";
            this.txtdatabase.Size = new System.Drawing.Size(120, 23);
            // 
            // cmbauthentication
            // 
            this.cmbauthentication.Location = new System.Drawing.Point(410, 6);
            this.cmbauthentication.Name = "cmbauthentication";
            this.cmbauthentication.Size = new System.Drawing.Size(170, 23);
            // 
            // labelX16
            // 
            this.labelX16.Location = new System.Drawing.Point(6, 34);
            this.labelX16.Name = "labelX16";
            this.labelX16.Size = new System.Drawing.Size(70, 23);
            this.labelX16.Text = "User";
            // 
            // txtuname
            // 
            this.txtuname.Location = new System.Drawing.Point(82, 34);
            this.txtuname.Name = "txtuname";
            this.txtuname.Size = new System.Drawing.Size(120, 23);
            // 
            // labelX17
            // 
            this.labelX17.Location = new System.Drawing.Point(208, 34);
            this.labelX17.Name = "labelX17";
            this.labelX17.Size = new System.Drawing.Size(70, 23);
            this.labelX17.Text = "Password";
            // 
            // txtpaswd
            // 
            this.txtpaswd.Location = new System.Drawing.Point(284, 34);
            this.txtpaswd.Name = "txtpaswd";
            this.txtpaswd.Size = new System.Drawing.Size(120, 23);
            // 
            // buttonX21
            // 
            this.buttonX21.Location = new System.Drawing.Point(410, 34);
            this.buttonX21.Name = "buttonX21";
            this.buttonX21.Size = new System.Drawing.Size(70, 23);
            this.buttonX21.Text = "Connect";
            // 
            // buttonX55
            // 
            this.buttonX55.Location = new System.Drawing.Point(6, 62);
            this.buttonX55.Name = "buttonX55";
            this.buttonX55.Size = new System.Drawing.Size(70, 23);
            this.buttonX55.Text = "Clear";
            // 
            // buttonX28
            // 
            this.buttonX28.Location = new System.Drawing.Point(82, 62);
            this.buttonX28.Name = "buttonX28";
            this.buttonX28.Size = new System.Drawing.Size(70, 23);
            this.buttonX28.Text = "Export";
            // 
            // btnconnect
            // 
            this.btnconnect.Location = new System.Drawing.Point(158, 62);
            this.btnconnect.Name = "btnconnect";
            this.btnconnect.Size = new System.Drawing.Size(70, 23);
            this.btnconnect.Text = "Connect";
            // 
            // tabPage1
            // 
            this.tabPage1.Controls.Add(this.labelX19);
            this.tabPage1.Controls.Add(this.txtservername);
            this.tabPage1.Controls.Add(this.labelX20);
            this.tabPage1.Controls.Add(this.txtdatabase);
            this.tabPage1.Controls.Add(this.cmbauthentication);
            this.tabPage1.Controls.Add(this.labelX16);
            this.tabPage1.Controls.Add(this.txtuname);
            this.tabPage1.Controls.Add(this.labelX17);
            this.tabPage1.Controls.Add(this.txtpaswd);
            this.tabPage1.Controls.Add(this.buttonX21);
            this.tabPage1.Controls.Add(this.buttonX55);
            this.tabPage1.Controls.Add(this.buttonX28);
            this.tabPage1.Controls.Add(this.btnconnect);
            // 
            // tabPage1
            // 
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.Text = "MS SQL";
            this.tabControl2.Controls.Add(this.tabPage1);
            // 
            // labelX21
            // 
            this.labelX21.Location = new System.Drawing.Point(6, 6);
            this.labelX21.Name = "labelX21";
            this.labelX21.Size = new System.Drawing.Size(70, 23);
            this.labelX21.Text = "Server";
            // 
            // txtmyserver
            // 
            this.txtmyserver.Location = new System.Drawing.Point(82, 6);
            this.txtmyserver.Name = "txtmyserver";
            this.txtmyserver.Size = new System.Drawing.Size(120, 23);
            // 
            // labelX22
            // 
            this.labelX22.Location = new System.Drawing.Point(208, 6);
            this.labelX22.Name = "labelX22";
            this.labelX22.Size = new System.Drawing.Size(70, 23);
            this.labelX22.Text = "Database";
            // 
            // txtmydatabase
            // 
            this.txtmydatabase.Location = new System.Drawing.Point(284, 6);
            this.txtmydatabase.Name = "txtmydatabase";
            this.txtmydatabase.Size = new System.Drawing.Size(120, 23);
            // 
            // labelX23
            // 
            this.labelX23.Location = new System.Drawing.Point(6, 34);
            this.labelX23.Name = "labelX23";
            this.labelX23.Size = new System.Drawing.Size(70, 23);
            this.labelX23.Text = "User";
            // 
            // txtmyuser
            // 
            this.txtmyuser.Location = new System.Drawing.Point(82, 34);
            this.txtmyuser.Name = "txtmyuser";
            this.txtmyuser.Size = new System.Drawing.Size(120, 23);
            // 
            // labelX24
            // 
            this.labelX24.Location = new System.Drawing.Point(208, 34);
            this.labelX24.Name = "labelX24";
            this.labelX24.Size = new System.Drawing.Size(70, 23);
            this.labelX24.Text = "Password";
            // 
            // txtmypas
            // 
            this.txtmypas.Location = new System.Drawing.Point(284, 34);
            this.txtmypas.Name = "txtmypas";
            this.txtmypas.Size = new System.Drawing.Size(120, 23);
            // 
            // buttonX30
            // 
            this.buttonX30.Location = new System.Drawing.Point(410, 34);
            this.buttonX30.Name = "buttonX30";
            this.buttonX30.Size = new System.Drawing.Size(70, 23);
            this.buttonX30.Text = "Connect";
            // 
            // buttonX57
            // 
            this.buttonX57.Location = new System.Drawing.Point(6, 62);
            this.buttonX57.Name = "buttonX57";
            this.buttonX57.Size = new System.Drawing.Size(70, 23);
            this.buttonX57.Text = "Clear";
            // 
            // buttonX29
            // 
            this.buttonX29.Location = new System.Drawing.Point(82, 62);
            this.buttonX29.Name = "buttonX29";
            this.buttonX29.Size = new System.Drawing.Size(70, 23);
            this.buttonX29.Text = "Export";
            // 
            // tabPage2
            // 
            this.tabPage2.Controls.Add(this.labelX21);
            this.tabPage2.Controls.Add(this.txtmyserver);
            this.tabPage2.Controls.Add(this.labelX22);
            this.tabPage2.Controls.Add(this.txtmydatabase);
            this.tabPage2.Controls.Add(this.labelX23);
            this.tabPage2.Controls.Add(this.txtmyuser);
            this.tabPage2.Controls.Add(this.labelX24);
            this.tabPage2.Controls.Add(this.txtmypas);
            this.tabPage2.Controls.Add(this.buttonX30);
            this.tabPage2.Controls.Add(this.buttonX57);
            this.tabPage2.Controls.Add(this.buttonX29);
            // 
            // tabPage2
            // 
            this.tabPage2.Name = "tabPage2";
            this.tabPage2.Text = "MySQL";
            this.tabControl2.Controls.Add(this.tabPage2);
            // 
            // labelX26
            // 
            this.labelX26.Location = new System.Drawing.Point(6, 6);
            this.labelX26.Name = "labelX26";
            this.labelX26.Size = new System.Drawing.Size(70, 23);
            this.labelX26.Text = "File";
            // 
            // txtdatasource
            // 
            this.txtdatasource.Location = new System.Drawing.Point(82, 6);
            this.txtdatasource.Name = "txtdatasource";
            this.txtdatasource.Size = new System.Drawing.Size(250, 23);
            // 
            // buttonX33
            // 
            this.buttonX33.Location = new System.Drawing.Point(338, 6);
            this.buttonX33.Name = "buttonX33";
            this.buttonX33.Size = new System.Drawing.Size(70, 23);
            this.buttonX33.Text = "Browse";
            // 
            // labelX27
            // 
            this.labelX27.Location = new System.Drawing.Point(6, 34);
            this.labelX27.Name = "labelX27";
            this.labelX27.Size = new System.Drawing.Size(70, 23);
            this.labelX27.Text = "User";
            // 
            // txtmauser
            // 
            this.txtmauser.Location = new System.Drawing.Point(82, 34);
            this.txtmauser.Name = "txtmauser";
            this.txtmauser.Size = new System.Drawing.Size(120, 23);
            // 
            // labelX29
            // 
            this.labelX29.Location = new System.Drawing.Point(208, 34);
            this.labelX29.Name = "labelX29";
            this.labelX29.Size = new System.Drawing.Size(70, 23);
            this.labelX29.Text = "Password";
            // 
            // txtmapaswd
            // 
            this.txtmapaswd.Location = new System.Drawing.Point(284, 34);
            this.txtmapaswd.Name = "txtmapaswd";
            this.txtmapaswd.Size = new System.Drawing.Size(120, 23);
            // 
            // buttonX32
            // 
            this.buttonX32.Location = new System.Drawing.Point(410, 34);
            this.buttonX32.Name = "buttonX32";
            this.buttonX32.Size = new System.Drawing.Size(70, 23);
            this.buttonX32.Text = "Connect";
            // 
            // buttonX58
            // 
            this.buttonX58.Location = new System.Drawing.Point(6, 62);
            this.buttonX58.Name = "buttonX58";
            this.buttonX58.Size = new System.Drawing.Size(70, 23);
            this.buttonX58.Text = "Clear";
            // 
            // buttonX31
            // 
            this.buttonX31.Location = new System.Drawing.Point(82, 62);
            this.buttonX31.Name = "buttonX31";
            this.buttonX31.Size = new System.Drawing.Size(70, 23);
            this.buttonX31.Text = "Export";
            // 
            // tabPage3
            // 
            this.tabPage3.Controls.Add(this.labelX26);
            this.tabPage3.Controls.Add(this.txtdatasource);
            this.tabPage3.Controls.Add(this.buttonX33);
            this.tabPage3.Controls.Add(this.labelX27);
            this.tabPage3.Controls.Add(this.txtmauser);
            this.tabPage3.Controls.Add(this.labelX29);
            this.tabPage3.Controls.Add(this.txtmapaswd);
            this.tabPage3.Controls.Add(this.buttonX32);
            this.tabPage3.Controls.Add(this.buttonX58);
            this.tabPage3.Controls.Add(this.buttonX31);
            // 
            // tabPage3
            // 
            this.tabPage3.Name = "tabPage3";
            this.tabPage3.Text = "MS Access";
            this.tabControl2.Controls.Add(this.tabPage3);
            this.cmbauthentication.Items.AddRange(new object[] {
            "Sql Server Authentication",
            "Windows Authentication"});
            this.cmbauthentication.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.txtpaswd.PasswordChar = '*';
            this.txtmypas.PasswordChar = '*';
            this.txtmapaswd.PasswordChar = '*';
            this.textBoxX11.PasswordChar = '*';
            this.listBox1.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended;
            this.textBoxX2.Text = "300";
            this.textBoxX5.Text = "300";
            this.textBoxX6.Text = "100";
            this.checkBoxX8.Checked = true;
            this.ribbonBar1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.ribbonBar1.Dock = System.Windows.Forms.DockStyle.None;
            this.ribbonBar1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.buttonItem18,
            this.buttonItem19,
            this.buttonItem20});
            // 
            // buttonItem18
            // 
            this.buttonItem18.Name = "buttonItem18";
            this.buttonItem18.Text = "Help";
            // 
            // buttonItem19
            // 
            this.buttonItem19.Name = "buttonItem19";
            this.buttonItem19.Text = "Help (.doc)";
            // 
            // buttonItem20
            // 
            this.buttonItem20.Name = "buttonItem20";
            this.buttonItem20.Text = "Help (.pdf)";
            // 
            // buttonItem1
            // 
            this.buttonItem1.Name = "buttonItem1";
            this.buttonItem1.Text = "Save e-mail ids as text";
            // 
            // buttonItem2
            // 
            this.buttonItem2.Name = "buttonItem2";
            this.buttonItem2.Text = "Save all columns";
            this.buttonX3.SubItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.buttonItem1,
            this.buttonItem2});
            // 
            // buttonItem4
            // 
            this.buttonItem4.Name = "buttonItem4";
            this.buttonItem4.Text = "Save as text";
            // 
            // buttonItem5
            // 
            this.buttonItem5.Name = "buttonItem5";
            this.buttonItem5.Text = "Save as CSV";
            this.buttonX8.SubItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.buttonItem4,
            this.buttonItem5});
            // 
            // buttonItem6
            // 
            this.buttonItem6.Name = "buttonItem6";
            this.buttonItem6.Text = "Save e-mail ids as text";
            // 
            // buttonItem11
            // 
            this.buttonItem11.Name = "buttonItem11";
            this.buttonItem11.Text = "Save as CSV";
            this.buttonX12.SubItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.buttonItem6,
            this.buttonItem11});
            // 
            // buttonItem12
            // 
            this.buttonItem12.Name = "buttonItem12";
            this.buttonItem12.Text = "Save e-mail ids as text";
            // 
            // buttonItem13
            // 
            this.buttonItem13.Name = "buttonItem13";
            this.buttonItem13.Text = "Save as CSV";
            this.buttonX28.SubItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.buttonItem12,
            this.buttonItem13});
            // 
            // buttonItem14
            // 
            this.buttonItem14.Name = "buttonItem14";
            this.buttonItem14.Text = "Save e-mail ids as text";
            // 
            // buttonItem15
            // 
            this.buttonItem15.Name = "buttonItem15";
            this.buttonItem15.Text = "Save as CSV";
            this.buttonX29.SubItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.buttonItem14,
            this.buttonItem15});
            // 
            // buttonItem16
            // 
            this.buttonItem16.Name = "buttonItem16";
            this.buttonItem16.Text = "Save e-mail ids as text";
            // 
            // buttonItem17
            // 
            this.buttonItem17.Name = "buttonItem17";
            this.buttonItem17.Text = "Save as CSV";
            this.buttonX31.SubItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.buttonItem16,
            this.buttonItem17});
            // 
            // buttonItem3
            // 
            this.buttonItem3.Name = "buttonItem3";
            this.buttonItem3.Text = "CSV file";
            this.buttonItem2.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.buttonItem3});
            // 
            // labelX30
            // 
            this.labelX30.Location = new System.Drawing.Point(6, 6);
            this.labelX30.Name = "labelX30";
            this.labelX30.Size = new System.Drawing.Size(70, 23);
            this.labelX30.Text = "Searching";
            // 
            // labelX14
            // 
            this.labelX14.Location = new System.Drawing.Point(82, 6);
            this.labelX14.Name = "labelX14";
            this.labelX14.Size = new System.Drawing.Size(300, 23);
            this.labelX14.Text = "";
            // 
            // panelEx1
            // 
            this.panelEx1.Controls.Add(this.labelX30);
            this.panelEx1.Controls.Add(this.labelX14);
            // 
            // panelEx1
            // 
            this.panelEx1.Location = new System.Drawing.Point(300, 220);
            this.panelEx1.Name = "panelEx1";
            this.panelEx1.Size = new System.Drawing.Size(400, 36);
            // 
            // labelX32
            // 
            this.labelX32.Location = new System.Drawing.Point(6, 6);
            this.labelX32.Name = "labelX32";
            this.labelX32.Size = new System.Drawing.Size(330, 23);
            this.labelX32.Text = "The free version extracts 50 e-mail ids per task.";
            // 
            // buttonX76
            // 
            this.buttonX76.Location = new System.Drawing.Point(6, 34);
            this.buttonX76.Name = "buttonX76";
            this.buttonX76.Size = new System.Drawing.Size(90, 23);
            this.buttonX76.Text = "Register";
            // 
            // buttonX77
            // 
            this.buttonX77.Location = new System.Drawing.Point(102, 34);
            this.buttonX77.Name = "buttonX77";
            this.buttonX77.Size = new System.Drawing.Size(90, 23);
            this.buttonX77.Text = "Save results";
            // 
            // buttonX75
            // 
            this.buttonX75.Location = new System.Drawing.Point(198, 34);
            this.buttonX75.Name = "buttonX75";
            this.buttonX75.Size = new System.Drawing.Size(100, 23);
            this.buttonX75.Text = "Email marketer";
            // 
            // groupPanel1
            // 
            this.groupPanel1.Controls.Add(this.labelX32);
            this.groupPanel1.Controls.Add(this.buttonX76);
            this.groupPanel1.Controls.Add(this.buttonX77);
            this.groupPanel1.Controls.Add(this.buttonX75);
            this.labelX32.Location = new System.Drawing.Point(6, 18);
            this.buttonX76.Location = new System.Drawing.Point(6, 46);
            this.buttonX77.Location = new System.Drawing.Point(102, 46);
            this.buttonX75.Location = new System.Drawing.Point(198, 46);
            // 
            // groupPanel1
            // 
            this.groupPanel1.Location = new System.Drawing.Point(300, 260);
            this.groupPanel1.Name = "groupPanel1";
            this.groupPanel1.Size = new System.Drawing.Size(350, 80);
            this.groupPanel1.Text = "Upgrade to the pro version";
            // 
            // buttonX23
            // 
            this.buttonX23.Location = new System.Drawing.Point(780, 186);
            this.buttonX23.Name = "buttonX23";
            this.buttonX23.Size = new System.Drawing.Size(190, 23);
            this.buttonX23.Text = "Stopping, please wait...";
            // 
            // dataGridViewX1
            // 
            this.dataGridViewX1.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colX1No,
            this.colX1URL,
            this.colX1Email,
            this.colX1Phone});
            this.dataGridViewX1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dataGridViewX1.Name = "dataGridViewX1";
            this.dataGridViewX1.Visible = false;
            // 
            // colX1No
            // 
            this.colX1No.HeaderText = "No";
            this.colX1No.Name = "colX1No";
            // 
            // colX1URL
            // 
            this.colX1URL.HeaderText = "URL";
            this.colX1URL.Name = "colX1URL";
            this.colX1URL.Width = 250;
            // 
            // colX1Email
            // 
            this.colX1Email.HeaderText = "Email";
            this.colX1Email.Name = "colX1Email";
            this.colX1Email.Width = 250;
            // 
            // colX1Phone
            // 
            this.colX1Phone.HeaderText = "Phone";
            this.colX1Phone.Name = "colX1Phone";
            // 
            // dataGridViewX2
            // 
            this.dataGridViewX2.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colX2No,
            this.colX2Email});
            this.dataGridViewX2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dataGridViewX2.Name = "dataGridViewX2";
            this.dataGridViewX2.Visible = false;
            // 
            // colX2No
            // 
            this.colX2No.HeaderText = "No";
            this.colX2No.Name = "colX2No";
            // 
            // colX2Email
            // 
            this.colX2Email.HeaderText = "Email";
            this.colX2Email.Name = "colX2Email";
            this.colX2Email.Width = 250;
            // 
            // dataGridViewX3
            // 
            this.dataGridViewX3.AllowUserToAddRows = false;
            this.dataGridViewX3.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colX3No,
            this.colX3URL,
            this.colX3Email,
            this.colX3Phone,
            this.colX3Keyword});
            this.dataGridViewX3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dataGridViewX3.Name = "dataGridViewX3";
            // 
            // colX3No
            // 
            this.colX3No.HeaderText = "No";
            this.colX3No.Name = "colX3No";
            // 
            // colX3URL
            // 
            this.colX3URL.HeaderText = "URL";
            this.colX3URL.Name = "colX3URL";
            this.colX3URL.Width = 250;
            // 
            // colX3Email
            // 
            this.colX3Email.HeaderText = "Email";
            this.colX3Email.Name = "colX3Email";
            this.colX3Email.Width = 250;
            // 
            // colX3Phone
            // 
            this.colX3Phone.HeaderText = "Phone";
            this.colX3Phone.Name = "colX3Phone";
            // 
            // colX3Keyword
            // 
            this.colX3Keyword.HeaderText = "Keyword";
            this.colX3Keyword.Name = "colX3Keyword";
            // 
            // dataGridViewX4
            // 
            this.dataGridViewX4.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colX4No,
            this.colX4Email,
            this.colX4Phone});
            this.dataGridViewX4.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dataGridViewX4.Name = "dataGridViewX4";
            this.dataGridViewX4.Visible = false;
            // 
            // colX4No
            // 
            this.colX4No.HeaderText = "No";
            this.colX4No.Name = "colX4No";
            // 
            // colX4Email
            // 
            this.colX4Email.HeaderText = "Email";
            this.colX4Email.Name = "colX4Email";
            this.colX4Email.Width = 250;
            // 
            // colX4Phone
            // 
            this.colX4Phone.HeaderText = "Phone";
            this.colX4Phone.Name = "colX4Phone";
            // 
            // dataGridViewX5
            // 
            this.dataGridViewX5.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colX5No,
            this.colX5Email,
            this.colX5MX,
            this.colX5Status});
            this.dataGridViewX5.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dataGridViewX5.Name = "dataGridViewX5";
            this.dataGridViewX5.Visible = false;
            // 
            // colX5No
            // 
            this.colX5No.HeaderText = "No";
            this.colX5No.Name = "colX5No";
            // 
            // colX5Email
            // 
            this.colX5Email.HeaderText = "Email";
            this.colX5Email.Name = "colX5Email";
            this.colX5Email.Width = 250;
            // 
            // colX5MX
            // 
            this.colX5MX.HeaderText = "MX";
            this.colX5MX.Name = "colX5MX";
            // 
            // colX5Status
            // 
            this.colX5Status.HeaderText = "Status";
            this.colX5Status.Name = "colX5Status";
            // 
            // dataGridViewX6
            // 
            this.dataGridViewX6.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colX6No,
            this.colX6Email});
            this.dataGridViewX6.Dock = System.Windows.Forms.DockStyle.Fill;
            this.dataGridViewX6.Name = "dataGridViewX6";
            this.dataGridViewX6.Visible = false;
            // 
            // colX6No
            // 
            this.colX6No.HeaderText = "No";
            this.colX6No.Name = "colX6No";
            // 
            // colX6Email
            // 
            this.colX6Email.HeaderText = "Email";
            this.colX6Email.Name = "colX6Email";
            this.colX6Email.Width = 250;
            // 
            // statusStrip1
            // 
            this.statusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripProgressBar1,
            this.toolStripStatusLabel1});
            this.statusStrip1.Name = "statusStrip1";
            // 
            // toolStripProgressBar1
            // 
            this.toolStripProgressBar1.Name = "toolStripProgressBar1";
            this.toolStripProgressBar1.Size = new System.Drawing.Size(150, 16);
            // 
            // toolStripStatusLabel1
            // 
            this.toolStripStatusLabel1.Name = "toolStripStatusLabel1";
            // 
            // timer1
            // 
            this.timer1.Interval = 3000;
            // 
            // backgroundWorker1
            // 
            this.backgroundWorker1.WorkerReportsProgress = true;
            this.backgroundWorker1.WorkerSupportsCancellation = true;
            // 
            // backgroundWorker2
            // 
            this.backgroundWorker2.WorkerReportsProgress = true;
            this.backgroundWorker2.WorkerSupportsCancellation = true;
            // 
            // backgroundWorker3
            // 
            this.backgroundWorker3.WorkerReportsProgress = true;
            this.backgroundWorker3.WorkerSupportsCancellation = true;
            // 
            // backgroundWorker4
            // 
            this.backgroundWorker4.WorkerReportsProgress = true;
            // 
            // backgroundWorker5
            // 
            this.backgroundWorker5.WorkerReportsProgress = true;
            this.backgroundWorker5.WorkerSupportsCancellation = true;
            // 
            // backgroundWorker6
            // 
            this.backgroundWorker6.WorkerReportsProgress = true;
            this.backgroundWorker6.WorkerSupportsCancellation = true;
            // 
            // backgroundWorker7
            // 
            this.backgroundWorker7.WorkerReportsProgress = true;
            this.backgroundWorker7.WorkerSupportsCancellation = true;
            this.ribbonTabItem4.Visible = false;
            this.ribbonTabItem9.Visible = false;
            this.buttonItem9.Visible = false;
            this.btnconnect.Visible = false;
            this.linkLabel1.Visible = false;
            this.progressBar1.Visible = false;
            this.labelX31.Visible = false;
            this.labelItem1.Visible = false;
            this.buttonX23.Visible = false;
            this.buttonX27.Visible = false;
            this.labelX4.Visible = false;
            this.buttonX54.Visible = false;
            this.labelX28.Visible = false;
            this.labelX36.Visible = false;
            this.labelX1.Visible = false;
            this.progressBarX1.Visible = false;
            this.labelX25.Visible = false;
            this.panelEx1.Visible = false;
            this.groupPanel1.Visible = false;
            // 
            // Form1
            // 
            this.ClientSize = new System.Drawing.Size(984, 640);
            this.Controls.Add(this.dataGridViewX1);
            this.Controls.Add(this.dataGridViewX2);
            this.Controls.Add(this.dataGridViewX3);
            this.Controls.Add(this.dataGridViewX4);
            this.Controls.Add(this.dataGridViewX5);
            this.Controls.Add(this.dataGridViewX6);
            this.Controls.Add(this.buttonX23);
            this.Controls.Add(this.panelEx1);
            this.Controls.Add(this.groupPanel1);
            this.Controls.Add(this.statusStrip1);
            this.Controls.Add(this.ribbonControl1);
            this.Name = "Form1";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "EmailExtractor";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.Form1_FormClosing);
            this.Load += new System.EventHandler(this.Form1_Load);
            this.Help.Click += new System.EventHandler(this.Help_Click);
            this.backgroundWorker1.DoWork += new System.ComponentModel.DoWorkEventHandler(this.backgroundWorker1_DoWork);
            this.backgroundWorker1.ProgressChanged += new System.ComponentModel.ProgressChangedEventHandler(this.backgroundWorker1_ProgressChanged);
            this.backgroundWorker1.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.backgroundWorker1_RunWorkerCompleted);
            this.backgroundWorker2.DoWork += new System.ComponentModel.DoWorkEventHandler(this.backgroundWorker2_DoWork);
            this.backgroundWorker2.ProgressChanged += new System.ComponentModel.ProgressChangedEventHandler(this.backgroundWorker2_ProgressChanged);
            this.backgroundWorker2.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.backgroundWorker2_RunWorkerCompleted);
            this.backgroundWorker3.DoWork += new System.ComponentModel.DoWorkEventHandler(this.backgroundWorker3_DoWork);
            this.backgroundWorker3.ProgressChanged += new System.ComponentModel.ProgressChangedEventHandler(this.backgroundWorker3_ProgressChanged);
            this.backgroundWorker3.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.backgroundWorker3_RunWorkerCompleted);
            this.backgroundWorker4.DoWork += new System.ComponentModel.DoWorkEventHandler(this.backgroundWorker4_DoWork);
            this.backgroundWorker4.ProgressChanged += new System.ComponentModel.ProgressChangedEventHandler(this.backgroundWorker4_ProgressChanged);
            this.backgroundWorker4.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.backgroundWorker4_RunWorkerCompleted);
            this.backgroundWorker5.DoWork += new System.ComponentModel.DoWorkEventHandler(this.backgroundWorker5_DoWork);
            this.backgroundWorker5.ProgressChanged += new System.ComponentModel.ProgressChangedEventHandler(this.backgroundWorker5_ProgressChanged);
            this.backgroundWorker5.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.backgroundWorker5_RunWorkerCompleted);
            this.backgroundWorker6.DoWork += new System.ComponentModel.DoWorkEventHandler(this.backgroundWorker6_DoWork);
            this.backgroundWorker6.ProgressChanged += new System.ComponentModel.ProgressChangedEventHandler(this.backgroundWorker6_ProgressChanged);
            this.backgroundWorker6.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.backgroundWorker6_RunWorkerCompleted);
            this.backgroundWorker7.DoWork += new System.ComponentModel.DoWorkEventHandler(this.backgroundWorker7_DoWork);
            this.backgroundWorker7.ProgressChanged += new System.ComponentModel.ProgressChangedEventHandler(this.backgroundWorker7_ProgressChanged);
            this.backgroundWorker7.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.backgroundWorker7_RunWorkerCompleted);
            this.btnaddq.Click += new System.EventHandler(this.btnaddq_Click);
            this.btnconnect.Click += new System.EventHandler(this.btnconnect_Click);
            this.buttonItem10.Click += new System.EventHandler(this.buttonItem10_Click);
            this.buttonItem11.Click += new System.EventHandler(this.buttonItem11_Click);
            this.buttonItem12.Click += new System.EventHandler(this.buttonItem12_Click);
            this.buttonItem13.Click += new System.EventHandler(this.buttonItem13_Click);
            this.buttonItem14.Click += new System.EventHandler(this.buttonItem14_Click);
            this.buttonItem15.Click += new System.EventHandler(this.buttonItem15_Click);
            this.buttonItem16.Click += new System.EventHandler(this.buttonItem16_Click);
            this.buttonItem17.Click += new System.EventHandler(this.buttonItem17_Click);
            this.buttonItem18.Click += new System.EventHandler(this.buttonItem18_Click);
            this.buttonItem19.Click += new System.EventHandler(this.buttonItem19_Click);
            this.buttonItem1.Click += new System.EventHandler(this.buttonItem1_Click_1);
            this.buttonItem20.Click += new System.EventHandler(this.buttonItem20_Click);
            this.buttonItem3.Click += new System.EventHandler(this.buttonItem3_Click);
            this.buttonItem4.Click += new System.EventHandler(this.buttonItem4_Click);
            this.buttonItem5.Click += new System.EventHandler(this.buttonItem5_Click);
            this.buttonItem6.Click += new System.EventHandler(this.buttonItem6_Click);
            this.buttonItem7.Click += new System.EventHandler(this.buttonItem7_Click);
            this.buttonItem8.Click += new System.EventHandler(this.buttonItem8_Click);
            this.buttonItem9.Click += new System.EventHandler(this.buttonItem9_Click);
            this.buttonX10.Click += new System.EventHandler(this.buttonX10_Click);
            this.buttonX11.Click += new System.EventHandler(this.buttonX11_Click);
            this.buttonX12.Click += new System.EventHandler(this.buttonX12_Click);
            this.buttonX13.Click += new System.EventHandler(this.buttonX13_Click);
            this.buttonX14.Click += new System.EventHandler(this.buttonX14_Click);
            this.buttonX15.Click += new System.EventHandler(this.buttonX15_Click);
            this.buttonX16.Click += new System.EventHandler(this.buttonX16_Click);
            this.buttonX1.Click += new System.EventHandler(this.buttonX1_Click);
            this.buttonX21.Click += new System.EventHandler(this.buttonX21_Click);
            this.buttonX24.Click += new System.EventHandler(this.buttonX24_Click_1);
            this.buttonX25.Click += new System.EventHandler(this.buttonX25_Click);
            this.buttonX26.Click += new System.EventHandler(this.buttonX26_Click_1);
            this.buttonX28.Click += new System.EventHandler(this.buttonX28_Click);
            this.buttonX29.Click += new System.EventHandler(this.buttonX29_Click);
            this.buttonX2.Click += new System.EventHandler(this.buttonX2_Click);
            this.buttonX30.Click += new System.EventHandler(this.buttonX30_Click);
            this.buttonX31.Click += new System.EventHandler(this.buttonX31_Click);
            this.buttonX32.Click += new System.EventHandler(this.buttonX32_Click);
            this.buttonX33.Click += new System.EventHandler(this.buttonX33_Click);
            this.buttonX34.Click += new System.EventHandler(this.buttonX34_Click);
            this.buttonX35.Click += new System.EventHandler(this.buttonX35_Click);
            this.buttonX36.Click += new System.EventHandler(this.buttonX36_Click);
            this.buttonX37.Click += new System.EventHandler(this.buttonX37_Click);
            this.buttonX38.Click += new System.EventHandler(this.buttonX38_Click);
            this.buttonX39.Click += new System.EventHandler(this.buttonX39_Click);
            this.buttonX3.Click += new System.EventHandler(this.buttonX3_Click);
            this.buttonX40.Click += new System.EventHandler(this.buttonX40_Click);
            this.buttonX41.Click += new System.EventHandler(this.buttonX41_Click);
            this.buttonX42.Click += new System.EventHandler(this.buttonX42_Click);
            this.buttonX43.Click += new System.EventHandler(this.buttonX43_Click);
            this.buttonX44.Click += new System.EventHandler(this.buttonX44_Click);
            this.buttonX45.Click += new System.EventHandler(this.buttonX45_Click);
            this.buttonX46.Click += new System.EventHandler(this.buttonX46_Click);
            this.buttonX47.Click += new System.EventHandler(this.buttonX47_Click);
            this.buttonX48.Click += new System.EventHandler(this.buttonX48_Click);
            this.buttonX49.Click += new System.EventHandler(this.buttonX49_Click);
            this.buttonX4.Click += new System.EventHandler(this.buttonX4_Click);
            this.buttonX50.Click += new System.EventHandler(this.buttonX50_Click);
            this.buttonX51.Click += new System.EventHandler(this.buttonX51_Click);
            this.buttonX52.Click += new System.EventHandler(this.buttonX52_Click);
            this.buttonX53.Click += new System.EventHandler(this.buttonX53_Click);
            this.buttonX55.Click += new System.EventHandler(this.buttonX55_Click);
            this.buttonX56.Click += new System.EventHandler(this.buttonX56_Click);
            this.buttonX57.Click += new System.EventHandler(this.buttonX57_Click);
            this.buttonX58.Click += new System.EventHandler(this.buttonX58_Click);
            this.buttonX59.Click += new System.EventHandler(this.buttonX59_Click);
            this.buttonX5.Click += new System.EventHandler(this.buttonX5_Click);
            this.buttonX60.Click += new System.EventHandler(this.buttonX60_Click);
            this.buttonX61.Click += new System.EventHandler(this.buttonX61_Click);
            this.buttonX62.Click += new System.EventHandler(this.buttonX62_Click);
            this.buttonX63.Click += new System.EventHandler(this.buttonX63_Click);
            this.buttonX64.Click += new System.EventHandler(this.buttonX64_Click);
            this.buttonX65.Click += new System.EventHandler(this.buttonX65_Click);
            this.buttonX66.Click += new System.EventHandler(this.buttonX66_Click);
            this.buttonX67.Click += new System.EventHandler(this.buttonX67_Click);
            this.buttonX68.Click += new System.EventHandler(this.buttonX68_Click);
            this.buttonX69.Click += new System.EventHandler(this.buttonX69_Click);
            this.buttonX6.Click += new System.EventHandler(this.buttonX6_Click);
            this.buttonX70.Click += new System.EventHandler(this.buttonX70_Click);
            this.buttonX71.Click += new System.EventHandler(this.buttonX71_Click);
            this.buttonX72.Click += new System.EventHandler(this.buttonX72_Click);
            this.buttonX73.Click += new System.EventHandler(this.buttonX73_Click);
            this.buttonX74.Click += new System.EventHandler(this.buttonX74_Click);
            this.buttonX75.Click += new System.EventHandler(this.buttonX75_Click);
            this.buttonX76.Click += new System.EventHandler(this.buttonX76_Click);
            this.buttonX77.Click += new System.EventHandler(this.buttonX77_Click);
            this.buttonX7.Click += new System.EventHandler(this.buttonX7_Click);
            this.buttonX8.Click += new System.EventHandler(this.buttonX8_Click);
            this.buttonX9.Click += new System.EventHandler(this.buttonX9_Click);
            this.checkBoxX3.CheckedChanged += new System.EventHandler(this.checkBoxX3_CheckedChanged);
            this.checkBoxX4.CheckedChanged += new System.EventHandler(this.checkBoxX4_CheckedChanged);
            this.checkBoxX5.CheckedChanged += new System.EventHandler(this.checkBoxX5_CheckedChanged);
            this.checkBoxX6.CheckedChanged += new System.EventHandler(this.checkBoxX6_CheckedChanged);
            this.cmbauthentication.SelectedIndexChanged += new System.EventHandler(this.cmbauthentication_SelectedIndexChanged);
            this.comboBox2.SelectedIndexChanged += new System.EventHandler(this.comboBox2_SelectedIndexChanged);
            this.command1.Executed += new System.EventHandler(this.command1_Executed);
            this.dataGridViewX6.CellContentClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridViewX6_CellContentClick);
            this.labelItem1.Click += new System.EventHandler(this.labelItem1_Click);
            this.labelX31.Click += new System.EventHandler(this.labelX31_Click);
            this.linkLabel1.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabel1_LinkClicked);
            this.progressBar1.Click += new System.EventHandler(this.progressBar1_Click);
            this.ribbonControl1.Click += new System.EventHandler(this.ribbonControl1_Click);
            this.ribbonPanel1.Click += new System.EventHandler(this.ribbonPanel1_Click);
            this.ribbonPanel2.Click += new System.EventHandler(this.ribbonPanel2_Click);
            this.ribbonPanel3.Click += new System.EventHandler(this.ribbonPanel3_Click);
            this.ribbonPanel4.Click += new System.EventHandler(this.ribbonPanel4_Click);
            this.ribbonTabItem1.Click += new System.EventHandler(this.ribbonTabItem1_Click);
            this.ribbonTabItem2.Click += new System.EventHandler(this.ribbonTabItem2_Click);
            this.ribbonTabItem3.Click += new System.EventHandler(this.ribbonTabItem3_Click);
            this.ribbonTabItem4.Click += new System.EventHandler(this.ribbonTabItem4_Click);
            this.ribbonTabItem5.Click += new System.EventHandler(this.ribbonTabItem5_Click);
            this.ribbonTabItem6.Click += new System.EventHandler(this.ribbonTabItem6_Click);
            this.ribbonTabItem7.Click += new System.EventHandler(this.ribbonTabItem7_Click);
            this.ribbonTabItem9.Click += new System.EventHandler(this.ribbonTabItem9_Click);
            this.tabControl2.Click += new System.EventHandler(this.tabControl2_Click);
            this.tabControl2.Selected += new System.Windows.Forms.TabControlEventHandler(this.tabControl2_Selected);
            this.tabPage1.Click += new System.EventHandler(this.tabPage1_Click);
            this.tabPage3.Click += new System.EventHandler(this.tabPage3_Click);
            this.textBoxX2.TextChanged += new System.EventHandler(this.textBoxX2_TextChanged);
            this.timer1.Tick += new System.EventHandler(this.timer1_Tick);
            this.toolTip1.Popup += new System.Windows.Forms.PopupEventHandler(this.toolTip1_Popup);
            this.ribbonControl1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
            this.buttonX23.BringToFront();
            this.panelEx1.BringToFront();
            this.groupPanel1.BringToFront();
        }

        #endregion

        private DevComponents.DotNetBar.RibbonControl ribbonControl1;
        private DevComponents.DotNetBar.RibbonTabItem ribbonTabItem1;
        private DevComponents.DotNetBar.RibbonTabItem ribbonTabItem2;
        private DevComponents.DotNetBar.RibbonTabItem ribbonTabItem3;
        private DevComponents.DotNetBar.RibbonTabItem Help;
        private DevComponents.DotNetBar.RibbonTabItem ribbonTabItem5;
        private DevComponents.DotNetBar.RibbonTabItem ribbonTabItem6;
        private DevComponents.DotNetBar.RibbonTabItem ribbonTabItem7;
        private DevComponents.DotNetBar.RibbonTabItem ribbonTabItem4;
        private DevComponents.DotNetBar.RibbonTabItem ribbonTabItem9;
        private DevComponents.DotNetBar.RibbonPanel ribbonPanel1;
        private DevComponents.DotNetBar.RibbonPanel ribbonPanel2;
        private DevComponents.DotNetBar.RibbonPanel ribbonPanel3;
        private DevComponents.DotNetBar.RibbonPanel ribbonPanel4;
        private DevComponents.DotNetBar.RibbonPanel ribbonPanel5;
        private DevComponents.DotNetBar.RibbonPanel ribbonPanel6;
        private DevComponents.DotNetBar.RibbonPanel ribbonPanel7;
        private DevComponents.DotNetBar.LabelItem labelItem1;
        private DevComponents.DotNetBar.ButtonItem buttonItem7;
        private DevComponents.DotNetBar.ButtonItem buttonItem8;
        private DevComponents.DotNetBar.ButtonItem buttonItem9;
        private DevComponents.DotNetBar.ButtonItem buttonItem10;
        private DevComponents.DotNetBar.LabelX labelX2;
        private DevComponents.DotNetBar.Controls.TextBoxX textBoxX1;
        private DevComponents.DotNetBar.ButtonX buttonX53;
        private DevComponents.DotNetBar.LabelX labelX3;
        private System.Windows.Forms.ComboBox comboBox1;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX1;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX2;
        private DevComponents.DotNetBar.Controls.TextBoxX textBoxX2;
        private DevComponents.DotNetBar.ButtonX buttonX1;
        private DevComponents.DotNetBar.ButtonX buttonX2;
        private DevComponents.DotNetBar.ButtonX buttonX4;
        private DevComponents.DotNetBar.ButtonX buttonX3;
        private DevComponents.DotNetBar.LabelX labelX5;
        private System.Windows.Forms.ListBox listBox4;
        private DevComponents.DotNetBar.ButtonX buttonX14;
        private DevComponents.DotNetBar.ButtonX buttonX13;
        private DevComponents.DotNetBar.ButtonX buttonX59;
        private DevComponents.DotNetBar.ButtonX buttonX61;
        private DevComponents.DotNetBar.LabelX labelX6;
        private DevComponents.DotNetBar.Controls.TextBoxX textBoxX3;
        private DevComponents.DotNetBar.ButtonX buttonX5;
        private DevComponents.DotNetBar.ButtonX buttonX6;
        private DevComponents.DotNetBar.ButtonX buttonX7;
        private DevComponents.DotNetBar.ButtonX buttonX8;
        private DevComponents.DotNetBar.ButtonX buttonX27;
        private DevComponents.DotNetBar.LabelX labelX4;
        private DevComponents.DotNetBar.ButtonX buttonX15;
        private DevComponents.DotNetBar.ButtonX buttonX24;
        private DevComponents.DotNetBar.ButtonX buttonX60;
        private DevComponents.DotNetBar.ButtonX buttonX66;
        private DevComponents.DotNetBar.LabelX labelX7;
        private DevComponents.DotNetBar.Controls.TextBoxX textBoxX4;
        private DevComponents.DotNetBar.ButtonX btnaddq;
        private DevComponents.DotNetBar.ButtonX buttonX25;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX8;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX3;
        private DevComponents.DotNetBar.Controls.TextBoxX textBoxX5;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX4;
        private DevComponents.DotNetBar.Controls.TextBoxX textBoxX6;
        private DevComponents.DotNetBar.ButtonX buttonX9;
        private DevComponents.DotNetBar.ButtonX buttonX10;
        private DevComponents.DotNetBar.ButtonX buttonX11;
        private DevComponents.DotNetBar.ButtonX buttonX12;
        private DevComponents.DotNetBar.LabelX labelX8;
        private System.Windows.Forms.ListBox listBox1;
        private DevComponents.DotNetBar.LabelX labelX9;
        private System.Windows.Forms.ListBox listBox2;
        private DevComponents.DotNetBar.LabelX labelX10;
        private System.Windows.Forms.ListBox listBox3;
        private DevComponents.DotNetBar.ButtonX buttonX16;
        private DevComponents.DotNetBar.ButtonX buttonX26;
        private DevComponents.DotNetBar.ButtonX buttonX62;
        private DevComponents.DotNetBar.ButtonX buttonX67;
        private System.Windows.Forms.TabControl tabControl2;
        private DevComponents.DotNetBar.LabelX labelX1;
        private DevComponents.DotNetBar.Controls.ProgressBarX progressBarX1;
        private DevComponents.DotNetBar.LabelX labelX25;
        private DevComponents.DotNetBar.ButtonX buttonX46;
        private DevComponents.DotNetBar.ButtonX buttonX43;
        private DevComponents.DotNetBar.ButtonX buttonX63;
        private DevComponents.DotNetBar.ButtonX buttonX68;
        private DevComponents.DotNetBar.LabelX labelX11;
        private DevComponents.DotNetBar.Controls.TextBoxX textBoxX7;
        private DevComponents.DotNetBar.ButtonX buttonX34;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX5;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX6;
        private DevComponents.DotNetBar.ButtonX buttonX35;
        private DevComponents.DotNetBar.ButtonX buttonX38;
        private DevComponents.DotNetBar.ButtonX buttonX36;
        private DevComponents.DotNetBar.ButtonX buttonX56;
        private DevComponents.DotNetBar.ButtonX buttonX37;
        private DevComponents.DotNetBar.ButtonX buttonX54;
        private DevComponents.DotNetBar.LabelX labelX28;
        private DevComponents.DotNetBar.ButtonX buttonX47;
        private DevComponents.DotNetBar.ButtonX buttonX44;
        private DevComponents.DotNetBar.ButtonX buttonX64;
        private DevComponents.DotNetBar.ButtonX buttonX69;
        private System.Windows.Forms.ComboBox comboBox2;
        private DevComponents.DotNetBar.LabelX labelX12;
        private DevComponents.DotNetBar.Controls.TextBoxX textBoxX8;
        private DevComponents.DotNetBar.LabelX labelX13;
        private DevComponents.DotNetBar.Controls.TextBoxX textBoxX9;
        private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX7;
        private DevComponents.DotNetBar.LabelX labelX15;
        private DevComponents.DotNetBar.Controls.TextBoxX textBoxX10;
        private DevComponents.DotNetBar.LabelX labelX18;
        private DevComponents.DotNetBar.Controls.TextBoxX textBoxX11;
        private DevComponents.DotNetBar.LabelX labelX36;
        private DevComponents.DotNetBar.ButtonX buttonX39;
        private DevComponents.DotNetBar.ButtonX buttonX40;
        private DevComponents.DotNetBar.ButtonX buttonX41;
        private DevComponents.DotNetBar.ButtonX buttonX42;
        private DevComponents.DotNetBar.LabelX labelX31;
        private System.Windows.Forms.ProgressBar progressBar1;
        private DevComponents.DotNetBar.ButtonX buttonX48;
        private DevComponents.DotNetBar.ButtonX buttonX45;
        private DevComponents.DotNetBar.ButtonX buttonX65;
        private DevComponents.DotNetBar.ButtonX buttonX71;
        private DevComponents.DotNetBar.RibbonBar ribbonBar1;
        private System.Windows.Forms.LinkLabel linkLabel1;
        private DevComponents.DotNetBar.ButtonX buttonX49;
        private DevComponents.DotNetBar.ButtonX buttonX51;
        private DevComponents.DotNetBar.ButtonX buttonX70;
        private DevComponents.DotNetBar.ButtonX buttonX73;
        private DevComponents.DotNetBar.ButtonX buttonX50;
        private DevComponents.DotNetBar.ButtonX buttonX52;
        private DevComponents.DotNetBar.ButtonX buttonX72;
        private DevComponents.DotNetBar.ButtonX buttonX74;
        private System.Windows.Forms.TabPage tabPage1;
        private DevComponents.DotNetBar.LabelX labelX19;
        private DevComponents.DotNetBar.Controls.TextBoxX txtservername;
        private DevComponents.DotNetBar.LabelX labelX20;
        private DevComponents.DotNetBar.Controls.TextBoxX txtdatabase;
        private System.Windows.Forms.ComboBox cmbauthentication;
        private DevComponents.DotNetBar.LabelX labelX16;
        private DevComponents.DotNetBar.Controls.TextBoxX txtuname;
        private DevComponents.DotNetBar.LabelX labelX17;
        private DevComponents.DotNetBar.Controls.TextBoxX txtpaswd;
        private DevComponents.DotNetBar.ButtonX buttonX21;
        private DevComponents.DotNetBar.ButtonX buttonX55;
        private DevComponents.DotNetBar.ButtonX buttonX28;
        private DevComponents.DotNetBar.ButtonX btnconnect;
        private System.Windows.Forms.TabPage tabPage2;
        private DevComponents.DotNetBar.LabelX labelX21;
        private DevComponents.DotNetBar.Controls.TextBoxX txtmyserver;
        private DevComponents.DotNetBar.LabelX labelX22;
        private DevComponents.DotNetBar.Controls.TextBoxX txtmydatabase;
        private DevComponents.DotNetBar.LabelX labelX23;
        private DevComponents.DotNetBar.Controls.TextBoxX txtmyuser;
        private DevComponents.DotNetBar.LabelX labelX24;
        private DevComponents.DotNetBar.Controls.TextBoxX txtmypas;
        private DevComponents.DotNetBar.ButtonX buttonX30;
        private DevComponents.DotNetBar.ButtonX buttonX57;
        private DevComponents.DotNetBar.ButtonX buttonX29;
        private System.Windows.Forms.TabPage tabPage3;
        private DevComponents.DotNetBar.LabelX labelX26;
        private DevComponents.DotNetBar.Controls.TextBoxX txtdatasource;
        private DevComponents.DotNetBar.ButtonX buttonX33;
        private DevComponents.DotNetBar.LabelX labelX27;
        private DevComponents.DotNetBar.Controls.TextBoxX txtmauser;
        private DevComponents.DotNetBar.LabelX labelX29;
        private DevComponents.DotNetBar.Controls.TextBoxX txtmapaswd;
        private DevComponents.DotNetBar.ButtonX buttonX32;
        private DevComponents.DotNetBar.ButtonX buttonX58;
        private DevComponents.DotNetBar.ButtonX buttonX31;
        private DevComponents.DotNetBar.ButtonItem buttonItem18;
        private DevComponents.DotNetBar.ButtonItem buttonItem19;
        private DevComponents.DotNetBar.ButtonItem buttonItem20;
        private DevComponents.DotNetBar.ButtonItem buttonItem1;
        private DevComponents.DotNetBar.ButtonItem buttonItem2;
        private DevComponents.DotNetBar.ButtonItem buttonItem4;
        private DevComponents.DotNetBar.ButtonItem buttonItem5;
        private DevComponents.DotNetBar.ButtonItem buttonItem6;
        private DevComponents.DotNetBar.ButtonItem buttonItem11;
        private DevComponents.DotNetBar.ButtonItem buttonItem12;
        private DevComponents.DotNetBar.ButtonItem buttonItem13;
        private DevComponents.DotNetBar.ButtonItem buttonItem14;
        private DevComponents.DotNetBar.ButtonItem buttonItem15;
        private DevComponents.DotNetBar.ButtonItem buttonItem16;
        private DevComponents.DotNetBar.ButtonItem buttonItem17;
        private DevComponents.DotNetBar.ButtonItem buttonItem3;
        private DevComponents.DotNetBar.PanelEx panelEx1;
        private DevComponents.DotNetBar.Controls.GroupPanel groupPanel1;
        private DevComponents.DotNetBar.LabelX labelX30;
        private DevComponents.DotNetBar.LabelX labelX14;
        private DevComponents.DotNetBar.LabelX labelX32;
        private DevComponents.DotNetBar.ButtonX buttonX76;
        private DevComponents.DotNetBar.ButtonX buttonX77;
        private DevComponents.DotNetBar.ButtonX buttonX75;
        private DevComponents.DotNetBar.ButtonX buttonX23;
        private DevComponents.DotNetBar.Controls.DataGridViewX dataGridViewX1;
        private System.Windows.Forms.DataGridViewTextBoxColumn colX1No;
        private System.Windows.Forms.DataGridViewTextBoxColumn colX1URL;
        private System.Windows.Forms.DataGridViewTextBoxColumn colX1Email;
        private System.Windows.Forms.DataGridViewTextBoxColumn colX1Phone;
        private DevComponents.DotNetBar.Controls.DataGridViewX dataGridViewX2;
        private System.Windows.Forms.DataGridViewTextBoxColumn colX2No;
        private System.Windows.Forms.DataGridViewTextBoxColumn colX2Email;
        private DevComponents.DotNetBar.Controls.DataGridViewX dataGridViewX3;
        private System.Windows.Forms.DataGridViewTextBoxColumn colX3No;
        private System.Windows.Forms.DataGridViewTextBoxColumn colX3URL;
        private System.Windows.Forms.DataGridViewTextBoxColumn colX3Email;
        private System.Windows.Forms.DataGridViewTextBoxColumn colX3Phone;
        private System.Windows.Forms.DataGridViewTextBoxColumn colX3Keyword;
        private DevComponents.DotNetBar.Controls.DataGridViewX dataGridViewX4;
        private System.Windows.Forms.DataGridViewTextBoxColumn colX4No;
        private System.Windows.Forms.DataGridViewTextBoxColumn colX4Email;
        private System.Windows.Forms.DataGridViewTextBoxColumn colX4Phone;
        private DevComponents.DotNetBar.Controls.DataGridViewX dataGridViewX5;
        private System.Windows.Forms.DataGridViewTextBoxColumn colX5No;
        private System.Windows.Forms.DataGridViewTextBoxColumn colX5Email;
        private System.Windows.Forms.DataGridViewTextBoxColumn colX5MX;
        private System.Windows.Forms.DataGridViewTextBoxColumn colX5Status;
        private DevComponents.DotNetBar.Controls.DataGridViewX dataGridViewX6;
        private System.Windows.Forms.DataGridViewTextBoxColumn colX6No;
        private System.Windows.Forms.DataGridViewTextBoxColumn colX6Email;
        private System.Windows.Forms.StatusStrip statusStrip1;
        private System.Windows.Forms.ToolStripProgressBar toolStripProgressBar1;
        private System.Windows.Forms.ToolStripStatusLabel toolStripStatusLabel1;
        private System.Windows.Forms.Timer timer1;
        private System.Windows.Forms.ToolTip toolTip1;
        private DevComponents.DotNetBar.Command command1;
        private System.ComponentModel.BackgroundWorker backgroundWorker1;
        private System.ComponentModel.BackgroundWorker backgroundWorker2;
        private System.ComponentModel.BackgroundWorker backgroundWorker3;
        private System.ComponentModel.BackgroundWorker backgroundWorker4;
        private System.ComponentModel.BackgroundWorker backgroundWorker5;
        private System.ComponentModel.BackgroundWorker backgroundWorker6;
        private System.ComponentModel.BackgroundWorker backgroundWorker7;
    }
}
