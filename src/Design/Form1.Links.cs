/*
 * Event handlers for the main ribbon form. They copy the contents of dataGridViewX4 or
 * dataGridViewX3 as plain text or comma-separated text, either into a Form2 window through its sb
 * buffer or into a file the user picks. They import web addresses from a spreadsheet or a text
 * file into listBox4, clear the connection fields and the grid, and stop a running verification by
 * flagging and cancelling backgroundWorker5 and backgroundWorker6. Several handlers share the reg
 * flag: while it is false they open Form4 modally and call act() once the dialog reports success.
 * The remaining handlers pass fixed web addresses to the shell.
 */
using System;
using System.Data;
using System.Windows.Forms;
using System.Data.SqlClient;
using System.Net.Mail;
using System.Security;
using System.Text.RegularExpressions;
using System.IO;
using MySql.Data.MySqlClient;
using System.Diagnostics;
using System.Net.NetworkInformation;
using Excel;
using DevComponents.DotNetBar;

namespace design
{
    public partial class Form1 : DevComponents.DotNetBar.Office2007RibbonForm
    {
        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // components is null when the form holds no container-owned components, so the check
            // prevents a null dereference on dispose.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            // The base call runs whether or not disposing is true, so the form's own handle and
            // controls are released on both paths.
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds a single-column text block from the second grid column (index 1): its header
        /// first, then one value per line, and shows it in a Form2 window for copying.
        /// </summary>
        private void buttonItem16_Click(object sender, EventArgs e)
        {
            // An empty grid gets an alert and no Form2 is created.
            if (dataGridViewX4.Rows.Count < 1)
            {
                DevComponents.DotNetBar.MessageBoxEx.Show(this, "No email id extracted to save", "Database_Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
            else
            {
                Form2 f = new Form2();  //Displays the email id for copying
                // Form2 must be filled through sb before Show is called, because the window is
                // displayed straight after the loop and nothing is appended to sb after that.
                f.sb.Append(dataGridViewX4.Columns[1].HeaderText);
                f.sb.Append("\r\n");


                // The bound is Rows.Count - 1, so the row at the highest index is left out; a grid
                // holding 3 rows writes rows 0 and 1.
                for (int i = 0; i < dataGridViewX4.Rows.Count - 1; i++)
                {
                    // A null cell still ends with a line break, so each written row takes one line
                    // and the output keeps the grid's row order.
                    if (dataGridViewX4.Rows[i].Cells[1].Value != null)
                    {
                        f.sb.Append(dataGridViewX4.Rows[i].Cells[1].Value.ToString());
                    }
                    else
                    {
                        f.sb.Append("");
                    }
                    f.sb.Append("\r\n");

                }


                // Show is modeless, so this handler returns while the window stays open.
                f.Show();


            }
        }





        /// <summary>
        /// Copies the whole grid as comma-separated text into a Form2 window: a header line of
        /// column names, then one line per row.
        /// </summary>
        private void buttonItem17_Click(object sender, EventArgs e)
        {
            if (dataGridViewX4.Rows.Count < 1)
            {
                DevComponents.DotNetBar.MessageBoxEx.Show(this, "No email id extracted to save", "Database_Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
            else
            {
                Form2 f = new Form2();  //Displays the email id for copying


                // Every header gets a trailing comma except the last one; with headers Name and
                // Email this produces "Name,Email" and then a line break.
                for (int i = 0; i < dataGridViewX4.Columns.Count; i++)
                {
                    if (i == dataGridViewX4.Columns.Count - 1)
                    {
                        f.sb.Append(dataGridViewX4.Columns[i].HeaderText);

                    }
                    else
                    {
                        f.sb.Append(dataGridViewX4.Columns[i].HeaderText + ",");

                    }

                }
                f.sb.Append("\r\n");

                // As in the single-column copy, the row at the highest index is not written.
                // Values are not quoted, so a value that contains a comma spreads across extra
                // fields.
                for (int i = 0; i < dataGridViewX4.Rows.Count - 1; i++)
                {
                    for (int j = 0; j < dataGridViewX4.Columns.Count; j++)
                    {
                        // The last column gets no trailing comma. A null cell becomes an empty
                        // field, so a row of (a, null, c) is written as "a,,c".
                        if (j == dataGridViewX4.Columns.Count - 1)
                        {
                            if (dataGridViewX4.Rows[i].Cells[j].Value != null)
                            {
                                f.sb.Append(dataGridViewX4.Rows[i].Cells[j].Value.ToString());
                            }
                            else
                            {
                                f.sb.Append("");
                            }

                        }
                        else
                        {
                            if (dataGridViewX4.Rows[i].Cells[j].Value != null)
                            {
                                f.sb.Append(dataGridViewX4.Rows[i].Cells[j].Value.ToString() + ",");
                            }
                            else
                            {
                                f.sb.Append("" + ",");
                            }

                        }



                    }
                    f.sb.Append("\r\n");

                }

                f.Show();


            }
        }







        /// <summary>
        /// Registration entry point that opens the order page before showing Form4.
        /// </summary>
        private void buttonX46_Click(object sender, EventArgs e)
        {
            try
            {
                // The page is opened and Form4 is shown only while reg is false. Otherwise the
                // user is told they are already registered.
                if (reg == false)
                {
                    // The inner try keeps a failed browser launch from skipping the registration
                    // dialog that follows.
                    try
                    {
                        System.Diagnostics.Process.Start("http://www.vendor.example/order-now.html");
                    }
                    catch (Exception ex)
                    {

                    }
                    // ShowDialog blocks until Form4 closes, so regs is read only after the user
                    // has finished with the dialog.
                    Form4 f = new Form4();
                    f.ShowDialog();
                    // act() runs only when Form4 reports success. A closed or cancelled dialog
                    // leaves the form's state unchanged.
                    if (f.regs == true)
                    {
                        act();
                    }

                    
                }
                else
                {
                    DevComponents.DotNetBar.MessageBoxEx.Show(this, "You are already registered", "Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// This variant shows Form4 without opening any page first. It has no try block, so an
        /// exception from Form4 or act() reaches the caller.
        /// </summary>
        private void buttonX47_Click(object sender, EventArgs e)
        {
            if (reg == false)
            {
                Form4 f = new Form4();
                f.ShowDialog();
                if (f.regs == true)
                {
                    act();
                }
               
            }
            else
            {
                DevComponents.DotNetBar.MessageBoxEx.Show(this, "You are already registered", "Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
        }

        /// <summary>
        /// Has the same flow as buttonX47_Click: Form4 is shown only while reg is false, and act()
        /// runs only after success.
        /// </summary>
        private void buttonX48_Click(object sender, EventArgs e)
        {
            if (reg == false)
            {
                Form4 f = new Form4();
                f.ShowDialog();
                if (f.regs == true)
                {
                    act();
                }
               
            }
            else
            {
                DevComponents.DotNetBar.MessageBoxEx.Show(this, "You are already registered", "Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
        }

        /// <summary>
        /// Passes the address to Process.Start with no try block, so a failed launch raises an
        /// exception out of this handler.
        /// </summary>
        private void buttonX43_Click(object sender, EventArgs e)
        {
            System.Diagnostics.Process.Start("http://www.partner.example/idevaffiliate/idevaffiliate.php?id=AFFILIATE_ID&url=97");
        }

        /// <summary>
        /// Opens the same address, but any launch failure is caught and dropped without a message.
        /// </summary>
        private void buttonX44_Click(object sender, EventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start("http://www.partner.example/idevaffiliate/idevaffiliate.php?id=AFFILIATE_ID&url=97");
            }
            catch (Exception ex)
            {
            }
        }

        private void buttonX45_Click(object sender, EventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start("http://www.partner.example/idevaffiliate/idevaffiliate.php?id=AFFILIATE_ID&url=97");
            }
            catch (Exception ex)
            {
            }
        }

        private void buttonX51_Click(object sender, EventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start("http://www.partner.example/idevaffiliate/idevaffiliate.php?id=AFFILIATE_ID&url=97");
            }
            catch (Exception ex)
            {
            }
        }

        private void buttonX52_Click(object sender, EventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start("http://www.partner.example/idevaffiliate/idevaffiliate.php?id=AFFILIATE_ID&url=97");
            }
            catch (Exception ex)
            {


            }

        }

        /// <summary>
        /// Has the same order-page-then-Form4 flow as buttonX46_Click. The outer catch also hides
        /// any failure from Form4 or act().
        /// </summary>
        private void buttonX49_Click(object sender, EventArgs e)
        {
            try
            {
                if (reg == false)
                {
                    try
                    {
                        System.Diagnostics.Process.Start("http://www.vendor.example/order-now.html");
                    }
                    catch (Exception ex)
                    {

                    }
                    Form4 f = new Form4();
                    f.ShowDialog();
                    if (f.regs == true)
                    {
                        act();
                    }
                    
                }
                else
                {
                    DevComponents.DotNetBar.MessageBoxEx.Show(this, "You are already registered", "Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// Another copy of the order-page-then-Form4 registration flow, gated on reg.
        /// </summary>
        private void buttonX50_Click(object sender, EventArgs e)
        {
            try
            {
                if (reg == false)
                {
                    try
                    {
                        System.Diagnostics.Process.Start("http://www.vendor.example/order-now.html");
                    }
                    catch (Exception ex)
                    {

                    }
                    Form4 f = new Form4();
                    f.ShowDialog();
                    if (f.regs == true)
                    {
                        act();
                    }
                  
                }
                else
                {
                    DevComponents.DotNetBar.MessageBoxEx.Show(this, "You are already registered", "Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
            }
            catch (Exception ex)
            {
            }
        }

        private void buttonX53_Click(object sender, EventArgs e) //----------------website tab import urls from excel  
            {
                //regular expression to extract urls
                System.Text.RegularExpressions.Regex r = new System.Text.RegularExpressions.Regex(@"(http(s)?://)?([\w-]+\.)+[\w-]+(/[\w- ./?%&=]*)?");
                // The outer catch shows the same file-open message for any failure, including
                // failures in the text-file branch.
                try
                {
                    //open file dialog to select url list
                    OpenFileDialog od = new OpenFileDialog();
                    od.Title = "select textfile which contain list of urls";
                    string filepath = "";
                    // A cancelled dialog leaves filepath empty, and the handler then does nothing.
                    if (od.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                    {
                        //select file path
                        filepath = od.FileName;
                    }
                    //if file selected
                    if (filepath != "")
                    {
                        // The test is a substring check, so any path that contains ".xlsx"
                        // anywhere goes to the workbook reader. Every other file is read as plain
                        // text.
                        if (filepath.Contains(".xlsx"))
                        {
                            FileStream stream = null;
                            try
                            {
                                // The file is opened for reading, shared with readers only, so a
                                // workbook that another program holds open for writing throws here.
                                stream = new FileStream(@filepath, FileMode.Open, FileAccess.Read);
                                // CreateOpenXmlReader parses the OpenXML (.xlsx) format, and
                                // AsDataSet turns each worksheet into one DataTable.
                                Excel.IExcelDataReader excelReader = Excel.ExcelReaderFactory.CreateOpenXmlReader(stream);
                                //Create a DataSet.
                                System.Data.DataSet dataTable = excelReader.AsDataSet();
                                // All sheets are scanned, row by row and cell by cell.
                                foreach (System.Data.DataTable dt in dataTable.Tables)
                                {
                                    //Get the data.
                                    for (int ii = 0; ii < dt.Rows.Count; ii++)
                                    {

                                        for (int i = 0; i < dt.Columns.Count; i++)
                                        {

                                            // Match returns only the first address in a cell,
                                            // while the text branch below keeps every match on a
                                            // line. An empty cell holds DBNull, whose text is
                                            // empty, so it produces no match.
                                            System.Text.RegularExpressions.Match oma = r.Match(dt.Rows[ii].ItemArray[i].ToString());
                                            //url matching
                                            if (oma.Success == true)
                                            {
                                                string lin = oma.ToString();
                                                //if -url doesnt contain http,https concat with http:// ex: www.google.com=== http://www.google.com
                                                if (lin.StartsWith("htt"))
                                                {
                                                }
                                                else
                                                {
                                                    lin = "http://" + lin;
                                                }
                                                listBox4.Items.Add(lin);
                                            }
                                        }
                                    }
                                }
                                // The reader is closed only on success. The finally block below
                                // closes the stream on every path.
                                excelReader.Close();
                            }
                            catch (Exception ex2)
                            {
                                DevComponents.DotNetBar.MessageBoxEx.Show(this, "Please check the file exist or open,if open ,please close the file and continue..", "Website_Alert");
                             }
                            finally
                            {
                                // The null check covers a failure in the FileStream constructor,
                                // where stream was never assigned.
                                if (stream != null) stream.Close();
                            }
                        }
                        else
                        {
                            //read all the lines of the file
                            string[] filecontent = new string[1000000];
                            // ReadAllLines loads the whole file at once and replaces the array
                            // allocated on the line above.
                            filecontent = System.IO.File.ReadAllLines(filepath);

                            // Matches finds every non-overlapping address on each line, so a line
                            // holding two addresses adds two entries.
                            foreach (string str in filecontent)
                            {
                                if (str != null)
                                {
                                    System.Text.RegularExpressions.MatchCollection m1 = r.Matches(str);
                                    foreach (System.Text.RegularExpressions.Match ma in m1)
                                    {

                                        string lin = ma.ToString();
                                        if (lin.StartsWith("htt"))
                                        {
                                        }
                                        else
                                        {
                                            lin = "http://" + lin;
                                        }
                                       



                                        listBox4.Items.Add(lin);

                                    }
                                }
                            }
                        }
                    }
                }
                catch (Exception ex)
                {
                    // Any exception from the workbook-free path or the dialog ends the import
                    // here, but addresses already added to listBox4 stay in the list.
                    DevComponents.DotNetBar.MessageBoxEx.Show(this, "Please check the file exist or open,if open ,please close the file and continue..", "Website_Alert");

                }
            }
        

        private void tabPage1_Click(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Clears the server, database, user and password fields together with the result grid, and
        /// hides the progress label and bar.
        /// </summary>
        private void buttonX55_Click(object sender, EventArgs e)
        {
            try
            {
                txtdatabase.Text = "";
                txtpaswd.Text = "";

                txtservername.Text = "";
                txtuname.Text = "";
                // Rows.Clear throws if the grid is bound to a data source. The empty catch would
                // then skip the two Visible changes below.
                dataGridViewX4.Rows.Clear();
                labelX1.Visible = false;
                progressBarX1.Visible = false;

            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// Stops a running verification and clears its grid. It re-enables the verify buttons and
        /// asks both workers to cancel.
        /// </summary>
        private void buttonX56_Click(object sender, EventArgs e)
        {

            // All steps share one try block that swallows exceptions, so a throw at any step
            // silently skips the steps after it.
            try
            {
                buttonX34.Enabled = true;
                buttonX35.Enabled = true;
                buttonX36.Enabled = true;
                buttonX37.Enabled = true;
                buttonX38.Enabled = true;
                textBoxX7.Text = "";
                buttonX54.Visible = true;
                // vstop is set before the cancel requests so that it is already "true" when the
                // workers see cancellation pending.
                vstop = "true";
                // A "Resume" caption means the verification is paused. locker1.Set() releases anything
                // waiting on locker1, so a paused worker is no longer held, and the caption goes
                // back to "Pause".
                if (buttonX38.Text == "Resume")
                {
                    locker1.Set();
                    buttonX38.Text = "Pause";
                }
                // CancelAsync only sets CancellationPending. It is called only on a busy worker,
                // and the worker ends when its own code checks that flag.
                if (backgroundWorker5.IsBusy)
                {
                    backgroundWorker5.CancelAsync();
                }
                if (backgroundWorker6.IsBusy)
                {
                    backgroundWorker6.CancelAsync();
                }
                // Disposing the component does not end work that is already running.
                backgroundWorker5.Dispose();
                // Because cancellation is only requested, a worker still running at this point
                // keeps buttonX54 visible. It is hidden here only when both workers are already
                // idle.
                if (!backgroundWorker5.IsBusy && !backgroundWorker6.IsBusy)
                {
                    buttonX54.Visible = false;
                }
                // The results grid is cleared whether or not the workers have finished.
                dataGridViewX5.Rows.Clear();

            }
            catch (Exception ex)
            {
            }
        }

        private void checkBoxX4_CheckedChanged(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Clears the MySQL-labelled server, database, user and password fields and empties
        /// dataGridViewX4. It does not touch the label or progress bar that buttonX55_Click hides.
        /// </summary>
        private void buttonX57_Click(object sender, EventArgs e)
        {
            try
            {
                txtmyserver.Text = "";
                txtmydatabase.Text = "";

                txtmyuser.Text = "";
                txtmypas.Text = "";
                dataGridViewX4.Rows.Clear();

            }
            catch (Exception ex)
            {
            }
            
        }

        /// <summary>
        /// Clears the data source, user and password fields, and the same dataGridViewX4 grid that
        /// the other clear buttons empty.
        /// </summary>
        private void buttonX58_Click(object sender, EventArgs e)
        {
            try
            {
                txtdatasource.Text = "";

                txtmapaswd.Text = "";

                txtmauser.Text = "";

                dataGridViewX4.Rows.Clear();

            }
            catch (Exception ex)
            {
            }
        }


        /// <summary>
        /// Opens a help document address through the shell. Launch failures are swallowed without a
        /// message.
        /// </summary>
        private void buttonItem19_Click(object sender, EventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start("http://vendor.example/Email%20Extractor-Help.doc");
            }
            catch (Exception ex)
            {
            }
        }

        private void buttonItem20_Click(object sender, EventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start("http://vendor.example/Email%20Extractor-Help.pdf");
            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// This handler and several after it pass one fixed address to Process.Start and ignore any
        /// exception it throws.
        /// </summary>
        private void buttonX59_Click(object sender, EventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start("http://www.partner.example/extractor/emailmarketer.zip");
            }
            catch (Exception ex)
            {
            }
        }

        private void buttonX60_Click(object sender, EventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start("http://www.partner.example/extractor/emailmarketer.zip");
            }
            catch (Exception ex)
            {
            }
        }

        private void buttonX62_Click(object sender, EventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start("http://www.partner.example/extractor/emailmarketer.zip");
            }
            catch (Exception ex)
            {
            }
        }

        private void buttonX63_Click(object sender, EventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start("http://www.partner.example/extractor/emailmarketer.zip");
            }
            catch (Exception ex)
            {
            }
        }

        private void buttonX64_Click(object sender, EventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start("http://www.partner.example/extractor/emailmarketer.zip");
            }
            catch (Exception ex)
            {
            }
        }

        private void buttonX65_Click(object sender, EventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start("http://www.partner.example/extractor/emailmarketer.zip");
            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// Opens a fixed page address through the shell. A launch failure is dropped without a
        /// message.
        /// </summary>
        private void buttonX69_Click(object sender, EventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start("http://www.vendor.example/extractor_email_list.aspx");
            }
            catch (Exception ex)
            {
            }
        }

        private void buttonX68_Click(object sender, EventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start("http://www.vendor.example/extractor_email_list.aspx");
            }
            catch (Exception ex)
            {
            }
        }

        private void buttonX67_Click(object sender, EventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start("http://www.vendor.example/extractor_email_list.aspx");
            }
            catch (Exception ex)
            {
            }
        }

        private void buttonX66_Click(object sender, EventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start("http://www.vendor.example/extractor_email_list.aspx");
            }
            catch (Exception ex)
            {
            }
        }

        private void buttonX61_Click(object sender, EventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start("http://www.vendor.example/extractor_email_list.aspx");
            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// Shows the help1 window modelessly, so several copies can be open at once.
        /// </summary>
        private void buttonItem18_Click(object sender, EventArgs e)
        {
            try
            {
                help1 h = new help1();
                h.Show();
            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// Opens the same fixed download address as the buttonX59 group, ignoring failures.
        /// </summary>
        private void buttonX70_Click(object sender, EventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start("http://www.partner.example/extractor/emailmarketer.zip");
            }
            catch (Exception ex)
            {

            }
        }

        private void buttonX71_Click(object sender, EventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start("http://www.vendor.example/extractor_email_list.aspx");
            }
            catch (Exception ex)
            {

            }
        }

        private void buttonX72_Click(object sender, EventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start("http://www.partner.example/extractor/emailmarketer.zip");
            }
            catch (Exception ex)
            {

            }
        }

        private void buttonX75_Click(object sender, EventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start("http://www.partner.example/extractor/emailmarketer.zip");
            }
            catch (Exception ex)
            {

            }
        }

        private void buttonX73_Click(object sender, EventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start("http://www.vendor.example/extractor_email_list.aspx");
            }
            catch (Exception ex)
            {

            }
        }

        private void buttonX74_Click(object sender, EventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start("http://www.vendor.example/extractor_email_list.aspx");
            }
            catch (Exception ex)
            {

            }
        }

        /// <summary>
        /// Hides groupPanel1 and opens the order page, then runs the same reg-gated Form4 flow as
        /// the other registration buttons.
        /// </summary>
        private void buttonX76_Click(object sender, EventArgs e)
        {
            try
            {
                // The panel is hidden first, so it stays hidden even if a later step fails.
                groupPanel1.Visible = false;
                try
                {
                    System.Diagnostics.Process.Start("http://www.vendor.example/order-now.html");
                }
                catch (Exception ex)
                {

                }
                // The order page is opened before reg is checked, so a registered user also gets
                // the page before the "already registered" message.
                if (reg == false)
                {
                    Form4 f = new Form4();
                    f.ShowDialog();
                    if (f.regs == true)
                    {
                        act();
                    }
                    
                }
                else
                {
                    DevComponents.DotNetBar.MessageBoxEx.Show(this, "You are already registered", "alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }

            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// Saves dataGridViewX3 as comma-separated text to a file the user picks. Form2 is created
        /// only as a holder for its sb buffer and is never shown.
        /// </summary>
        private void buttonX77_Click(object sender, EventArgs e)
        {
            try
            {
                // The panel is hidden even when the grid is empty and nothing is saved.
                groupPanel1.Visible = false;
                if (dataGridViewX3.Rows.Count < 1)
                {
                    DevComponents.DotNetBar.MessageBoxEx.Show(this, "No email id extracted to save", "Keyword_Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
                else
                {
                    Form2 f = new Form2();

                    for (int i = 0; i < dataGridViewX3.Columns.Count; i++)
                    {
                        if (i == dataGridViewX3.Columns.Count - 1)
                        {
                            f.sb.Append(dataGridViewX3.Columns[i].HeaderText);

                        }
                        else
                        {
                            f.sb.Append(dataGridViewX3.Columns[i].HeaderText + ",");

                        }

                    }
                    f.sb.Append("\r\n");

                    // The bound here is <= Rows.Count - 1, so every row is written, including the
                    // one at the highest index that the dataGridViewX4 copies leave out.
                    for (int i = 0; i <= dataGridViewX3.Rows.Count - 1; i++)
                    {
                        for (int j = 0; j < dataGridViewX3.Columns.Count; j++)
                        {
                            if (j == dataGridViewX3.Columns.Count - 1)
                            {
                                if (dataGridViewX3.Rows[i].Cells[j].Value != null)
                                {
                                    f.sb.Append(dataGridViewX3.Rows[i].Cells[j].Value.ToString());
                                }
                                else
                                {
                                    f.sb.Append("");
                                }

                            }
                            else
                            {
                                if (dataGridViewX3.Rows[i].Cells[j].Value != null)
                                {
                                    f.sb.Append(dataGridViewX3.Rows[i].Cells[j].Value.ToString() + ",");
                                }
                                else
                                {
                                    f.sb.Append("" + ",");
                                }

                            }



                        }
                        f.sb.Append("\r\n");

                    }

                   
                    // The text is built in full before the save dialog opens. Cancelling the
                    // dialog discards it.
                    System.Windows.Forms.SaveFileDialog sd = new System.Windows.Forms.SaveFileDialog();
                    sd.Filter = "CSV File (*.csv)|*.csv|txt files (*.txt)|*.txt";
                    string filepath = "";
                    // filepath keeps its empty value unless the user confirms, and that drives the
                    // branch below.
                    if (sd.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                    {
                        filepath = sd.FileName.ToString();
                    }
                    // A cancelled dialog gets the "Select location to save" prompt instead of a
                    // silent return.
                    if (filepath == "")
                    {
                        DevComponents.DotNetBar.MessageBoxEx.Show("Select location to save", "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    }
                    else
                    {
                        try
                        {
                            // StreamWriter creates the file or overwrites an existing one and
                            // writes UTF-8. The using block disposes it even if Write throws.
                            using (System.IO.TextWriter tw = new System.IO.StreamWriter(filepath))
                            {
                                tw.Flush();
                                tw.Write(f.sb.ToString());
                                tw.Close();
                            }

                            DevComponents.DotNetBar.MessageBoxEx.Show("successfully saved the results");



                        }
                        catch (Exception ex)
                        {
                            // Any write failure, such as the file being held open by another
                            // program, gets the same message, and nothing is retried.
                            DevComponents.DotNetBar.MessageBoxEx.Show("Please check the file is open", "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                        }
                    }


                }
            }
            catch (Exception ex)
            {

            }
        }
        
    }
}
