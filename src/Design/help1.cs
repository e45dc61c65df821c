namespace design
{
    using DevComponents.DotNetBar;
    using DevComponents.DotNetBar.Controls;
    using System;
    using System.Drawing;
    using System.Windows.Forms;

    /// <summary>Help topics of the Help menu: settings, filters, limits and registration.</summary>
    public class help1 : Office2007Form
    {
        private TextBoxX textBoxX1;
        private ButtonX buttonX1;

        public help1()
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
            this.textBoxX1.Text = "Settings: the seconds a web page may take before it is skipped, and the search engines the keyword search uses.\r\n\r\n" +
                "Filters: e-mail ids containing an entry of the first list are left out; links containing an entry of the second or third list are not followed.\r\n\r\n" +
                "Pause and Resume hold a running extraction; Stop ends it and keeps the results.\r\n\r\n" +
                "The free version collects up to 50 e-mail ids per task. Register with your licence key to remove the limit.";
            this.buttonX1.ColorTable = eButtonColor.OrangeWithBackground;
            this.buttonX1.Location = new Point(397, 282);
            this.buttonX1.Size = new Size(75, 23);
            this.buttonX1.Text = "Close";
            this.buttonX1.Click += new EventHandler(this.buttonX1_Click);
            base.ClientSize = new Size(484, 317);
            base.Controls.Add(this.textBoxX1);
            base.Controls.Add(this.buttonX1);
            base.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "Help topics";
            base.ResumeLayout(false);
        }
    }
}
