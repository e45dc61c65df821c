/*
 * Shows a save step for text built elsewhere: other code fills the public sb, and the first button
 * asks for a CSV or TXT path and writes all of sb's text there. On success the form reports and
 * closes; if opening or writing the file fails, it reports and stays open so another path can be
 * tried. The second button closes without writing. On load the form takes a blue color scheme and
 * picks its title by whether the Licen setting is null or empty.
 */
namespace design
{
    using DevComponents.DotNetBar;
    using DevComponents.DotNetBar.Controls;
    using DevComponents.DotNetBar.Rendering;
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.IO;
    using System.Text;
    using System.Windows.Forms;

    public class Form2 : Office2007Form
    {
        public ButtonX buttonX1;
        private ButtonX buttonX2;
        private IContainer components = null;
        private string fname = "";
        /// <summary>
        /// Nothing in this form appends to it; its whole contents are written as one block once a
        /// path is chosen.
        /// </summary>
        public StringBuilder sb = new StringBuilder();
        private SaveFileDialog saveFileDialog1;
        private TextBoxX textBoxX1;

        public Form2()
        {
            this.InitializeComponent();
        }

        private void buttonX1_Click(object sender, EventArgs e)
        {
            this.textBoxX1.Text = "";
            this.fname = "";
            SaveFileDialog dialog = new SaveFileDialog();
            dialog.Filter = "CSV File (*.csv)|*.csv|txt files (*.txt)|*.txt";
            if (dialog.ShowDialog() == DialogResult.OK)
            {
                this.textBoxX1.Text = dialog.FileName.ToString();
                this.fname = dialog.FileName.ToString();
            }
            // fname is set only when the dialog returns OK, so a cancel asks for a location even
            // after a path was picked on an earlier click.
            if (this.fname == "")
            {
                MessageBoxEx.Show("Select location to save", "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
            else
            {
                try
                {
                    // Opening a path that already exists replaces that file's contents, and the
                    // using block releases the file even when Write throws.
                    using (TextWriter writer = new StreamWriter(this.fname))
                    {
                        writer.Flush();
                        writer.Write(this.sb.ToString());
                        writer.Close();
                    }
                    MessageBoxEx.Show("successfully saved the results");
                    // Reached only after the write finished without an exception.
                    base.Close();
                }
                catch (Exception)
                {
                    // Any failure to open or write, for example the file being held open by
                    // another program, lands here and leaves the form open.
                    MessageBoxEx.Show("Please check the file is open", "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
            }
        }

        private void buttonX2_Click(object sender, EventArgs e)
        {
            base.Close();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void Form2_Load(object sender, EventArgs e)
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

        private void InitializeComponent()
        {
            ComponentResourceManager manager = new ComponentResourceManager(typeof(Form2));
            this.textBoxX1 = new TextBoxX();
            this.buttonX1 = new ButtonX();
            this.buttonX2 = new ButtonX();
            this.saveFileDialog1 = new SaveFileDialog();
            base.SuspendLayout();
            this.textBoxX1.Border.Class = "TextBoxBorder";
            manager.ApplyResources(this.textBoxX1, "textBoxX1");
            this.textBoxX1.Name = "textBoxX1";
            this.buttonX1.AccessibleRole = AccessibleRole.PushButton;
            this.buttonX1.ColorTable = eButtonColor.OrangeWithBackground;
            manager.ApplyResources(this.buttonX1, "buttonX1");
            this.buttonX1.Name = "buttonX1";
            this.buttonX1.Click += new EventHandler(this.buttonX1_Click);
            this.buttonX2.AccessibleRole = AccessibleRole.PushButton;
            this.buttonX2.ColorTable = eButtonColor.OrangeWithBackground;
            manager.ApplyResources(this.buttonX2, "buttonX2");
            this.buttonX2.Name = "buttonX2";
            this.buttonX2.Click += new EventHandler(this.buttonX2_Click);
            manager.ApplyResources(this, "$this");
            base.AutoScaleMode = AutoScaleMode.Font;
            base.Controls.Add(this.buttonX2);
            base.Controls.Add(this.buttonX1);
            base.Controls.Add(this.textBoxX1);
            base.EnableGlass = false;
            base.Name = "Form2";
            this.Load += new EventHandler(this.Form2_Load);
            base.ResumeLayout(false);
        }
    }
}
