/*
 * A fixed-size dialog with one label and an OK button that closes it. It sets no fields and
 * returns nothing, so showing it only displays the message.
 */
namespace design
{
    using DevComponents.DotNetBar;
    using System;
    using System.Drawing;
    using System.Windows.Forms;

    /// <summary>Notice shown once after the main window opens: what the free version allows.</summary>
    public class Notice : Office2007Form
    {
        private LabelX labelX1;
        private ButtonX buttonX1;

        public Notice()
        {
            this.InitializeComponent();
        }

        private void buttonX1_Click(object sender, EventArgs e)
        {
            base.Close();
        }

        private void InitializeComponent()
        {
            this.labelX1 = new LabelX();
            this.buttonX1 = new ButtonX();
            base.SuspendLayout();
            this.labelX1.Location = new Point(12, 9);
            this.labelX1.Size = new Size(360, 60);
            this.labelX1.Text = "The free version extracts up to 50 email ids per task. Register the pro version to extract unlimited email ids.";
            this.buttonX1.ColorTable = eButtonColor.OrangeWithBackground;
            this.buttonX1.Location = new Point(297, 75);
            this.buttonX1.Size = new Size(75, 23);
            this.buttonX1.Text = "OK";
            this.buttonX1.Click += new EventHandler(this.buttonX1_Click);
            base.ClientSize = new Size(384, 110);
            base.Controls.Add(this.labelX1);
            base.Controls.Add(this.buttonX1);
            base.FormBorderStyle = FormBorderStyle.FixedDialog;
            base.MaximizeBox = false;
            base.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "Notice";
            base.ResumeLayout(false);
        }
    }
}
