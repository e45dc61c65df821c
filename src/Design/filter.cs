namespace design
{
    using DevComponents.DotNetBar;
    using DevComponents.DotNetBar.Controls;
    using System;
    using System.Drawing;
    using System.Windows.Forms;

    /// <summary>
    /// Exclusion lists: listBox1 holds parts of e-mail ids to leave out, listBox2 and listBox3
    /// parts of links not to follow (sites, then file types). OK hides the form, and the caller
    /// copies the lists when it is hidden.
    /// </summary>
    public class filter : Office2007Form
    {
        public ListBox listBox1;
        public ListBox listBox2;
        public ListBox listBox3;
        private ButtonX buttonX1;

        public filter()
        {
            this.InitializeComponent();
            this.listBox1.Items.AddRange(new object[] { ".png", ".jpg", ".gif" });
            this.listBox3.Items.AddRange(new object[] { ".jpg", ".gif", ".png", ".pdf", ".zip", ".exe" });
        }

        private void buttonX1_Click(object sender, EventArgs e)
        {
            base.Visible = false;
        }

        /// <summary>Lays out one list with its caption, entry box and Add/Remove buttons.</summary>
        private ListBox AddList(int x, string caption)
        {
            LabelX label = new LabelX();
            TextBoxX text = new TextBoxX();
            ButtonX add = new ButtonX();
            ButtonX remove = new ButtonX();
            ListBox list = new ListBox();
            label.Location = new Point(x, 9);
            label.Size = new Size(180, 23);
            label.Text = caption;
            text.Border.Class = "TextBoxBorder";
            text.Location = new Point(x, 35);
            text.Size = new Size(180, 20);
            add.Location = new Point(x, 61);
            add.Size = new Size(87, 23);
            add.Text = "Add";
            add.Click += delegate
            {
                if (text.Text.Trim() != "")
                {
                    list.Items.Add(text.Text.Trim());
                    text.Clear();
                }
            };
            remove.Location = new Point(x + 93, 61);
            remove.Size = new Size(87, 23);
            remove.Text = "Remove";
            remove.Click += delegate
            {
                if (list.SelectedIndex >= 0)
                {
                    list.Items.RemoveAt(list.SelectedIndex);
                }
            };
            list.Location = new Point(x, 90);
            list.Size = new Size(180, 160);
            base.Controls.AddRange(new Control[] { label, text, add, remove, list });
            return list;
        }

        private void InitializeComponent()
        {
            this.buttonX1 = new ButtonX();
            base.SuspendLayout();
            this.listBox1 = this.AddList(12, "Skip e-mail ids containing");
            this.listBox2 = this.AddList(204, "Skip links containing");
            this.listBox3 = this.AddList(396, "Skip links to files");
            this.buttonX1.ColorTable = eButtonColor.OrangeWithBackground;
            this.buttonX1.Location = new Point(501, 262);
            this.buttonX1.Size = new Size(75, 23);
            this.buttonX1.Text = "OK";
            this.buttonX1.Click += new EventHandler(this.buttonX1_Click);
            base.ClientSize = new Size(588, 297);
            base.Controls.Add(this.buttonX1);
            base.FormBorderStyle = FormBorderStyle.FixedDialog;
            base.MaximizeBox = false;
            base.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "Filters";
            base.ResumeLayout(false);
        }
    }
}
