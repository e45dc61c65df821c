namespace design
{
    using DevComponents.DotNetBar;
    using DevComponents.DotNetBar.Controls;
    using System;
    using System.Drawing;
    using System.Windows.Forms;

    /// <summary>Help shown when the Help tab is chosen: what each tab does.</summary>
    public class help : Office2007Form
    {
        protected TextBoxX textBoxX1;
        private ButtonX buttonX1;

        public help()
        {
            this.InitializeComponent();
        }

        private void buttonX1_Click(object sender, EventArgs e)
        {
            base.Close();
        }

        private void InitializeComponent()
        {
            this.textBoxX1 = new TextBoxX();
            this.buttonX1 = new ButtonX();
            base.SuspendLayout();
            this.textBoxX1.Location = new Point(12, 12);
            this.textBoxX1.Multiline = true;
            this.textBoxX1.ReadOnly = true;
            this.textBoxX1.ScrollBars = ScrollBars.Vertical;
            this.textBoxX1.Size = new Size(460, 260);
            this.textBoxX1.TabStop = false;
            this.textBoxX1.Text = "Website: enter a URL or import a list, choose the depth and links per page, then Start. E-mail ids and phone numbers found on the pages fill the grid.\r\n\r\n" +
                "Keywords: enter keywords (or Add Keywords), then Start. The search engines chosen in Settings are searched and the result pages scanned.\r\n\r\n" +
                "File: browse to an .xlsx or text file and Start to list the e-mail ids it holds.\r\n\r\n" +
                "Database: connect to an MS SQL, MySQL or MS Access database and pick a table.\r\n\r\n" +
                "Verify: load a list of e-mail ids and check each domain's mail server.\r\n\r\n" +
                "POP3: load a mailbox's settings, enter your user name and password and Start to list the senders.\r\n\r\n" +
                "Each grid is saved as CSV or text with its Export button.";
            this.buttonX1.ColorTable = eButtonColor.OrangeWithBackground;
            this.buttonX1.Location = new Point(397, 282);
            this.buttonX1.Size = new Size(75, 23);
            this.buttonX1.Text = "Close";
            this.buttonX1.Click += new EventHandler(this.buttonX1_Click);
            base.ClientSize = new Size(484, 317);
            base.Controls.Add(this.textBoxX1);
            base.Controls.Add(this.buttonX1);
            base.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "Help";
            base.ResumeLayout(false);
        }
    }
}
