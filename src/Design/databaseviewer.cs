namespace design
{
    using DevComponents.DotNetBar;
    using System;
    using System.Drawing;
    using System.Windows.Forms;

    /// <summary>
    /// Table picker of the database tab: the caller fills cmb1 with the tables. Extract keeps the
    /// chosen table in tableselect, Cancel sets "no"; either hides the form for the caller.
    /// </summary>
    public class databaseviewer : Office2007Form
    {
        public ComboBox cmb1;
        public string tableselect = "";
        private LabelX labelX1;
        private ButtonX buttonX1;
        private ButtonX buttonX2;

        public databaseviewer()
        {
            this.InitializeComponent();
        }

        private void buttonX1_Click(object sender, EventArgs e)
        {
            this.tableselect = this.cmb1.Text;
            base.Visible = false;
        }

        private void buttonX2_Click(object sender, EventArgs e)
        {
            this.tableselect = "no";
            base.Visible = false;
        }

        private void InitializeComponent()
        {
            this.labelX1 = new LabelX();
            this.cmb1 = new ComboBox();
            this.buttonX1 = new ButtonX();
            this.buttonX2 = new ButtonX();
            base.SuspendLayout();
            this.labelX1.Location = new Point(12, 9);
            this.labelX1.Size = new Size(250, 23);
            this.labelX1.Text = "Select the table to extract from";
            this.cmb1.Location = new Point(12, 35);
            this.cmb1.Size = new Size(250, 21);
            this.cmb1.TabIndex = 0;
            this.buttonX1.ColorTable = eButtonColor.OrangeWithBackground;
            this.buttonX1.Location = new Point(106, 68);
            this.buttonX1.Size = new Size(75, 23);
            this.buttonX1.TabIndex = 1;
            this.buttonX1.Text = "Extract";
            this.buttonX1.Click += new EventHandler(this.buttonX1_Click);
            this.buttonX2.ColorTable = eButtonColor.OrangeWithBackground;
            this.buttonX2.Location = new Point(187, 68);
            this.buttonX2.Size = new Size(75, 23);
            this.buttonX2.TabIndex = 2;
            this.buttonX2.Text = "Cancel";
            this.buttonX2.Click += new EventHandler(this.buttonX2_Click);
            base.ClientSize = new Size(274, 103);
            base.Controls.Add(this.labelX1);
            base.Controls.Add(this.cmb1);
            base.Controls.Add(this.buttonX1);
            base.Controls.Add(this.buttonX2);
            base.FormBorderStyle = FormBorderStyle.FixedDialog;
            base.MaximizeBox = false;
            base.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "Tables";
            base.ResumeLayout(false);
        }
    }
}
