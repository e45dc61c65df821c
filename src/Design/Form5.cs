/*
 * Collects search options from five check boxes and a page time limit, then closes so that code
 * outside can read the public fields. The save button turns each box into a flag field and checks
 * that the time box parses as an integer. Only if it parses is the form hidden and closed;
 * otherwise an alert shows and the form stays open. On load the form sets a blue color scheme and
 * a title chosen by whether the Licen setting is null or empty.
 */
namespace design
{
    using DevComponents.DotNetBar;
    using DevComponents.DotNetBar.Controls;
    using DevComponents.DotNetBar.Rendering;
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;

    public class Form5 : Office2007Form
    {
        private ButtonItem buttonItem1;
        private ButtonX buttonX1;
        private IContainer components = null;
        public CheckBoxX checkBoxX1;
        public CheckBoxX checkBoxX2;
        public CheckBoxX checkBoxX3;
        public CheckBoxX checkBoxX4;
        public CheckBoxX checkBoxX5;
        /// <summary>
        /// These five flags hold null until the save button runs. After that, "t" marks an
        /// unchecked source, matched to the boxes in order: fgoo, fb, fy, fs, fas.
        /// </summary>
        public string fas;
        public string fb;
        public string fgoo;
        public string fs;
        public string ftime;
        public string fy;
        private LabelX labelX1;
        private LabelX labelX2;
        private LabelX labelX3;
        /// <summary>
        /// The parsed number is discarded, so the limit leaves this form only as this box's text.
        /// </summary>
        public TextBoxX textBoxX1;

        public Form5()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// An unchecked source sets its flag field to "t". A checked one leaves its field null,
        /// also after an earlier attempt that the time box refused.
        /// </summary>
        private void buttonX1_Click(object sender, EventArgs e)
        {
            try
            {
                this.fgoo = this.fb = this.fy = this.fs = this.fas = null;
                if (!this.checkBoxX1.Checked)
                {
                    this.fgoo = "t";
                }
                if (!this.checkBoxX2.Checked)
                {
                    this.fb = "t";
                }
                if (!this.checkBoxX3.Checked)
                {
                    this.fy = "t";
                }
                if (!this.checkBoxX4.Checked)
                {
                    this.fs = "t";
                }
                if (!this.checkBoxX5.Checked)
                {
                    this.fas = "t";
                }
                // int.Parse throws on text such as "15s", an empty box or "3000000000" (past the
                // Int32 range), and this skips Close; "-5" parses and is accepted. The flags were
                // already set before any throw.
                int num = int.Parse(this.textBoxX1.Text.ToString());
                base.Visible = false;
                base.Close();
            }
            catch (Exception)
            {
                MessageBoxEx.Show("Enter numeric value as time limit", "ALERT", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
        }

        private void checkBoxX1_CheckedChanged(object sender, EventArgs e)
        {
        }

        private void checkBoxX2_CheckedChanged(object sender, EventArgs e)
        {
        }

        private void checkBoxX3_CheckedChanged(object sender, EventArgs e)
        {
        }

        private void checkBoxX4_CheckedChanged(object sender, EventArgs e)
        {
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void Form5_Load(object sender, EventArgs e)
        {
            RibbonPredefinedColorSchemes.ChangeOffice2007ColorTable(this, eOffice2007ColorScheme.Blue);
            if ((Properties.Settings.Default.Licen == null) || (Properties.Settings.Default.Licen == ""))
            {
                this.Text = "BoxxerMail Re-brandable EmailExtractor Freeware";
            }
            else
            {
                this.Text = "BoxxerMail Re-brandable EmailExtractor-pro version";
            }
        }

        /// <summary>
        /// Every source box starts checked and the time box starts at "15", so pressing save
        /// without changes leaves all five flags null and the text at 15.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager manager = new ComponentResourceManager(typeof(Form5));
            this.buttonItem1 = new ButtonItem();
            this.labelX1 = new LabelX();
            this.checkBoxX1 = new CheckBoxX();
            this.checkBoxX2 = new CheckBoxX();
            this.checkBoxX3 = new CheckBoxX();
            this.checkBoxX4 = new CheckBoxX();
            this.buttonX1 = new ButtonX();
            this.labelX2 = new LabelX();
            this.labelX3 = new LabelX();
            this.textBoxX1 = new TextBoxX();
            this.checkBoxX5 = new CheckBoxX();
            base.SuspendLayout();
            this.buttonItem1.AutoExpandOnClick = true;
            this.buttonItem1.ImagePaddingHorizontal = 8;
            this.buttonItem1.Name = "buttonItem1";
            this.buttonItem1.Text = "buttonItem1";
            this.labelX1.Location = new Point(12, 0x65);
            this.labelX1.Name = "labelX1";
            this.labelX1.Size = new Size(0x181, 0x17);
            this.labelX1.TabIndex = 0;
            this.labelX1.Text = "Extract email ids from following search engines<b>(Available only in pro version)</b>";
            this.labelX1.Click += new EventHandler(this.labelX1_Click);
            this.checkBoxX1.Checked = true;
            this.checkBoxX1.CheckState = CheckState.Checked;
            this.checkBoxX1.CheckValue = "Y";
            this.checkBoxX1.Location = new Point(0x27, 0x95);
            this.checkBoxX1.Name = "checkBoxX1";
            this.checkBoxX1.Size = new Size(0x4b, 0x17);
            this.checkBoxX1.TabIndex = 1;
            this.checkBoxX1.Text = "Google";
            this.checkBoxX1.CheckedChanged += new EventHandler(this.checkBoxX1_CheckedChanged);
            this.checkBoxX2.Checked = true;
            this.checkBoxX2.CheckState = CheckState.Checked;
            this.checkBoxX2.CheckValue = "Y";
            this.checkBoxX2.Location = new Point(0x95, 0x95);
            this.checkBoxX2.Name = "checkBoxX2";
            this.checkBoxX2.Size = new Size(0x4b, 0x17);
            this.checkBoxX2.TabIndex = 2;
            this.checkBoxX2.Text = "Bing";
            this.checkBoxX2.CheckedChanged += new EventHandler(this.checkBoxX2_CheckedChanged);
            this.checkBoxX3.Checked = true;
            this.checkBoxX3.CheckState = CheckState.Checked;
            this.checkBoxX3.CheckValue = "Y";
            this.checkBoxX3.Location = new Point(0x27, 0xc2);
            this.checkBoxX3.Name = "checkBoxX3";
            this.checkBoxX3.Size = new Size(0x4b, 0x17);
            this.checkBoxX3.TabIndex = 3;
            this.checkBoxX3.Text = "Yahoo";
            this.checkBoxX3.CheckedChanged += new EventHandler(this.checkBoxX3_CheckedChanged);
            this.checkBoxX4.Checked = true;
            this.checkBoxX4.CheckState = CheckState.Checked;
            this.checkBoxX4.CheckValue = "Y";
            this.checkBoxX4.Location = new Point(0x99, 0xc2);
            this.checkBoxX4.Name = "checkBoxX4";
            this.checkBoxX4.Size = new Size(110, 0x17);
            this.checkBoxX4.TabIndex = 4;
            this.checkBoxX4.Text = "Speed booster";
            this.checkBoxX4.CheckedChanged += new EventHandler(this.checkBoxX4_CheckedChanged);
            this.buttonX1.AccessibleRole = AccessibleRole.PushButton;
            this.buttonX1.ColorTable = eButtonColor.OrangeWithBackground;
            this.buttonX1.Location = new Point(0x8d, 0xef);
            this.buttonX1.Name = "buttonX1";
            this.buttonX1.Size = new Size(0x4b, 0x17);
            this.buttonX1.TabIndex = 5;
            this.buttonX1.Text = "Save";
            this.buttonX1.Click += new EventHandler(this.buttonX1_Click);
            this.labelX2.Location = new Point(3, 0x2d);
            this.labelX2.Name = "labelX2";
            this.labelX2.Size = new Size(0xa3, 0x17);
            this.labelX2.TabIndex = 6;
            this.labelX2.Text = "If a web page takes longer than";
            this.labelX3.Location = new Point(0xe1, 0x2d);
            this.labelX3.Name = "labelX3";
            this.labelX3.Size = new Size(0xd1, 0x17);
            this.labelX3.TabIndex = 7;
            this.labelX3.Text = "seconds to respond skip to the next one";
            this.textBoxX1.Border.Class = "TextBoxBorder";
            this.textBoxX1.Location = new Point(0xac, 0x30);
            this.textBoxX1.Name = "textBoxX1";
            this.textBoxX1.Size = new Size(0x2c, 20);
            this.textBoxX1.TabIndex = 8;
            this.textBoxX1.Text = "15";
            this.checkBoxX5.Checked = true;
            this.checkBoxX5.CheckState = CheckState.Checked;
            this.checkBoxX5.CheckValue = "Y";
            this.checkBoxX5.Location = new Point(260, 0x95);
            this.checkBoxX5.Name = "checkBoxX5";
            this.checkBoxX5.Size = new Size(0x4b, 0x17);
            this.checkBoxX5.TabIndex = 9;
            this.checkBoxX5.Text = "Ask";
            base.AutoScaleDimensions = new SizeF(6f, 13f);
            base.AutoScaleMode = AutoScaleMode.Font;
            base.ClientSize = new Size(0x1ab, 0x11e);
            base.Controls.Add(this.checkBoxX5);
            base.Controls.Add(this.textBoxX1);
            base.Controls.Add(this.labelX3);
            base.Controls.Add(this.labelX2);
            base.Controls.Add(this.buttonX1);
            base.Controls.Add(this.checkBoxX4);
            base.Controls.Add(this.checkBoxX3);
            base.Controls.Add(this.checkBoxX2);
            base.Controls.Add(this.checkBoxX1);
            base.Controls.Add(this.labelX1);
            base.Icon = (Icon) manager.GetObject("$this.Icon");
            base.MaximizeBox = false;
            base.MinimizeBox = false;
            base.Name = "Form5";
            base.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "BoxxerMail Re-brandable Email Extractor Freeware";
            this.Load += new EventHandler(this.Form5_Load);
            base.ResumeLayout(false);
        }

        private void labelX1_Click(object sender, EventArgs e)
        {
        }
    }
}
