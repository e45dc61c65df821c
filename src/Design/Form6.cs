/*
 * Collects the non-blank, trimmed lines of a multiline box into a fixed array, then hides itself
 * so the caller can read the result.
 */
namespace design
{
    using DevComponents.DotNetBar;
    using DevComponents.DotNetBar.Controls;
    using System;
    using System.Drawing;
    using System.Windows.Forms;

    /// <summary>
    /// Keyword entry: one keyword per line. Add hides the form, and the caller takes the
    /// keywords from keywords1 when it is hidden.
    /// </summary>
    public class Form6 : Office2007Form
    {
        /// <summary>
        /// Holds at most 200 keywords, and further lines are dropped. Unused slots stay null, and a
        /// later Add refills from index 0 without clearing entries beyond the new count.
        /// </summary>
        public string[] keywords1 = new string[200];
        private LabelX labelX1;
        private TextBoxX textBoxX1;
        private ButtonX buttonX1;

        public Form6()
        {
            this.InitializeComponent();
        }

        private void buttonX1_Click(object sender, EventArgs e)
        {
            int n = 0;
            foreach (string line in this.textBoxX1.Lines)
            {
                if (line.Trim() != "" && n < this.keywords1.Length)
                {
                    this.keywords1[n++] = line.Trim();
                }
            }
            base.Visible = false;
        }

        private void InitializeComponent()
        {
            this.labelX1 = new LabelX();
            this.textBoxX1 = new TextBoxX();
            this.buttonX1 = new ButtonX();
            base.SuspendLayout();
            this.labelX1.Location = new Point(12, 9);
            this.labelX1.Size = new Size(300, 23);
            this.labelX1.Text = "Enter keywords, one per line";
            this.textBoxX1.Border.Class = "TextBoxBorder";
            this.textBoxX1.Location = new Point(12, 35);
            this.textBoxX1.Multiline = true;
            this.textBoxX1.AcceptsReturn = true;
            this.textBoxX1.ScrollBars = ScrollBars.Vertical;
            this.textBoxX1.Size = new Size(300, 200);
            this.textBoxX1.TabIndex = 0;
            this.buttonX1.ColorTable = eButtonColor.OrangeWithBackground;
            this.buttonX1.Location = new Point(237, 245);
            this.buttonX1.Size = new Size(75, 23);
            this.buttonX1.TabIndex = 1;
            this.buttonX1.Text = "Add";
            this.buttonX1.Click += new EventHandler(this.buttonX1_Click);
            base.ClientSize = new Size(324, 280);
            base.Controls.Add(this.labelX1);
            base.Controls.Add(this.textBoxX1);
            base.Controls.Add(this.buttonX1);
            base.MaximizeBox = false;
            base.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "Keywords";
            base.ResumeLayout(false);
        }
    }
}
