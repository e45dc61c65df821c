/*
 * Menu and button handlers of the main form that turn result grids into text, hand that text to a
 * new Form2 and show it. They also open the settings and filter dialogs, reset the POP3 panel and
 * close the window. Each export writes either a one-column list from the Email column or a
 * comma-separated table whose first line comes from the grid's column headers, with every line
 * ending in CRLF. Grids that keep the user add-row have a placeholder row at the end, so those
 * exports skip the last row. The handlers share form fields such as reg, dexp, the three filter
 * arrays and the POP3 counters with the rest of Form1. The dialogs report back only through the
 * VisibleChanged handlers subscribed here.
 */
using System;
using System.Windows.Forms;
using DevComponents.DotNetBar;
using MySql.Data.MySqlClient;
using System.Data.SqlClient;
using System.Configuration.Install;
using System.Linq;



namespace design
{
    public partial class Form1 : Office2007RibbonForm
    {
        #region PopExtractor
        /// <summary>
        /// Resets the POP3 tab so a new mailbox run can start: its Start, Reset, Stop and Export
        /// buttons are enabled again, the result grid is emptied, the user and password boxes are
        /// cleared and the POP3 counters and stored addresses are wiped.
        /// </summary>
        private void buttonX41_Click(object sender, EventArgs e)
        {

            buttonX39.Enabled = true;
            buttonX41.Enabled = true;
            buttonX40.Enabled = true;
            buttonX42.Enabled = true;
            // Rows.Clear leaves this grid's add-row placeholder in place, so afterwards the Count
            // < 2 test in buttonX42_Click treats the grid as empty again.
            this.dataGridViewX6.Rows.Clear();
            this.textBoxX10.Text = "";
            this.textBoxX11.Text = "";
            // Both counters go back to zero together with the grid, so they stay in step with the
            // now empty results.
            popemailcount = 0;
            bck7 = 0;
            // Array.Clear sets every slot of popemail to its default value but keeps the array and
            // its length. popemail must therefore already be allocated, because a null array makes
            // this call throw.
            Array.Clear(popemail, 0, popemail.Length);
           
        }

        private void ribbonTabItem9_Click(object sender, EventArgs e)
        {
            
        }
#endregion PopExtractor
        #region Setting
        /// <summary>
        /// Opens the settings dialog filled in from the current form fields. The window title is
        /// first set to the free or the pro caption, depending on reg.
        /// </summary>
        private void buttonItem7_Click(object sender, EventArgs e)
        {
            if (reg==false)
            { this.Text = "BoxxerMail Re-brandable EmailExtractor Freeware"; }
            else
            { this.Text = "BoxxerMail Re-brandable EmailExtractor-pro version"; }
            // A new Form5 is created on every click, so opening Settings twice gives two separate
            // dialogs, each with its own copy of the values.
            Form5 f5 = new Form5();

            // Each of the five fields checked here unchecks its matching Form5 check box only when
            // it holds exactly the string "t". Any other value, null included, leaves that box in
            // whatever state Form5 starts it with.
            if (fgo == "t")
            {
                f5.checkBoxX1.Checked = false;
            }
            if (fbi == "t")
            {
                f5.checkBoxX2.Checked = false;
            }

            if (fya == "t")
            {
                f5.checkBoxX3.Checked = false;
            }

            if (fsk == "t")
            {
                f5.checkBoxX4.Checked = false;
            }

            if (fas == "t")
            {
                f5.checkBoxX5.Checked = false;
            }

            // timeout is shown as text, so an int of 30 appears as "30". Nothing in this method
            // reads the dialog's values back; changes come back only through Form5_VisibleChanged.
            f5.textBoxX1.Text = timeout.ToString();
            f5.Show();
            // The handler is attached after Show, which has already made the dialog visible, so it
            // misses that first change and reacts only to later ones, such as the dialog being
            // hidden.
            f5.VisibleChanged += new EventHandler(Form5_VisibleChanged);
        }
#endregion Setting
        #region Filter

        /// <summary>
        /// Opens a new filter dialog and fills its three list boxes from the string arrays list1,
        /// list2 and list3, one array per box.
        /// </summary>
        private void buttonItem8_Click(object sender, EventArgs e)
        {
            if (reg == false)
            { this.Text = "BoxxerMail Re-brandable EmailExtractor Freeware"; }
            else
            { this.Text = "BoxxerMail Re-brandable EmailExtractor-pro version"; }
            filter ft = new filter();
            // flcount counts how many times the dialog has been opened. From the second opening
            // on, the new dialog's lists are emptied before filling; on the first opening, any
            // items the filter form puts there itself are kept.
            if (flcount > 0)
            {
                ft.listBox1.Items.Clear();
                ft.listBox2.Items.Clear();
                ft.listBox3.Items.Clear();
            }
            // The counter goes up on every click before the lists are filled, so only the very
            // first opening skips the clearing step.
            flcount++;
            // Each array is read as a packed prefix and copying stops at the first null. For
            // example, list1 = {"a", "b", null, "c"} puts only "a" and "b" in the box. An array
            // with no null is copied in full.
            for (int i = 0; i < list1.Length; i++)
            {
                if (list1[i] != null)
                    ft.listBox1.Items.Add(list1[i]);
                else
                    break;
            }
            for (int i = 0; i < list2.Length; i++)
            {
                if (list2[i] != null)
                    ft.listBox2.Items.Add(list2[i]);
                else
                    break;
            }
            for (int i = 0; i < list3.Length; i++)
            {
                if (list3[i] != null)
                    ft.listBox3.Items.Add(list3[i]);
                else
                    break;
            }
            ft.Show();

            // As with the settings dialog, the handler is attached after Show, so it reacts to
            // later visibility changes rather than to this first display.
            ft.VisibleChanged += new EventHandler(filter_VisibleChanged);
        }

        #endregion Filter

        #region Exit
        private void buttonItem10_Click(object sender, EventArgs e)
        {
            // Close raises the FormClosing event wired in the designer, so Form1_FormClosing runs
            // before the form goes away.
            this.Close();
        }

        private void buttonItem9_Click(object sender, EventArgs e)
        {
            
        }

        #endregion Exit
        #region Text
        /// <summary>
        /// Exports the POP3 results grid as comma-separated text: one header line from the column
        /// headers, then one line per data row.
        /// </summary>
        private void buttonX42_Click(object sender, EventArgs e)
        {
            // This grid keeps its add-row, so a count of one means only the empty placeholder is
            // present and there is nothing to export.
            if (this.dataGridViewX6.Rows.Count < 2)
            {
                DevComponents.DotNetBar.MessageBoxEx.Show(this, "No email id extracted to save", "Pop3_Alert",
                    MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
            else
            {
                Form2 f2 = new Form2();
                // Headers are joined with commas and no trailing comma; for this grid's No and
                // Email columns the line reads "No,Email".
                for (int i = 0; i < this.dataGridViewX6.Columns.Count; i++)
                {
                    if (i == this.dataGridViewX6.Columns.Count - 1)
                        f2.sb.Append(this.dataGridViewX6.Columns[i].HeaderText);
                    else
                        f2.sb.Append(this.dataGridViewX6.Columns[i].HeaderText + ',');
                }
                f2.sb.Append("\r\n");
                // Stopping at Count - 1 leaves out the placeholder add-row. Cells are converted
                // with ToString without a null check, so every exported cell must hold a value for
                // the export to finish.
                for (int i = 0; i < this.dataGridViewX6.Rows.Count - 1; i++)
                {
                    for (int j = 0; j < this.dataGridViewX6.Columns.Count; j++)
                    {
                        if (j == this.dataGridViewX6.Columns.Count - 1)
                            f2.sb.Append(this.dataGridViewX6.Rows[i].Cells[j].Value.ToString());
                        else
                            f2.sb.Append(this.dataGridViewX6.Rows[i].Cells[j].Value.ToString() + ',');
                    }
                    f2.sb.Append("\r\n");
                }
                // The finished text is handed over through f2.sb and the new Form2 is shown; this
                // method itself writes nothing to disk.
                f2.Show();
            }
        }

        //save email in text file
        private void buttonItem1_Click_1(object sender, EventArgs e)
        {
            // Website results in text form: only the Email column, at index 2 of No, URL, Email
            // and Phone, is written, under its header.
            if (this.dataGridViewX1.Rows.Count < 2)
            {
                DevComponents.DotNetBar.MessageBoxEx.Show(this, "No email id extracted to save", "Website_Alert",
                    MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
            else
            {
                Form2 f2 = new Form2();
                f2.sb.Append(this.dataGridViewX1.Columns[2].HeaderText);
                f2.sb.Append("\r\n");
                // A row whose email cell is null still gets its CRLF, so the output keeps one line
                // per grid row. For example, three data rows where the second has no email give
                // "Email", "a@x", "" and "b@y".
                for (int i = 0; i < this.dataGridViewX1.Rows.Count - 1; i++)
                {
                    // An exception while reading a row is caught and ignored, and the line break
                    // below is still appended for that row.
                    try
                    {
                        if (this.dataGridViewX1.Rows[i].Cells[2].Value != null)
                        {
                            f2.sb.Append(this.dataGridViewX1.Rows[i].Cells[2].Value.ToString());
                        }
                    }
                    catch (Exception e1)
                    { }
                    f2.sb.Append("\r\n");
                }
                f2.Show();
            }
        }



        //Save in Csv file
        private void buttonItem3_Click(object sender, EventArgs e)
        {
            // Website results in CSV form with all four columns, under the header
            // "No,URL,Email,Phone".
            if (this.dataGridViewX1.Rows.Count < 2)
            {
                DevComponents.DotNetBar.MessageBoxEx.Show(this, "No email id extracted to save", "Website_Alert",
                    MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }

            else
            {
                Form2 f2 = new Form2();
                for (int i = 0; i < this.dataGridViewX1.Columns.Count; i++)
                {

                    if (i == this.dataGridViewX1.Columns.Count - 1)
                        f2.sb.Append(this.dataGridViewX1.Columns[i].HeaderText);
                    else
                        f2.sb.Append(this.dataGridViewX1.Columns[i].HeaderText + ',');
                }
                f2.sb.Append("\r\n");
                for (int i = 0; i < this.dataGridViewX1.Rows.Count - 1; i++)
                {
                    for (int j = 0; j < this.dataGridViewX1.Columns.Count; j++)
                    {

                        // A null cell becomes an empty field: in the last column nothing is
                        // appended, and in the other columns a lone comma keeps the field in
                        // place. Every line therefore has four fields, so a row with only No=1 and
                        // Email=a@x comes out as "1,,a@x,".
                        if (j == this.dataGridViewX1.Columns.Count - 1)
                        {
                            if (this.dataGridViewX1.Rows[i].Cells[j].Value != null)
                            {
                                f2.sb.Append(this.dataGridViewX1.Rows[i].Cells[j].Value.ToString());
                            }
                            else
                            {
                                f2.sb.Append("");
                            }
                        }
                        else
                        {
                            if (this.dataGridViewX1.Rows[i].Cells[j].Value != null)
                            {
                                f2.sb.Append(this.dataGridViewX1.Rows[i].Cells[j].Value.ToString() + ',');
                            }
                            else
                            {
                                f2.sb.Append(',');
                            }
                        }
                    }
                    f2.sb.Append("\r\n");
                }
                f2.Show();
            }

        }

        private void dataGridViewX6_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {

        }


        /// <summary>
        /// Local-file results as CSV from the two columns No and Email, with the same header line
        /// and add-row skipping as the other exports.
        /// </summary>
        private void buttonItem5_Click(object sender, EventArgs e)
        {
            if (this.dataGridViewX2.Rows.Count < 2)
            {
                DevComponents.DotNetBar.MessageBoxEx.Show(this, "No email id extracted to save", "Localfile_Alert",
                    MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }

            else
            {
                Form2 f2 = new Form2();
                for (int i = 0; i < this.dataGridViewX2.Columns.Count; i++)
                {
                    if (i == this.dataGridViewX2.Columns.Count - 1)
                        f2.sb.Append(this.dataGridViewX2.Columns[i].HeaderText);
                    else
                        f2.sb.Append(this.dataGridViewX2.Columns[i].HeaderText + ',');
                }
                f2.sb.Append("\r\n");
                // Like the POP3 export, this reads cells without a null check, so each cell in the
                // exported rows must hold a value.
                for (int i = 0; i < this.dataGridViewX2.Rows.Count-1; i++)
                {
                    for (int j = 0; j < this.dataGridViewX2.Columns.Count; j++)
                    {
                        if (j == this.dataGridViewX2.Columns.Count - 1)
                            f2.sb.Append(this.dataGridViewX2.Rows[i].Cells[j].Value.ToString());
                        else
                            f2.sb.Append(this.dataGridViewX2.Rows[i].Cells[j].Value.ToString() + ',');
                    }
                    f2.sb.Append("\r\n");
                }
                f2.Show();
            }
        }


        /// <summary>
        /// Local-file results as plain text: the Email column, at index 1, written under its header
        /// with one address per line.
        /// </summary>
        private void buttonItem4_Click(object sender, EventArgs e)
        {
            if (this.dataGridViewX2.Rows.Count < 2)
            {
                DevComponents.DotNetBar.MessageBoxEx.Show(this, "No email id extracted to save", "Localfile_Alert",
                    MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
            else
            {
                Form2 f2 = new Form2();
                f2.sb.Append(this.dataGridViewX2.Columns[1].HeaderText);
                f2.sb.Append("\r\n");
                // Value.ToString is called directly here, so every exported row needs an email
                // value.
                for (int i = 0; i < this.dataGridViewX2.Rows.Count - 1; i++)
                {
                    f2.sb.Append(this.dataGridViewX2.Rows[i].Cells[1].Value.ToString());
                    f2.sb.Append("\r\n");
                }
                f2.Show();
            }

        }


        //Save keyword extracted mail in text file.
        private void buttonItem6_Click(object sender, EventArgs e)
        {
            // Keyword results in text form. The whole body sits in a try whose catch ignores any
            // exception, so a failure shows neither a message nor the dialog.
            try
            {
                // The designer turns the add-row off for this grid, so every row is real data and
                // the empty test is below one instead of below two.
                if (this.dataGridViewX3.Rows.Count < 1)
                {
                    DevComponents.DotNetBar.MessageBoxEx.Show(this, "No email id extracted to save", "Keyword_Alert",
                        MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
                else
                {
                    Form2 f2 = new Form2();
                    // Index 2 is the Email column among No, URL, Email, Phone and Keyword.
                    f2.sb.Append(this.dataGridViewX3.Columns[2].HeaderText);
                    f2.sb.Append("\r\n");
                    // For the same reason this loop covers every row instead of stopping at Count
                    // - 1. A null email cell produces an empty line.
                    for (int i = 0; i < this.dataGridViewX3.Rows.Count; i++)
                    {
                        if (this.dataGridViewX3.Rows[i].Cells[2].Value != null)
                        {
                            f2.sb.Append(this.dataGridViewX3.Rows[i].Cells[2].Value.ToString());
                        }
                        else
                        {
                            f2.sb.Append("");
                        }
                        f2.sb.Append("\r\n");
                    }
                    f2.Show();
                }
            }
            catch (Exception e1)
            { }
        }

        //Save keyword extracted mail in csv file.
        private void buttonItem11_Click(object sender, EventArgs e)
        {
            // Keyword results as CSV with all five columns. As in the text form, any exception is
            // caught and dropped without a message.
            try
            {
                if (this.dataGridViewX3.Rows.Count < 1)
                {
                    DevComponents.DotNetBar.MessageBoxEx.Show(this, "No email id extracted to save", "Keyword_Alert",
                        MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
                else
                {
                    Form2 f2 = new Form2();
                    for (int i = 0; i < this.dataGridViewX3.Columns.Count; i++)
                    {
                        if (i == this.dataGridViewX3.Columns.Count - 1)
                            f2.sb.Append(this.dataGridViewX3.Columns[i].HeaderText);
                        else
                            f2.sb.Append(this.dataGridViewX3.Columns[i].HeaderText + ',');
                    }
                    f2.sb.Append("\r\n");
                    // i <= Count - 1 is the same bound as i < Count, so all rows are written,
                    // which fits a grid without a placeholder row.
                    for (int i = 0; i <= this.dataGridViewX3.Rows.Count - 1; i++)
                    {
                        for (int j = 0; j < this.dataGridViewX3.Columns.Count; j++)
                        {
                            // Null cells keep their field position as in the website CSV, so each
                            // line has five fields separated by four commas.
                            if (j == this.dataGridViewX3.Columns.Count - 1)
                            {
                                if (this.dataGridViewX3.Rows[i].Cells[j].Value != null)
                                {
                                    f2.sb.Append(this.dataGridViewX3.Rows[i].Cells[j].Value.ToString());
                                }
                                else
                                {
                                    f2.sb.Append("");
                                }
                            }
                            else
                            {
                                if (this.dataGridViewX3.Rows[i].Cells[j].Value != null)
                                {
                                    f2.sb.Append(this.dataGridViewX3.Rows[i].Cells[j].Value.ToString() + ',');
                                }
                                else
                                {
                                    f2.sb.Append(',');
                                }
                            }
                        }
                        f2.sb.Append("\r\n");
                    }
                    f2.Show();
                }
            }
            catch (Exception e1)
            { }
        }

        /// <summary>
        /// Database results as CSV, but only while dexp is true; when it is false the click does
        /// nothing and shows no message.
        /// </summary>
        private void buttonX31_Click(object sender, EventArgs e)
        {
            if (dexp == true)
            {
                if (this.dataGridViewX4.Rows.Count < 1)
                {
                    DevComponents.DotNetBar.MessageBoxEx.Show(this, "No email id extracted to save", "Database_Alert",
                        MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
                else
                {
                    Form2 f2 = new Form2();

                    // The header line for this grid's No, Email and Phone columns reads
                    // "No,Email,Phone".
                    for (int i = 0; i < this.dataGridViewX4.Columns.Count; i++)
                    {
                        if (i == this.dataGridViewX4.Columns.Count - 1)
                            f2.sb.Append(this.dataGridViewX4.Columns[i].HeaderText);
                        else
                            f2.sb.Append(this.dataGridViewX4.Columns[i].HeaderText + ',');
                    }
                    f2.sb.Append("\r\n");
                    // The loop stops at Count - 1 to leave out the add-row, which this grid keeps
                    // because the designer does not turn it off.
                    for (int i = 0; i <this.dataGridViewX4.Rows.Count - 1; i++)
                    {
                        for (int j = 0; j < this.dataGridViewX4.Columns.Count; j++)
                        {
                            // Null cells become empty fields, so a row with no phone number comes
                            // out as "3,a@x,".
                            if (j == this.dataGridViewX4.Columns.Count - 1)
                            {
                                if (this.dataGridViewX4.Rows[i].Cells[j].Value != null)
                                { f2.sb.Append(this.dataGridViewX4.Rows[i].Cells[j].Value.ToString()); }
                                else
                                { f2.sb.Append(""); }
                            }
                            else
                            {
                                if (this.dataGridViewX4.Rows[i].Cells[j].Value != null)
                                { f2.sb.Append(this.dataGridViewX4.Rows[i].Cells[j].Value.ToString() + ','); }
                               
                                else 
                                { f2.sb.Append(","); }
                            }
                        }
                        f2.sb.Append("\r\n");
                    }
                    f2.Show();
                }
            }
            
        }

        #region Database Export
        /// <summary>
        /// Database results as text: the Email column, at index 1, under its header, with one line
        /// per row and an empty line for a null cell.
        /// </summary>
        private void buttonItem12_Click(object sender, EventArgs e)
        {
            if (this.dataGridViewX4.Rows.Count < 1)
            {
                DevComponents.DotNetBar.MessageBoxEx.Show(this, "No email id extracted to save", "Database_Alert",
                    MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
            else
            {
                Form2 f2 = new Form2();
                f2.sb.Append(this.dataGridViewX4.Columns[1].HeaderText);
                f2.sb.Append("\r\n");
                for (int i = 0; i < this.dataGridViewX4.Rows.Count - 1; i++)
                {
                    if (this.dataGridViewX4.Rows[i].Cells[1].Value != null)
                    {
                        f2.sb.Append(this.dataGridViewX4.Rows[i].Cells[1].Value.ToString());
                    }
                    else
                    {
                        f2.sb.Append("");
                    }
                    f2.sb.Append("\r\n");
                }
                f2.Show();
            }
        }



        /// <summary>
        /// Produces the same CSV layout as buttonX31_Click, but runs from a drop-down item and does
        /// not check dexp.
        /// </summary>
        private void buttonItem13_Click(object sender, EventArgs e)
        {
            if (this.dataGridViewX4.Rows.Count < 1)
            {
                DevComponents.DotNetBar.MessageBoxEx.Show(this, "No email id extracted to save", "Database_Alert",
                    MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
            else
            {
                Form2 f2 = new Form2();

                for (int i = 0; i < this.dataGridViewX4.Columns.Count; i++)
                {
                    if (i == this.dataGridViewX4.Columns.Count - 1)
                        f2.sb.Append(this.dataGridViewX4.Columns[i].HeaderText);
                    else
                        f2.sb.Append(this.dataGridViewX4.Columns[i].HeaderText + ',');
                }
                f2.sb.Append("\r\n");
                for (int i = 0; i < this.dataGridViewX4.Rows.Count - 1; i++)
                {
                    for (int j = 0; j < this.dataGridViewX4.Columns.Count; j++)
                    {
                        if (j == this.dataGridViewX4.Columns.Count - 1)
                        {
                            if (this.dataGridViewX4.Rows[i].Cells[j].Value != null)
                            {
                                f2.sb.Append(this.dataGridViewX4.Rows[i].Cells[j].Value.ToString());
                            }
                            else
                            {
                                f2.sb.Append("");
                            }
                        }
                        else
                        {
                            if (this.dataGridViewX4.Rows[i].Cells[j].Value != null)
                            {
                                f2.sb.Append(this.dataGridViewX4.Rows[i].Cells[j].Value.ToString() + ',');
                            }
                            else
                            {
                                f2.sb.Append(',');
                            }
                        }
                    }
                    f2.sb.Append("\r\n");
                }
                f2.Show();
            }
        }

        /// <summary>
        /// Text export identical to buttonItem12_Click. Both read dataGridViewX4, so the menus
        /// under the different database tabs export the same grid.
        /// </summary>
        private void buttonItem14_Click(object sender, EventArgs e)
        {
            if (this.dataGridViewX4.Rows.Count < 1)
            {
                DevComponents.DotNetBar.MessageBoxEx.Show(this, "No email id extracted to save", "Database_Alert",
                    MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
            else
            {
                Form2 f2 = new Form2();
                f2.sb.Append(this.dataGridViewX4.Columns[1].HeaderText);
                f2.sb.Append("\r\n");
                for (int i = 0; i < this.dataGridViewX4.Rows.Count - 1; i++)
                {
                    if (this.dataGridViewX4.Rows[i].Cells[1].Value != null)
                    {
                        f2.sb.Append(this.dataGridViewX4.Rows[i].Cells[1].Value.ToString());
                    }
                    else
                    {
                        f2.sb.Append("");
                    }
                    f2.sb.Append("\r\n");
                }
                f2.Show();
            }
        }

        /// <summary>
        /// Checks dexp the same way buttonX31_Click does and writes the same CSV from
        /// dataGridViewX4; when dexp is false the click has no effect.
        /// </summary>
        private void buttonX29_Click(object sender, EventArgs e)
        {
            if (dexp == true)
            {
                if (this.dataGridViewX4.Rows.Count < 1)
                {
                    DevComponents.DotNetBar.MessageBoxEx.Show(this, "No email id extracted to save", "Database_Alert",
                        MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
                else
                {
                    Form2 f2 = new Form2();

                    for (int i = 0; i < this.dataGridViewX4.Columns.Count; i++)
                    {
                        if (i == this.dataGridViewX4.Columns.Count - 1)
                            f2.sb.Append(this.dataGridViewX4.Columns[i].HeaderText);
                        else
                            f2.sb.Append(this.dataGridViewX4.Columns[i].HeaderText + ',');
                    }
                    f2.sb.Append("\r\n");
                    for (int i = 0; i < this.dataGridViewX4.Rows.Count - 1; i++)
                    {
                        for (int j = 0; j < this.dataGridViewX4.Columns.Count; j++)
                        {
                            if (j == this.dataGridViewX4.Columns.Count - 1)
                            {
                                if (this.dataGridViewX4.Rows[i].Cells[j].Value != null)
                                {
                                    f2.sb.Append(this.dataGridViewX4.Rows[i].Cells[j].Value.ToString());
                                }
                                else
                                {
                                    f2.sb.Append("");
                                }
                            }
                            else
                            {
                                if (this.dataGridViewX4.Rows[i].Cells[j].Value != null)
                                {
                                    f2.sb.Append(this.dataGridViewX4.Rows[i].Cells[j].Value.ToString() + ',');
                                }
                                else
                                {
                                    f2.sb.Append(",");
                                }
                            }
                        }
                        f2.sb.Append("\r\n");
                    }
                    f2.Show();
                }
            }
           
        }

        

        /// <summary>
        /// CSV export of dataGridViewX4 that does not check dexp, matching buttonItem13_Click line
        /// for line, including the null-to-empty-field handling.
        /// </summary>
        private void buttonItem15_Click(object sender, EventArgs e)
        {
            if (this.dataGridViewX4.Rows.Count < 1)
            {
                DevComponents.DotNetBar.MessageBoxEx.Show(this, "No email id extracted to save", "Database_Alert",
                    MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
            else
            {
                Form2 f2 = new Form2();

                for (int i = 0; i < this.dataGridViewX4.Columns.Count; i++)
                {
                    if (i == this.dataGridViewX4.Columns.Count - 1)
                        f2.sb.Append(this.dataGridViewX4.Columns[i].HeaderText);
                    else
                        f2.sb.Append(this.dataGridViewX4.Columns[i].HeaderText + ',');
                }
                f2.sb.Append("\r\n");
                for (int i = 0; i < this.dataGridViewX4.Rows.Count - 1; i++)
                {
                    for (int j = 0; j < this.dataGridViewX4.Columns.Count; j++)
                    {
                        if (j == this.dataGridViewX4.Columns.Count - 1)
                        {
                            if (this.dataGridViewX4.Rows[i].Cells[j].Value != null)
                            {
                                f2.sb.Append(this.dataGridViewX4.Rows[i].Cells[j].Value.ToString());
                            }
                            else
                            {
                                f2.sb.Append("");
                            }
                        }
                        else
                        {
                            if (this.dataGridViewX4.Rows[i].Cells[j].Value != null)
                            {
                                f2.sb.Append(this.dataGridViewX4.Rows[i].Cells[j].Value.ToString() + ',');
                            }
                            else
                            {
                                f2.sb.Append(",");
                            }
                        }
                    }
                    f2.sb.Append("\r\n");
                }
                f2.Show();
            }
        }
#endregion Database Export
        #endregion Text

    }
}
