/*
 * Handles the main window's ribbon buttons and child-form callbacks, and pulls e-mail addresses
 * and phone numbers out of a chosen database table. A connect button (buttonX21 for SQL Server,
 * buttonX30 for MySQL) stores connectionmode and the connection string, lists the tables in a
 * databaseviewer form, and starts nothing until that form hides. When the form hides,
 * databaseviewer_VisibleChanged stores tablename and dbquery and starts backgroundWorker4. DoWork
 * fills the shared emaildb and phdb arrays and their counts, ProgressChanged adds rows to
 * dataGridViewX4 from bckd onward, and RunWorkerCompleted rewrites those rows, offers the CSV
 * export in buttonX28 and then clears the arrays. Other handlers copy settings, keyword and filter
 * lists back from child forms when they hide, switch which result grid is visible, run the
 * registration prompt, and show a feedback form on closing when a registry value is missing.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Data.OleDb;
using System.Windows.Forms;
using System.Diagnostics;
using Microsoft.Win32;
using System.Security.AccessControl;
using System.Security.Principal;
using System.Text.RegularExpressions;
using Chilkat;
using DevComponents.DotNetBar;


namespace design
{
    public partial class Form1 : DevComponents.DotNetBar.Office2007RibbonForm
    {
        /// <summary>
        /// Export the extracted keyword results as CSV
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void buttonX12_Click(object sender, EventArgs e)
        {
            try
            {
                buttonX12.AutoExpandOnClick = true;
                // wexp gates the export; when it is false the click does nothing, and any
                // exception below is swallowed by the empty catch.
                if (this.wexp)
                {
                    if (dataGridViewX3.Rows.Count < 1)
                    {
                        MessageBoxEx.Show(this, "No email id extracted to save", "Keyword_Alert", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    }
                    else
                    {

                        // Form2 receives the CSV text through its sb builder and displays it; the
                        // header line is the column header texts joined by commas, with no comma
                        // after the last one.
                        Form2 f2 = new Form2();

                        for (int e1 = 0; e1 < dataGridViewX3.Columns.Count; e1++)
                        {
                            if (e1 == (dataGridViewX3.Columns.Count - 1))
                            {
                                f2.sb.Append(dataGridViewX3.Columns[e1].HeaderText);
                            }
                            else
                            {
                                f2.sb.Append(dataGridViewX3.Columns[e1].HeaderText + ',');
                            }
                        }
                        f2.sb.Append("\r\n");

                        // Every row of dataGridViewX3 is written, while buttonX28_Click stops one
                        // row short. A null cell becomes an empty field so the columns stay
                        // aligned, e.g. cells a, null, c give the line a,,c.
                        for (int i = 0; i <= dataGridViewX3.Rows.Count - 1; i++)
                        {
                            for (int j = 0; j < dataGridViewX3.Columns.Count; j++)
                            {
                                if (j == (dataGridViewX3.Columns.Count - 1))
                                {
                                    if (dataGridViewX3.Rows[i].Cells[j].Value != null)
                                    {
                                        f2.sb.Append(dataGridViewX3.Rows[i].Cells[j].Value.ToString());
                                    }
                                    else
                                    {
                                        f2.sb.Append("");
                                    }
                                }
                                else
                                {
                                    if (dataGridViewX3.Rows[i].Cells[j].Value != null)
                                    {
                                        f2.sb.Append(dataGridViewX3.Rows[i].Cells[j].Value.ToString() + ',');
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
            }
            catch (Exception)
            {
            }
        }

        private void linkLabel1_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
        }

        private void buttonItem1_Click(object sender, EventArgs e)
        {
        }

        private void buttonX13_Click(object sender, EventArgs e)
        {

            // Opens the page in the default browser; an exception from Process.Start is not caught
            // in this handler.
            System.Diagnostics.Process.Start("http://www.partner.example/idevaffiliate/idevaffiliate.php?id=258&url=97");
        }

        private void timer1_Tick(object sender, EventArgs e)
        {
            // Disabling the timer first means one tick shows a single Notice form rather than a
            // new one every interval.
            timer1.Enabled = false;
            Notice xi = new Notice();
            xi.Show();
        }

        private void buttonX14_Click(object sender, EventArgs e)
        {
            try
            {
                // reg marks a registered copy; only an unregistered copy is sent to the order page
                // and the Form4 dialog.
                if (!this.reg)
                {
                    try
                    {
                        // A failure to launch the browser is ignored so the Form4 dialog still
                        // appears.
                        System.Diagnostics.Process.Start("http://www.vendor.example/order-now.html");
                    }
                    catch (Exception)
                    {

                    }


                    Form4 f = new Form4();
                    // ShowDialog blocks until Form4 closes, so regs is read after the user is done
                    // with it; act() runs only when Form4 has set regs.
                    f.ShowDialog();

                    if (f.regs)
                    {
                        act();
                    }
                }
                else
                {
                    MessageBoxEx.Show(this, "You are already registered", "Alert", MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
            }
            catch (Exception)
            {

            }
        }

        private void buttonX15_Click(object sender, EventArgs e)
        {
            // Same registration flow as buttonX14_Click.
            if (!this.reg)
            {
                try
                {
                    System.Diagnostics.Process.Start("http://www.vendor.example/order-now.html");
                }
                catch (Exception)
                {

                }

                Form4 f = new Form4();
                f.ShowDialog();

                if (f.regs)
                {
                    act();
                }
            }
            else
            {
                MessageBoxEx.Show(this, "You are already registered", "Alert", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }

        }

        private void buttonX16_Click(object sender, EventArgs e)
        {
            try
            {
                // Same registration flow as buttonX14_Click.
                if (!this.reg)
                {
                    try
                    {
                        System.Diagnostics.Process.Start("http://www.vendor.example/order-now.html");
                    }
                    catch (Exception)
                    {

                    }


                    Form4 f = new Form4();
                    f.ShowDialog();

                    if (f.regs)
                    {
                        act();
                    }
                }
                else
                {
                    MessageBoxEx.Show(this, "You are already registered", "alert", MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
            }
            catch (Exception d)
            {

            }
        }

        private void ribbonControl1_Click(object sender, EventArgs e)
        {

        }

        private void command1_Executed(object sender, EventArgs e)
        {

        }

        private void toolTip1_Popup(object sender, PopupEventArgs e)
        {

        }

        private void ribbonTabItem4_Click(object sender, EventArgs e)
        {
        }

        private void ribbonPanel3_Click(object sender, EventArgs e)
        {

        }

        private void textBoxX2_TextChanged(object sender, EventArgs e)
        {

        }

        private void checkBoxX3_CheckedChanged(object sender, EventArgs e)
        {

        }

        private void btnaddq_Click(object sender, EventArgs e)
        {
            try
            {
                //load add keywords enter keywords form
                //form post to add keywords enter keywords form
                Form6 f6 = new Form6();
                // Form6 is shown without blocking; its keywords come back through
                // Form6_VisibleChanged once it hides.
                f6.Show();
                f6.VisibleChanged += new EventHandler(Form6_VisibleChanged);
            }
            catch (Exception)
            {

            }
        }

        private void buttonX24_Click(object sender, EventArgs e)
        {

        }

        private void buttonX26_Click(object sender, EventArgs e)
        {

        }
        /// <summary>
        /// used for transferring data to the list one using the enter keywords form
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Form6_VisibleChanged(object sender, EventArgs e)
        {
            Form6 f = (Form6)sender;
            // Acts only when Form6 turns hidden; a change to visible does nothing here.
            if (!(f.Visible))
            {
                // i indexes both arrays, so each keyword keeps its Form6 position in list1items,
                // and list1items needs at least f.keywords1.Length slots. Null or empty entries
                // are skipped and leave their slot as it was, e.g. keywords1 {"a", "", "c"} writes
                // list1items[0] and [2] and adds two list items.
                for (int i = 0; i < f.keywords1.Length; i++)
                {
                    if ((f.keywords1[i] == null) || (f.keywords1[i] == ""))
                    {
                        continue;
                    }
                    list1items[i] = f.keywords1[i];
                    listBox1.Items.Add(f.keywords1[i]);
                }
            }
        }


        //remove the selected keywords from the list one
        private void buttonX25_Click(object sender, EventArgs e)
        {
            try
            {
                // Walks the selected indices from last to first, so removing an item never shifts
                // the position of one still waiting to be removed; with items 1 and 3 selected,
                // item 3 goes first and item 1 keeps its index.
                for (int j = listBox1.SelectedIndices.Count - 1; j >= 0; j--)
                {
                    string s1 = listBox1.Items[listBox1.SelectedIndices[j]].ToString();
                    listBox1.Items.RemoveAt(listBox1.SelectedIndices[j]);
                    // Only the first slot of list1items holding the same text is cleared to null,
                    // e.g. with {"a","b","a"} removing "a" clears slot 0. A text absent from
                    // list1items gives -1, which Array.Clear rejects, and the catch then ends the
                    // remaining removals.
                    int rp = Array.IndexOf(this.list1items, s1);
                    Array.Clear(this.list1items, rp, 1);
                }
            }
            catch (Exception)
            {

            }


        }

        private void labelItem1_Click(object sender, EventArgs e)
        {

        }

        //take over the search settings once the settings form is hidden
        private void Form5_VisibleChanged(object sender, EventArgs e)
        {
            Form5 f = (Form5)sender;

            // Settings are taken over only when Form5 hides.
            if (!(f.Visible))
            {
                // Each value is copied as Form5 left it, with no checks here.
                fgo = f.fgoo;


                fbi = f.fb;
                fya = f.fy;
                fsk = f.fs;
                fas = f.fas;

                // skyflag is kept as the string "t" or "f", not as a bool.
                if (f.checkBoxX4.Checked)
                {
                    skyflag = "t";
                }
                else
                {
                    skyflag = "f";
                }

                // The timeout box must hold an integer. Anything else keeps the previous timeout.
                int newtimeout;
                if (Int32.TryParse(f.textBoxX1.Text.ToString(), out newtimeout))
                {
                    timeout = newtimeout;
                }


            }
        }

        //follows the function for continuation of the harvesting when user clicks on the button 'ok'
        private void filter_VisibleChanged(object sender, EventArgs e)
        {
            // A list box with no items leaves its matching array untouched.
            filter f = (filter)sender;


            if (!(f.Visible))
            {
                //list1;
                if (f.listBox1.Items.Count >= 1)
                {
                    // With flcount above zero the whole array is cleared before the copy; at zero,
                    // slots past the new item count keep earlier values, e.g. five old entries and
                    // three new items leave slots 3 and 4 as they were.
                    if (flcount > 0)
                    {
                        Array.Clear(this.list1, 0, this.list1.Length);
                    }

                    // Items are copied by position, so list1 needs at least as many slots as the
                    // list box has items.
                    for (int b = 0; b < f.listBox1.Items.Count; b++)
                    {
                        this.list1[b] = f.listBox1.Items[b].ToString();
                    }
                }

                //list2;
                if (f.listBox2.Items.Count >= 1)
                {
                    if (flcount > 0)
                    {
                        // Same clearing rule as for list1.
                        Array.Clear(this.list2, 0, this.list2.Length);
                    }

                    for (int c = 0; c < f.listBox2.Items.Count; c++)
                    {
                        this.list2[c] = f.listBox2.Items[c].ToString();
                    }
                }

                //list3;
                if (f.listBox3.Items.Count >= 1)
                {
                    if (flcount > 0)
                    {
                        // Same clearing rule as for list1.
                        Array.Clear(this.list3, 0, this.list3.Length);
                    }

                    for (int d = 0; d < f.listBox3.Items.Count; d++)
                    {
                        this.list3[d] = f.listBox3.Items[d].ToString();
                    }
                }
            }

        }
        private void Help_Click(object sender, EventArgs e)
        {
            // Whatever the handler name says, this shows dataGridViewX4 with labelX25 and hides
            // the other five result grids.
            this.labelX25.Visible = true;
            this.dataGridViewX4.Visible = true;
            this.dataGridViewX3.Visible = false;
            this.dataGridViewX2.Visible = false;
            this.dataGridViewX1.Visible = false;
            this.dataGridViewX5.Visible = false;
            this.dataGridViewX6.Visible = false;
        }

        private void ribbonPanel4_Click(object sender, EventArgs e)
        {

        }

        private void buttonX26_Click_1(object sender, EventArgs e)
        {

            System.Diagnostics.Process.Start("http://www.partner.example/idevaffiliate/idevaffiliate.php?id=258&url=97");
        }

        private void buttonX24_Click_1(object sender, EventArgs e)
        {
            System.Diagnostics.Process.Start("http://www.partner.example/idevaffiliate/idevaffiliate.php?id=258&url=97");
        }

        private void ribbonPanel1_Click(object sender, EventArgs e)
        {

        }




        /// <summary>
        /// Make use of Form1_FormClosing event to show the feedback form when no licence entry is stored; otherwise the application exits.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Form1_FormClosing(object sender, FormClosingEventArgs e)
        {


            string keyName = @" ";
            string keyName1 = @" ";
            string keyName3 = " ";
            string keyName4 = " ";

            // sk is the stored serial setting; the registry value below is read alongside it.
            string sk = design.Properties.Settings.Default.FullVersionSerial.ToString();
            Microsoft.Win32.RegistryKey key;
            // CreateSubKey opens the subkey under HKEY_CURRENT_USER or creates it; GetValue
            // returns null when licenses02 is not stored there.
            key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(keyName);
            keyName1 = (string)key.GetValue("licenses02");

            // Checked case by case, only a missing licenses02 value leads to the feedback form;
            // every other combination, with or without a serial, exits the application.
            if (sk == "" || keyName1 == null)
            {

                if (keyName1 == null)
                {
                    this.Hide();
                    // Cancelling keeps the process alive while feedback is open; the main window
                    // is only hidden.
                    e.Cancel = true;
                    feedback feed = new feedback();
                    feed.Show();
                    // When feedback hides, feedback_VisibleChanged calls Close again, which
                    // re-enters this handler.
                    feed.VisibleChanged += new EventHandler(feedback_VisibleChanged);



                }
                else
                {
                    e.Cancel = false;//closes the mainform
                    System.Windows.Forms.Application.Exit();

                }

            }
            else
            {
                e.Cancel = false;
                System.Windows.Forms.Application.Exit();
            }
        }

        private void feedback_VisibleChanged(object sender, EventArgs e)
        {
            feedback o = (feedback)sender;

            if (!(o.Visible))
            {


                // closes is set to "true" before Close, which runs Form1_FormClosing again.
                this.closes = "true";

                this.Close();


            }
        }



        /// <summary>
        /// Load dataGridViewX5 aka verify output 
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ribbonTabItem5_Click(object sender, EventArgs e)
        {
            this.dataGridViewX1.Visible = false;
            this.dataGridViewX2.Visible = false;
            this.dataGridViewX3.Visible = false;

            this.dataGridViewX4.Visible = false;

            this.dataGridViewX6.Visible = false;
            // Each tab handler sets all six grids, so only one result grid is visible at a time.
            this.dataGridViewX5.Visible = true;



        }
        /// <summary>
        /// Load dataGridViewX6 aka POP3 output 
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ribbonTabItem6_Click(object sender, EventArgs e)
        {

            this.dataGridViewX6.Visible = true;
            this.dataGridViewX1.Visible = false;
            this.dataGridViewX2.Visible = false;
            this.dataGridViewX3.Visible = false;

            this.dataGridViewX4.Visible = false;

            this.dataGridViewX5.Visible = false;


        }

        //help form loads while clicking on the help ribbon tab
        private void ribbonTabItem7_Click(object sender, EventArgs e)
        {

            // A new help form is created on every click.
            help h = new help();
            h.Show();
        }

        //database methods

        private void buttonX21_Click(object sender, EventArgs e)
        {
            try
            {
                // connectionmode and connection are shared state, read later by QuoteTableName and
                // backgroundWorker4_DoWork.
                connectionmode = "mssql";
                // labelX1 stays visible until databaseviewer_VisibleChanged or the outer catch
                // hides it.
                this.labelX1.Visible = true;
                String server = txtservername.Text.ToString();
                String db_name = txtdatabase.Text.ToString();
                String user = txtuname.Text.ToString();
                String pass = txtpaswd.Text.ToString();
                String auth = this.cmbauthentication.SelectedItem.ToString();
                databaseviewer form = new databaseviewer();

                // The combo text must equal "Sql Server Authentication" exactly for the user name
                // and password to be used; any other choice builds an integrated security
                // connection.
                if ((auth == "Sql Server Authentication"))
                {
                    //Open connection
                    connection = "" + "Data Source='" + server + "';Initial Catalog='" + db_name + "';Persist Security Info=True;" +
                     "User ID='" + user + "';Password='" + pass + "'";

                }
                else
                {
                    //Open connection
                    connection = "" + "Data Source='" + server + "';Initial Catalog='" + db_name + "';" +
                       "Integrated Security=true";

                }

                //Execute Query
                string query = "SELECT name FROM sys.Tables";
                DataSet ds = new DataSet();

                try
                {
                    // If select throws, ds keeps no tables, so ds.Tables[0] below throws after the
                    // message and the outer catch hides labelX1.
                    ds = dbsql.select(query, connection);

                }
                catch (Exception)
                {
                    MessageBoxEx.Show(this, "Please check the value you provided", "Database_Alert");
                }
                // A database with no tables opens no picker.
                if (ds.Tables[0].Rows.Count > 0)
                {
                    // Checked here so no table picker opens while a run is active.
                    // databaseviewer_VisibleChanged checks again because RunWorkerAsync throws when
                    // the worker is busy.
                    if (backgroundWorker4.IsBusy == true)
                    {
                        MessageBoxEx.Show(this, "Extraction from another database is in progress.Please wait....", "Database_Alert");
                    }
                    else
                    {
                        // One combo entry per table, taken from the first column of each row; the
                        // first name is preselected.
                        form.cmb1.Items.Clear();

                        for (int j = 0; j < ds.Tables[0].Rows.Count; j++)
                        {
                            form.cmb1.Items.Add(ds.Tables[0].Rows[j].ItemArray[0].ToString());
                        }
                        form.cmb1.Text = ds.Tables[0].Rows[0].ItemArray[0].ToString();

                        form.Show();
                        // The selected table comes back through databaseviewer_VisibleChanged when
                        // the picker hides.
                        form.VisibleChanged += new EventHandler(databaseviewer_VisibleChanged);
                    }
                }
            }
            catch (Exception)
            {
                this.labelX1.Visible = false;
            }
        }

        private void databaseviewer_VisibleChanged(object sender, EventArgs e)
        {
            try
            {
                // labelX1 is hidden on any visibility change of the picker.
                this.labelX1.Visible = false;


                databaseviewer f = (databaseviewer)sender;

                if (!(f.Visible))
                {

                    // An empty tableselect or the value "no" starts nothing.
                    if ((f.tableselect != "") && (f.tableselect != "no"))
                    {
                        // tablename is read by DoWork for the column query and the Access schema
                        // read.
                        tablename = f.tableselect;

                        try
                        {


                            // The name is quoted by QuoteTableName for the current connectionmode.
                            // When the worker is busy no new run starts, though tablename and
                            // dbquery already hold the new values.
                            dbquery = "select * from " + QuoteTableName(f.tableselect);
                            if (backgroundWorker4.IsBusy == false)
                            {
                                backgroundWorker4.RunWorkerAsync();
                            }
                        }
                        catch (Exception)
                        {
                        }

                    }


                }
            }
            catch (Exception)
            {

            }
        }

        //quote a table name as an identifier for the current database kind
        private string QuoteTableName(string name)
        {
            // null passes through unchanged.
            if (name == null)
            {
                return null;
            }
            // MySQL uses backticks and doubles any backtick inside the name, e.g. my`t becomes
            // `my``t`.
            if (connectionmode == "mysql")
            {
                return "`" + name.Replace("`", "``") + "`";
            }
            // Every other mode uses square brackets and doubles a closing bracket, e.g. a]b
            // becomes [a]]b].
            return "[" + name.Replace("]", "]]") + "]";
        }


        private void btnconnect_Click(object sender, EventArgs e)
        {



        }

        private void backgroundWorker4_DoWork(object sender, DoWorkEventArgs e)
        {
            try
            {
                // bckd counts the grid rows ProgressChanged adds in this run; RunWorkerCompleted
                // uses it to find those rows again.
                this.bckd = 0;
                // int_result ends up as the table's column count and bounds the column loop. It is
                // also passed to ReportProgress, but ProgressChanged ignores the value and reads
                // the shared counters instead.
                int int_result = 0;
                BackgroundWorker b = sender as BackgroundWorker;


                DataSet ds = new DataSet();
                DataSet ds1 = new DataSet();
                string query1 = "";

                b.ReportProgress(int_result);

                // if database is mssql
                if (connectionmode == "mssql")
                {
                    b.ReportProgress(int_result);
                    // Single quotes in the table name are doubled to stay inside the string
                    // literal; the result has one row per column.
                    query1 = "select column_name from information_schema.columns where table_name ='" + ("" + tablename).Replace("'", "''") + "'";

                    //Execute Query
                    ds = dbsql.select(query1, connection);
                    // ds1 holds every row of the chosen table.
                    ds1 = dbsql.select(this.dbquery, connection);
                    //fill the progressbar based on the rows in the table
                    b.ReportProgress(int_result);

                }
                else if (connectionmode == "mysql")
                {
                    b.ReportProgress(int_result);
                    // describe returns one row per column, so its row count serves as the column
                    // count, as in the SQL Server branch.
                    query1 = "describe " + QuoteTableName(tablename);

                    //Execute Query
                    ds = dbc.select(query1, connection);
                    ds1 = dbc.select(this.dbquery, connection);
                }
                else
                {
                    try
                    {
                        b.ReportProgress(int_result);
                        query1 = "select top 1 * from " + QuoteTableName(tablename);

                        // The Access file path comes straight from txtdatasource.
                        string ldbs = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + this.txtdatasource.Text.ToString() + "";

                        OleDbConnection myconn = new OleDbConnection();
                        myconn.ConnectionString = ldbs;

                        myconn.Open();

                        // This adapter takes the connection string rather than myconn and opens
                        // its own connection to fill ds1.
                        OleDbDataAdapter adapt = new OleDbDataAdapter(this.dbquery, ldbs);
                        adapt.Fill(ds1);

                        b.ReportProgress(int_result);

                        // TableDirect with SchemaOnly reads only column metadata; the schema table
                        // has one row per column, which gives int_result.
                        OleDbCommand myCmd = new OleDbCommand(tablename, myconn);
                        myCmd.CommandType = CommandType.TableDirect;

                        b.ReportProgress(int_result);


                        OleDbDataReader myDataReader = myCmd.ExecuteReader(CommandBehavior.SchemaOnly);

                        System.Data.DataTable schemaTable = myDataReader.GetSchemaTable();

                        myDataReader.Close();
                        myconn.Close();
                        int_result = schemaTable.Rows.Count;
                    }
                    catch (Exception)
                    {
                        // An error in this branch goes on to the catch below, which hands it on.
                        throw;
                    }
                }


                //use the number of columns of the table
                if (connectionmode != "msaccess")
                {
                    // For "msaccess", ds was never filled, and int_result already came from the
                    // schema table.
                    b.ReportProgress(int_result);

                    // If the column query returned no rows, int_result stays 0 and the loops below
                    // do not run.
                    if (ds.Tables[0].Rows.Count > 0)
                    {
                        int_result = ds.Tables[0].Rows.Count;
                    }
                }





                // Cells are scanned column by column: every row of column 0, then every row of
                // column 1, and so on.
                if (ds1.Tables[0].Rows.Count > 0)
                {
                    //from 0 to the no of columns
                    for (int z = 0; z < int_result; z++)
                    {
                        //from 0 to the no of rows
                        for (int g = 0; g < ds1.Tables[0].Rows.Count; g++)
                        {
                            //assign temp with cell value
                            string temp = ds1.Tables[0].Rows[g].ItemArray[z].ToString();
                            //if the value is e-mailid
                            Match m = emailregex1.Match(temp);
                            // Match yields only the first hit in each cell, so a cell holding two
                            // addresses contributes one.
                            if (m.Success)
                            {

                                // A linear scan over the addresses found so far rejects exact
                                // duplicates; the comparison is case-sensitive string equality.
                                bool flg = true;
                                //if the e-mailids are duplicated
                                for (int k = 0; k < emaildbcount; k++)
                                {
                                    if (m.Value == emaildb[k])
                                    {
                                        flg = false;
                                        break;
                                    }
                                }
                                //set this value to global array at index emaildb count
                                if (flg == true)
                                {
                                    // emaildb needs a slot for every distinct address found.
                                    emaildb[emaildbcount] = m.Value;
                                    emaildbcount = emaildbcount + 1;

                                    b.ReportProgress(int_result);
                                    //while working with trial version if the extraction reaches 50 it will break

                                    if (!this.reg && emaildbcount == 50)
                                    {
                                        // This break leaves the row loop before the phone check of
                                        // the same cell; the check after the row loop then stops
                                        // the column loop.
                                        break;
                                    }

                                }
                            }
                            //if the value is phonenumber
                            Match ph = phregex1.Match(temp);
                            if (ph.Success)
                            {
                                // Phone numbers get the same duplicate scan but no trial limit.
                                bool flgr = true;
                                //if the phonenumbers are duplicated
                                for (int k = 0; k < phdbcount; k++)
                                {
                                    if (ph.Value == phdb[k])
                                    {
                                        flgr = false;
                                        break;
                                    }
                                }
                                //set this value to global array at index phdb count
                                if (flgr == true)
                                {
                                    phdb[phdbcount] = ph.Value;
                                    phdbcount = phdbcount + 1;

                                    b.ReportProgress(int_result);
                                }
                            }
                        }
                        //while working in trial version if the extraction reaches 50 it will break
                        if (!this.reg && emaildbcount == 50)
                        {
                            break;
                        }
                    }


                    // A final report makes the UI pick up anything found since the last one.
                    b.ReportProgress(int_result);
                }

            }
            catch (Exception ex)
            {
                // The error is handed to RunWorkerCompleted, which tells it instead of a result.
                e.Result = ex;
            }
        }

        private void backgroundWorker4_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            // Runs on the UI thread; the bar shows only a moving marquee, not a percentage.
            progressBarX1.Visible = true;
            progressBarX1.Style = ProgressBarStyle.Marquee;
            progressBarX1.MarqueeAnimationSpeed = 30;
            try
            {



                // if phonenumbers less than emailids add the new emailids to the datagridview
                if (emaildbcount > phdbcount)
                {
                    // Rows are added from bckd up to the larger count, each holding the email and
                    // phone at the same index, either of which may still be null. Example:
                    // emaildbcount 3, phdbcount 1 and bckd 0 add rows 1 to 3, only row 1 with a
                    // phone, and bckd becomes 3.
                    int x = 0;
                    for (int ff = this.bckd; ff < emaildbcount; ff++)
                    {
                        x++;
                        int number = ff + 1;
                        this.dataGridViewX4.Rows.Add(new object[] { number, emaildb[ff], phdb[ff] });
                    }
                    this.bckd += x;
                }
                // if phonenumbers equal or greater than emailids add the new phonenumbers to the datagridview
                else
                {
                    // Continuing the example, phdbcount 4 with emaildbcount 3 adds one row
                    // numbered 4 holding phdb[3] and no email, and bckd becomes 4.
                    int x = 0;
                    for (int ff = this.bckd; ff < phdbcount; ff++)
                    {
                        x++;
                        int count1 = this.dataGridViewX4.Rows.Count;
                        int number = ff + 1;
                        this.dataGridViewX4.Rows.Add(new object[] { number, emaildb[ff], phdb[ff] });
                        // In this branch the row at the count taken before Add is also selected
                        // and scrolled to.
                        dataGridViewX4.Rows[count1].Selected = true;
                        dataGridViewX4.FirstDisplayedScrollingRowIndex = count1;
                    }
                    this.bckd += x;
                }


            }
            catch (Exception)
            {


            }
        }

        private void backgroundWorker4_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            progressBarX1.MarqueeAnimationSpeed = 100;
            progressBarX1.Visible = false;
            // An e-mail or phone found after its row was added reaches it now: this run's rows are
            // the last bckd rows before the new-row line.
            for (int ff = 0; ff < this.bckd; ff++)
            {
                // Example: 5 data rows plus the new-row line make Rows.Count 6, so bckd 3 rewrites
                // rows 2, 3 and 4 with entries 0 to 2 of emaildb and phdb.
                DataGridViewRow row = this.dataGridViewX4.Rows[this.dataGridViewX4.Rows.Count - 1 - this.bckd + ff];
                row.Cells[1].Value = emaildb[ff];
                row.Cells[2].Value = phdb[ff];
            }
            // dexp is raised before the prompts so that buttonX28_Click, reached through
            // PerformClick, passes its dexp check.
            this.dexp = true;
            // A failed run still has its rows rewritten above and its arrays cleared below.
            if (e.Result is Exception)
            {
                MessageBoxEx.Show(this, "Extraction failed: " + ((Exception)e.Result).Message, "Database_Alert");
            }
            else if (!(this.reg))
            {
                // An unregistered run stops at 50 addresses, so a count of 50 or more means the
                // trial limit was reached.
                if (emaildbcount >= 50)
                {


                    DialogResult result = MessageBoxEx.Show(this, "You can extract only 50 emailids in trial version.Do you want to export?", "Database_Alert", MessageBoxButtons.YesNo);

                    // If the yes button was pressed ... 
                    if (result == DialogResult.Yes)
                    {
                        buttonX28.PerformClick();
                    }

                }
                else
                {
                    if (emaildbcount > 0)
                    {
                        DialogResult result = MessageBoxEx.Show(this, "Email found" + emaildbcount + ".Do you want to Save Results?", "Database_Alert", MessageBoxButtons.YesNo);
                        {
                            // If the yes button was pressed ... 
                            if (result == DialogResult.Yes)
                            {
                                buttonX28.PerformClick();
                            }
                        }
                    }
                    else
                    {
                        MessageBoxEx.Show(this, "No Email found", "Database_Alert");

                    }
                }

            }
            else
            {
                DialogResult result = MessageBoxEx.Show(this, "extraction complete.Do you want to Save Results?", "Database_Alert", MessageBoxButtons.YesNo);

                // If the yes button was pressed ... 
                if (result == DialogResult.Yes)
                {
                    buttonX28.PerformClick();
                }
            }
            // Clearing the arrays and counters gives the next run a fresh duplicate check, while
            // the rows stay in dataGridViewX4. With dexp back to false, a later click on buttonX28
            // exports nothing until dexp is set again.
            Array.Clear(this.emaildb, 0, this.emaildb.Length);
            this.emaildbcount = 0;
            Array.Clear(this.phdb, 0, this.phdb.Length);
            this.phdbcount = 0;
            this.dexp = false;


        }

        private void buttonX28_Click(object sender, EventArgs e)
        {
            try
            {
                // backgroundWorker4_RunWorkerCompleted holds dexp true around its save prompts.
                if (this.dexp)
                {
                    //For exporting to CSV
                    if (this.dataGridViewX4.Rows.Count < 1)
                    {
                        MessageBoxEx.Show(this, "No email id extracted to save", "Database_Alert", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    }
                    else
                    {
                        Form2 f = new Form2();
                        // The header line is built as in buttonX12_Click: header texts joined by
                        // commas.
                        for (int e1 = 0; e1 < this.dataGridViewX4.Columns.Count; e1++)
                        {
                            //the last column is added without a separator
                            if (e1 == (this.dataGridViewX4.Columns.Count - 1))
                            {
                                f.sb.Append(this.dataGridViewX4.Columns[e1].HeaderText);
                            }
                            //Datas will be separated by commas
                            else
                            {
                                f.sb.Append(this.dataGridViewX4.Columns[e1].HeaderText + ',');
                            }
                        }
                        f.sb.Append("\r\n");

                        //From the no of rows
                        for (int i = 0; i < (this.dataGridViewX4.Rows.Count - 1); i++)
                        {
                            //From the no of columns
                            for (int j = 0; j < this.dataGridViewX4.Columns.Count; j++)
                            {
                                //the last column is added without a separator
                                if (j == (this.dataGridViewX4.Columns.Count - 1))
                                {
                                    if (this.dataGridViewX4.Rows[i].Cells[j].Value != null)
                                    {
                                        f.sb.Append(this.dataGridViewX4.Rows[i].Cells[j].Value.ToString());
                                    }
                                    else
                                    {
                                        f.sb.Append("");
                                    }

                                }
                                //Datas will be separated by commas
                                else
                                {
                                    if (this.dataGridViewX4.Rows[i].Cells[j].Value != null)
                                    {
                                        f.sb.Append(this.dataGridViewX4.Rows[i].Cells[j].Value.ToString() + ',');
                                    }
                                    else
                                    {
                                        f.sb.Append(',');
                                    }

                                }
                            }
                            //add a new row after the completion of a row contents
                            f.sb.Append("\r\n");
                        }
                        f.Show();
                    }
                }

            }
            catch (Exception)
            {

            }

        }

        private void buttonX30_Click(object sender, EventArgs e)
        {
            try
            {
                // connectionmode is set before the connection is tried, so QuoteTableName and
                // DoWork treat the chosen table as MySQL.
                connectionmode = "mysql";

                String server = txtmyserver.Text.ToString();
                String db_name = txtmydatabase.Text.ToString();
                String user = txtmyuser.Text.ToString();
                String pass = txtmypas.Text.ToString();

                connection = "" + "SERVER=" + server + ";" + "DATABASE=" +
                db_name + ";" + "UID=" + user + ";" + "PASSWORD=" + pass + ";";
                DataSet ds = new DataSet();

                //Execute Query
                string query = "show tables;";


                // Any failure here, including a result with no tables, ends in the empty catch
                // with no message.
                ds = dbc.select(query, connection);

                if (ds.Tables[0].Rows.Count > 0)
                {
                    // Same busy check as in buttonX21_Click.
                    if (backgroundWorker4.IsBusy == true)
                    {
                        MessageBoxEx.Show(this, "Extraction from another database is in progress.Please wait....", "Database_Alert");
                    }
                    else
                    {

                        // From here the flow matches buttonX21_Click: one combo entry per table,
                        // the first preselected, and databaseviewer_VisibleChanged starting the
                        // run.
                        databaseviewer form = new databaseviewer();
                        form.cmb1.Items.Clear();

                        for (int j = 0; j < ds.Tables[0].Rows.Count; j++)
                        {
                            form.cmb1.Items.Add(ds.Tables[0].Rows[j].ItemArray[0].ToString());
                        }
                        form.cmb1.Text = ds.Tables[0].Rows[0].ItemArray[0].ToString();
                        form.Show();
                        form.VisibleChanged += new EventHandler(databaseviewer_VisibleChanged);
                    }
                }
            }
            catch (Exception)
            {
            }
        }


        private void tabPage3_Click(object sender, EventArgs e)
        {
        }

        private void tabControl2_Click(object sender, EventArgs e)
        {
        }

        private void tabControl2_Selected(object sender, TabControlEventArgs e)
        {
        }







    }










}
