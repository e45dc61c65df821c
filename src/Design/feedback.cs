namespace design
{
    using DevComponents.DotNetBar;
    using Microsoft.Win32;
    using System;
    using System.Drawing;
    using System.Windows.Forms;

    /// <summary>
    /// Feedback request shown when the main window closes for the first time. Leaving it stores
    /// the HKCU " " value licenses02 that Form1_FormClosing looks for, so it is asked once, and
    /// hides the form, on which the caller closes.
    /// </summary>
    public class feedback : Office2007Form
    {
        private LabelX labelX1;
        private LinkLabel linkLabel1;
        private ButtonX buttonX1;

        public feedback()
        {
            this.InitializeComponent();
        }

        private void feedback_FormClosing(object sender, FormClosingEventArgs e)
        {
            RegistryKey key = Registry.CurrentUser.CreateSubKey(" ");
            key.SetValue("licenses02", DateTime.Now.ToString("yyyy-MM-dd"));
            key.Close();
            // Mono raises no VisibleChanged on Close: hiding first is what tells Form1 to close.
            this.Hide();
        }

        private void buttonX1_Click(object sender, EventArgs e)
        {
            base.Close();
        }

        private void linkLabel1_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start(this.linkLabel1.Text);
            }
            catch (Exception)
            {
            }
        }

        private void InitializeComponent()
        {
            this.labelX1 = new LabelX();
            this.linkLabel1 = new LinkLabel();
            this.buttonX1 = new ButtonX();
            base.SuspendLayout();
            this.labelX1.Location = new Point(12, 9);
            this.labelX1.Size = new Size(360, 40);
            this.labelX1.Text = "Thank you for using the e-mail extractor. Tell us what you think of it at";
            this.linkLabel1.Location = new Point(12, 52);
            this.linkLabel1.Size = new Size(360, 20);
            this.linkLabel1.Text = "http://www.vendor.example/extractor.php";
            this.linkLabel1.LinkClicked += new LinkLabelLinkClickedEventHandler(this.linkLabel1_LinkClicked);
            this.buttonX1.ColorTable = eButtonColor.OrangeWithBackground;
            this.buttonX1.Location = new Point(297, 80);
            this.buttonX1.Size = new Size(75, 23);
            this.buttonX1.Text = "Close";
            this.buttonX1.Click += new EventHandler(this.buttonX1_Click);
            base.ClientSize = new Size(384, 115);
            base.Controls.Add(this.labelX1);
            base.Controls.Add(this.linkLabel1);
            base.Controls.Add(this.buttonX1);
            base.FormBorderStyle = FormBorderStyle.FixedDialog;
            base.MaximizeBox = false;
            base.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "Feedback";
            this.FormClosing += new FormClosingEventHandler(this.feedback_FormClosing);
            base.ResumeLayout(false);
        }
    }
}
