/*
 * Checks a typed licence key against a remote SQL Server table and, on a match, saves it in the
 * application settings. The Register handler trims the text, queries for an approved row with that
 * key, and sets regs from the row count. It then either saves the key and closes, or reports
 * failure and leaves the dialog open for another try. Cancel closes without changing regs.
 */
namespace design
{
    using DevComponents.DotNetBar;
    using DevComponents.DotNetBar.Controls;
    using System;
    using System.Data;
    using System.Data.SqlClient;
    using System.Drawing;
    using System.Windows.Forms;

    /// <summary>
    /// Registration dialog. The key is checked against the licence database as Form1_Load checks
    /// the saved serial; regs tells the caller whether it was approved, and an approved key is
    /// kept as FullVersionSerial.
    /// </summary>
    public class Form4 : Office2007Form
    {
        /// <summary>
        /// Stays false until a Register click finds a matching row. Any lookup failure, including a
        /// connection or query exception, resets it to false, so a caller reads true only after a
        /// successful match.
        /// </summary>
        public bool regs;
        private LabelX labelX1;
        private TextBoxX textBoxX1;
        private ButtonX buttonX1;
        private ButtonX buttonX2;

        public Form4()
        {
            this.InitializeComponent();
        }

        private void buttonX1_Click(object sender, EventArgs e)
        {
            string key = this.textBoxX1.Text.Trim();
            if (key == "")
            {
                MessageBoxEx.Show((IWin32Window)this, "Please enter License key");
                return;
            }
            try
            {
                // The server name is read from the LicenceServer setting at run time, so the
                // database queried can change without rebuilding.
                SqlConnection conn = new SqlConnection("Server=" + Properties.Settings.Default.LicenceServer + "; Database=extractor;User ID=<db-user>;Password=<db-password>");
                conn.Open();
                SqlCommand cmd = new SqlCommand("select * from ext_customer where ext_lic_key=@key and key_approved='True'", conn);
                cmd.Parameters.AddWithValue("@key", key);
                DataSet ds = new DataSet();
                new SqlDataAdapter(cmd).Fill(ds);
                conn.Close();
                // Any returned row counts as approval, because the key_approved test is already in
                // the WHERE clause. An unapproved or unknown key gives zero rows.
                this.regs = ds.Tables[0].Rows.Count > 0;
            }
            catch (Exception)
            {
                this.regs = false;
            }
            if (this.regs)
            {
                Properties.Settings.Default.FullVersionSerial = key;
                Properties.Settings.Default.Save();
                MessageBoxEx.Show(this, "Thank you for registering", "Registration", MessageBoxButtons.OK, MessageBoxIcon.Information);
                base.Close();
            }
            else
            {
                MessageBoxEx.Show(this, "The licence key could not be verified", "Registration", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
        }

        private void buttonX2_Click(object sender, EventArgs e)
        {
            base.Close();
        }

        private void InitializeComponent()
        {
            this.labelX1 = new LabelX();
            this.textBoxX1 = new TextBoxX();
            this.buttonX1 = new ButtonX();
            this.buttonX2 = new ButtonX();
            base.SuspendLayout();
            this.labelX1.Location = new Point(12, 12);
            this.labelX1.Size = new Size(300, 23);
            this.labelX1.Text = "Enter your licence key";
            this.textBoxX1.Border.Class = "TextBoxBorder";
            this.textBoxX1.Location = new Point(12, 40);
            this.textBoxX1.Size = new Size(330, 20);
            this.textBoxX1.TabIndex = 0;
            this.buttonX1.ColorTable = eButtonColor.OrangeWithBackground;
            this.buttonX1.Location = new Point(186, 72);
            this.buttonX1.Size = new Size(75, 23);
            this.buttonX1.TabIndex = 1;
            this.buttonX1.Text = "Register";
            this.buttonX1.Click += new EventHandler(this.buttonX1_Click);
            this.buttonX2.ColorTable = eButtonColor.OrangeWithBackground;
            this.buttonX2.Location = new Point(267, 72);
            this.buttonX2.Size = new Size(75, 23);
            this.buttonX2.TabIndex = 2;
            this.buttonX2.Text = "Cancel";
            this.buttonX2.Click += new EventHandler(this.buttonX2_Click);
            base.AcceptButton = this.buttonX1;
            base.ClientSize = new Size(354, 107);
            base.Controls.Add(this.labelX1);
            base.Controls.Add(this.textBoxX1);
            base.Controls.Add(this.buttonX1);
            base.Controls.Add(this.buttonX2);
            base.FormBorderStyle = FormBorderStyle.FixedDialog;
            base.MaximizeBox = false;
            base.MinimizeBox = false;
            base.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "Register";
            base.ResumeLayout(false);
        }
    }
}
