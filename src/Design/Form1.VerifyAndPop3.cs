/*
 * Pulls email addresses out of a chosen file and looks up a mail exchanger for each one, gathers
 * sender addresses from a POP3 mailbox, and lists the tables of an Access database in a viewer. In
 * verification, backgroundWorker5 fills the shared emailids array by regex. backgroundWorker6 then
 * looks up four addresses at a time on the thread pool and writes the results into mx. Progress
 * and completion handlers copy finished rows into dataGridViewX5, starting at bck6. The flags
 * vstop and vlock, and the event locker1, carry stop and pause into the workers. In POP3,
 * backgroundWorker7 fetches messages ten at a time into popemail, and its handlers show them from
 * bck7 onward.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.OleDb;
using System.Security.Principal;
using System.Text;
using System.Windows.Forms;
using DevComponents.DotNetBar;
using MySql.Data.MySqlClient;
using System.Text.RegularExpressions;
using System.Threading;
using System.IO;
using System.Runtime.InteropServices;
using Microsoft.Win32;
using System.Configuration.Install;
using System.Net.Sockets;

namespace design
{
    public partial class Form1 : Office2007RibbonForm
    {
        /// <summary>
        /// Choosing "Windows Authentication" disables the user name and password labels and fields.
        /// Any other item enables them again. The handler calls ToString on SelectedItem, so it
        /// needs an item to be selected.
        /// </summary>
        private void cmbauthentication_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cmbauthentication.SelectedItem.ToString() == "Windows Authentication")
            {
                labelX17.Enabled = false;
                labelX16.Enabled = false;
                txtuname.Enabled = false;
                txtpaswd.Enabled = false;
            }
            else
            {
                labelX17.Enabled = true;
                labelX16.Enabled = true;
                txtuname.Enabled = true;
                txtpaswd.Enabled = true;
            }
        }

        /// <summary>
        /// Opens the Access file named in txtdatasource through the ACE OLE DB provider, using
        /// txtmapaswd as the database password. It reads the table list from the schema and loads
        /// the table names into a new databaseviewer's combo box. Any failure while opening or
        /// reading the schema ends in the same "check the database name" message.
        /// </summary>
        private void buttonX32_Click(object sender, EventArgs e)
        {
            OleDbConnection con1 = null;
            try
            {
                // connectionmode is set before the open, so it reads "msaccess" even when the open
                // then fails.
                connectionmode = "msaccess";
                string constring1 = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + txtdatasource.Text.ToString() + ";Jet OLEDB:Database Password=" + txtmapaswd.Text.ToString();
                con1 = new OleDbConnection(constring1);
                con1.Open();
                int firsttbl = 0;
                databaseviewer dbv = new databaseviewer();
                // The fourth restriction filters on TABLE_TYPE, so only user tables come back,
                // without views or system tables.
                DataTable schemaTable = con1.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Tables, new object[] {null, null, null, "TABLE"});
                // The viewer opens only while backgroundWorker4 is idle. The connection is closed
                // on every path.
                if (backgroundWorker4.IsBusy != true)
                {
                    dbv.cmb1.Items.Clear();
                    foreach (DataRow row in schemaTable.Rows)
                    {
                        // firsttbl only serves to put the first name into the combo text. For
                        // example, tables Orders and Items give the text Orders and the items
                        // Orders and Items.
                        if (firsttbl == 0)
                        {
                            // Column 2 of an OLE DB tables schema row is TABLE_NAME.
                            dbv.cmb1.Text = row[2].ToString();
                        }
                        firsttbl++;
                        dbv.cmb1.Items.Add(row[2].ToString());
                    }
                    dbv.Show();
                    // The handler is attached after Show, so it does not see the viewer becoming
                    // visible the first time, only later changes.
                    dbv.VisibleChanged += new EventHandler(databaseviewer_VisibleChanged);
                }
                else
                {
                    MessageBoxEx.Show(this, "Extraction from another database is in progress.Please wait....", "Database_Alert");
                }
            }

            catch (Exception)

            {
                MessageBoxEx.Show(this, "Please chek the database name you specified is exist", "Database_alert");
            }
            finally
            {
                // con1 is still null when building the connection throws, hence the check.
                if (con1 != null) con1.Close();
            }
        }

        //////verify

        private void buttonX33_Click(object sender, EventArgs e)
        {
            
                // Only an OK result writes the path, so cancelling keeps whatever path was in
                // txtdatasource.
                OpenFileDialog openfile = new OpenFileDialog();
                openfile.Title = "Select the Database path";
                if (openfile.ShowDialog() == DialogResult.OK)
                {
                        txtdatasource.Text = openfile.FileName;
                    
                }
            
        }

        /// <summary>
        /// Starts a scan of a file for addresses. The verify-tab buttons are disabled first and are
        /// given back by the completion handlers, or here when there is nothing to scan. vfilename
        /// is replaced only on OK, so cancelling the dialog after an earlier pick scans the
        /// previously chosen file again.
        /// </summary>
        private void buttonX34_Click(object sender, EventArgs e)
        {
            try
            {
                buttonX34.Enabled = false;
                buttonX35.Enabled = false;
                buttonX36.Enabled = false;
                buttonX37.Enabled = false;
                buttonX38.Enabled = false;
                buttonX56.Enabled = false;
                // vstop must be cleared before the run, because both scan completion and the
                // verification loop treat "true" as a stop request left over from the stop button.
                vstop = "false";
                OpenFileDialog openfile = new OpenFileDialog();
                openfile.Title = "select file";
                if (openfile.ShowDialog() == DialogResult.OK)
                {
                    vfilename = openfile.FileName;
                    textBoxX7.Text = vfilename.ToString();
                }
                if (vfilename == "")
                {
                    MessageBoxEx.Show(this, "Browse a file and press start ", "Verify_Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    buttonX34.Enabled = true;
                    buttonX35.Enabled = true;
                    buttonX36.Enabled = true;
                    buttonX37.Enabled = true;
                    buttonX38.Enabled = true;
                    buttonX56.Enabled = true;
                }
                else
                {
                  
                    // CancelAsync only raises the cancellation request and returns. It does not
                    // wait for a running scan to finish.
                    if (backgroundWorker5.IsBusy == true)
                    {
                        backgroundWorker5.CancelAsync();
                    }
                        // labelX28 stays visible through scanning and verification. The completion
                        // handlers hide it.
                        labelX28.Visible = true;
                        backgroundWorker5.RunWorkerAsync();
                   

                }

            }
            catch (Exception)
            {

            }
        }




        /// <summary>
        /// Scans vfilename for addresses and stores them in emailids from slot 0 upward, with
        /// emailidscount as the count. A path in textBoxX7 containing ".xlsx" is read as a
        /// workbook, cell by cell across every sheet; anything else is read as text, line by line.
        /// Any exception sets fopen to "true", and the completion handler reports that as a file
        /// that is still open.
        /// </summary>
        private void backgroundWorker5_DoWork(object sender, DoWorkEventArgs e)
        {
            // lfwait is 1 only on the workbook path and 0 otherwise.
            lfwait = 0;
            BackgroundWorker bw = (BackgroundWorker)sender;
            FileStream stream = null;
            try
            {
                // fopen is reset so that a failure in an earlier run does not show the "close the
                // file" message for this one.
                fopen = "false";
                vnum = 0;
                // Addresses of a scan that was stopped or not verified are dropped, so this scan
                // starts at slot 0.
                emailidscount = 0;
                Array.Clear(emailids, 0, emailids.Length);
                Regex vregx = new Regex(@"([a-zA-Z0-9_\-\.]+)@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([a-zA-Z0-9\-]+\.)+))([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)");
                string extn = textBoxX7.Text.ToString();
                // The branch is chosen by the path text alone, not by the file content. Every path
                // without ".xlsx" goes to the text reader.
                if (extn.Contains(".xlsx"))
                {
                    // Both the try and the catch do the same steps, so lfwait becomes 1 and a
                    // report of 100 is attempted whether or not ReportProgress throws.
                    try
                    {
                        lfwait = 1;
                        bw.ReportProgress(100);
                        System.Threading.Thread.Sleep(25);
                    }
                    catch (Exception)
                    {
                        lfwait = 1;
                        bw.ReportProgress(100);
                        System.Threading.Thread.Sleep(25);
                    }
                    // File.Open with only a read access argument asks for no sharing. If another
                    // program holds the file open, the open throws, which leads to the fopen
                    // "close the file" message.
                    stream = File.Open(vfilename, FileMode.Open, FileAccess.Read);
                    // The reader turns the workbook into a DataSet with one DataTable per sheet,
                    // which the loops below walk sheet, row and cell.
                    Excel.IExcelDataReader excelReader1 = Excel.ExcelReaderFactory.CreateOpenXmlReader(stream);
                    DataSet source = excelReader1.AsDataSet();
                    foreach (DataTable vtable in source.Tables)
                    {
                        for (int i = 0; i < vtable.Rows.Count; i++)
                        {
                            for (int j = 0; j < vtable.Columns.Count; j++)
                            {
                                // Match takes only the first address in each cell. The text branch
                                // uses Matches and keeps every address on a line.
                                Match vmatch = vregx.Match(vtable.Rows[i].ItemArray[j].ToString());
                                if (vmatch.Success)
                                {
                                    emailids[emailidscount] = vmatch.Value;
                                    emailidscount++;
                                    // Without reg, the count is checked after each stored match.
                                    // This break leaves only the cell loop, and the check after
                                    // the row loop leaves the sheet loop.
                                    if (!reg && emailidscount >= 50)
                                    {
                                        break;
                                    }
                                }
                            }
                        }
                        if (!reg && emailidscount >= 50)
                        {
                            break;
                        }
                    }
                    excelReader1.Close();
                }
                else
                {
                    lfwait = 0;
                    string[] lines = new string[10000000];                   
                    lines = File.ReadAllLines(vfilename);
                    // Every match on a line is stored, so a line holding two addresses fills two
                    // slots.
                    foreach (string vs in lines)
                    {
                        if (vs != null)
                        {
                            MatchCollection vmatchval = vregx.Matches(vs);
                            foreach (Match vmt in vmatchval)
                            {
                                // Addresses keep the order in which they were found. Slot k later
                                // becomes grid row k+1 and receives its lookup result in mx[k].
                                emailids[emailidscount] = vmt.Value;
                                emailidscount++;
                                if (!reg && emailidscount >= 50)
                                {
                                    break;
                                }
                            }
                        }
                        // This outer check ends the whole file once 50 are held. For example, with
                        // 48 stored and a line holding three addresses, the first two are stored,
                        // the inner loop breaks at 50, and this break ends the scan.
                        if (!reg && emailidscount >= 50)
                        {
                            break;
                        }
                    }
                  
                    
                }
            }
            catch (Exception)
            {
                // Any exception here, not only a locked file, leads to the same "close the file"
                // message.
                fopen = "true";
            }
            finally
            {
                // Only the workbook branch opens stream. The text branch leaves it null.
                if (stream != null) stream.Close();
            }
        }

        /// <summary>
        /// Reports from the scan, including the 100 sent on the workbook path, change nothing on
        /// screen here.
        /// </summary>
        private void backgroundWorker5_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
           
        }

        /// <summary>
        /// Ends a scan. The order of checks is: a read failure shows its message; otherwise, unless
        /// stopped, a non-zero count asks whether to verify and an empty scan reports that nothing
        /// was found. buttonX34 is handled separately below.
        /// </summary>
        private void backgroundWorker5_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // buttonX54 is shown by the stop button and is hidden once the scan is over.
            buttonX54.Visible = false;
            buttonX36.Enabled = true;
            buttonX37.Enabled = true;
            buttonX35.Enabled = true;
            buttonX38.Enabled = true;
            buttonX56.Enabled = true;
            if (fopen == "true")
            {
                MessageBoxEx.Show(this, "Please close the file if the file is open", "Verify_Alert");
            }
            else
            {
                if (vstop != "true")
                {                    
                    if (emailidscount > 0)
                    {                        
                        // For example, 37 stored addresses give the prompt "Email found  37.Start
                        // verification?".
                        DialogResult d = MessageBoxEx.Show(this, "Email found  " + emailidscount + ".Start verification?", "Verify_Alert", MessageBoxButtons.OKCancel);
                        if (d == DialogResult.OK)
                        {
                            // PerformClick runs buttonX35_Click at once, which starts
                            // backgroundWorker6. By the time of the IsBusy check below,
                            // verification is already running, so buttonX34 stays disabled.
                            buttonX35.PerformClick();
                        }
                        else
                        {
                            buttonX34.Enabled = true;
                            labelX28.Visible = false;
                        }
                    }
                    else
                    {
                        MessageBoxEx.Show(this, "No email founds to verify", "Verify_Alert");
                        buttonX34.Enabled = true;
                    }
                }
           }
            // Unless verification has started (it gives them back when it ends), a failed, stopped,
            // declined or empty scan gives back the browse button and hides the label.
            if (backgroundWorker6.IsBusy != true)
            {
                buttonX34.Enabled = true;
                labelX28.Visible = false;
            }
        }


        /// <summary>
        /// Starts verification of whatever emailids holds. It checks only that a path is shown, not
        /// that any address was found. RunWorkerAsync throws on a worker that is already busy, and
        /// the empty catch swallows that, so a second click during a run has no effect.
        /// </summary>
        private void buttonX35_Click(object sender, EventArgs e)
        {
            try
            {               
                if (textBoxX7.Text == "")
                {
                    MessageBoxEx.Show(this, "Browse the file and click verify", "Verify_Alert");
                }
                else
                {
                    backgroundWorker6.RunWorkerAsync();
                }
            }
            catch (Exception)
            {
            }

        }
        /// <summary>
        /// Looks up addresses in batches of four. Before each batch it waits if paused and returns
        /// if stopped. It then queues four checkemail calls, waits for all four of their events,
        /// and moves mxcount past the batch. Exceptions in a batch are swallowed and the loop goes
        /// on to the next batch.
        /// </summary>
        private void backgroundWorker6_DoWork(object sender, DoWorkEventArgs e)
        {
            // bck6 restarts at 0, so the grid fill for this run begins with the first address.
            bck6 = 0;
            BackgroundWorker bw = (BackgroundWorker)sender;

            enm = 0;
            // When the count is not a multiple of four, the last batch also takes the empty slots
            // after the stored addresses. For example, 6 addresses give batches at 0 and 4, the
            // second covering slots 4 to 7. The grid handlers skip slots 6 and 7 because they hold
            // no address.
            for (int i = 0; i < emailidscount; i += 4)
            {
                try
                {

                    // The pause is checked only between batches, so a pause takes effect after the
                    // current four lookups have finished.
                    if (vlock == "true")
                    {
                        locker1.WaitOne();
                    }
                    // vstop is read after the wait. The stop button sets locker1 when paused, so a
                    // stopped, paused run wakes up here and returns.
                    if (vstop == "true")
                    {
                        return;
                    }
                    enm++;
                    resetEventsverify = new ManualResetEvent[4];
                    for (int j = 0; j < 4; j++)
                    {
                        string vd = emailids[i + j] + j.ToString();
                        // Every event is created unsignalled before its work item is queued, so
                        // checkemail always finds its slot's event in place to set.
                        resetEventsverify[j] = new ManualResetEvent(false);
                        ThreadPool.QueueUserWorkItem(new WaitCallback(checkemail), vd);
                    }
                    // Waiting for all four is needed before mxcount moves. checkemail places its
                    // result at mxcount plus its slot, so moving earlier would misplace results.
                    WaitHandle.WaitAll(resetEventsverify);
                    // After the batch at i, mxcount is i+4 when the run started with mxcount at 0.
                    // For example, after the batches at 0 and 4 it is 8.
                    mxcount += 4;
                    // i steps by 4, so i % 10 is 0 only at 0, 20, 40 and so on: a report after
                    // every fifth batch.
                    if (i % 10 == 0)
                    {
                        bw.ReportProgress(i);
                        // Sleep(0) gives up the rest of this thread's time slice.
                        Thread.Sleep(0);
                    }
                }
                catch (Exception)
                {
                }

            }

        }

        /// <summary>
        /// Adds the rows that finished since the last report. mxcount is read when the handler runs
        /// on the UI thread, which can be after later batches have finished, so one report may
        /// cover more than five batches.
        /// </summary>
        private void backgroundWorker6_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            try
            {
                if (vstop != "true")
                {
                    int valid = 0;
                    // Rows run from bck6 up to mxcount, the end of the batches finished so far.
                    // bck6 then advances by the rows added, so the next report and the completion
                    // handler carry on from there.
                    for (int i = bck6; i < mxcount; i++)
                    {
                        // Slots with no address are skipped and not counted in valid. For example,
                        // if the span holds 4 rows and one is empty, bck6 advances by 3.
                        if (emailids[i] != null && emailids[i] != "")
                        {
                            // The row shows the number i+1, the address, its lookup result from
                            // mx, and "Checked".
                            dataGridViewX5.Rows.Add((i + 1), emailids[i], mx[i], "Checked");
                            dataGridViewX5.Rows[i].Selected = true;
                            // Scrolling keeps the newest row in view as the grid grows.
                            dataGridViewX5.FirstDisplayedScrollingRowIndex = i;
                            valid++;
                        }
                    }
                    bck6 = bck6 + valid;
                }

            }
            catch (Exception)
            {
            }

        }

        /// <summary>
        /// Ends verification. Unless stopped, it first adds the rows from bck6 up to mxcount that
        /// no report has shown yet. It then empties emailids and mx and zeroes both counts, so the
        /// next scan starts from slot 0. Without reg, the trial message is shown at every unstopped
        /// completion, whatever the count.
        /// </summary>
        private void backgroundWorker6_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            labelX28.Visible = false;
            buttonX54.Visible = false;
            buttonX34.Enabled = true;
            // After a stop, results not yet shown are not added, and the clearing below discards
            // them.
            if (vstop != "true")
            {
                for (int i = bck6; i < mxcount; i++)
                {
                    if (emailids[i] != null && emailids[i] != "")
                    {
                        dataGridViewX5.Rows.Add((i + 1), emailids[i], mx[i], "checked");
                        dataGridViewX5.Rows[i].Selected = true;
                    }
                }
            }
            // The clearing must come after the grid fill above, which still reads emailids and mx.
            emailidscount = 0;
            Array.Clear(emailids, 0, emailids.Length);
            mxcount = 0;
            Array.Clear(mx, 0, mx.Length);
            if (vstop != "true")
            {
                if (reg != true)
                {
                    MessageBoxEx.Show(this, "You can verify only 50 emailids in trial version", "Verify_Alert");
                }
                else
                {
                    MessageBoxEx.Show(this, "Verification Completed successfully", "Verify_Alert");
                }
            }
            buttonX56.Enabled = true;
            buttonX36.Enabled = true;
            buttonX38.Enabled = true;
        }

        // checking for mx records
        public void checkemail(Object em)
        {
            // Runs on a thread-pool thread for one address of a batch. It splits off the slot
            // digit, asks mailman.MxLookup for an exchanger name, and stores the result in mx. The
            // event for its slot is then signalled so that backgroundWorker6 can continue.
            System.Threading.Monitor.Enter(em);
            string vemails = em.ToString();
            string num = vemails.Substring(vemails.Length - 1);
            int n = Int32.Parse(num);
            vemails = vemails.Remove(vemails.Length - 1);
            try
            {
                enm++;
                string temail = vemails;
                ///MxLookup
                string mxname = mailman.MxLookup(temail);
                // A null or empty lookup becomes "Invalid". The save button leaves out rows with
                // that value unless "both" is chosen.
                if (string.IsNullOrEmpty(mxname)) mxname = "Invalid";
                // mxcount is the batch's first row until backgroundWorker6 advances it after all
                // four lookups, so slot n is the address's own row whatever order they finish in.
                mx[mxcount + n] = mxname;

            }
            catch (Exception)
            {
            }
            System.Threading.Monitor.Exit(em);
            // The Set is outside the try, so a lookup that throws still releases WaitAll. In that
            // case the mx slot is left unwritten.
            resetEventsverify[n].Set();
        }

        /// <summary>
        /// Requests a stop of scanning and verification. vstop is what the verification loop and
        /// both completion handlers read. If the run is paused, locker1 is set so that
        /// backgroundWorker6 leaves WaitOne and can see vstop. buttonX54 stays visible until the
        /// completion handlers hide it, unless neither worker is busy by the time of the check
        /// below.
        /// </summary>
        private void buttonX36_Click(object sender, EventArgs e)
        {
            try
            {
                buttonX54.Visible = true;
                vstop = "true";
                if (buttonX38.Text == "Resume")
                {
                    locker1.Set();
                    buttonX38.Text = "Pause";
                }
                if (backgroundWorker5.IsBusy == true)
                {
                    backgroundWorker5.CancelAsync();
                }
                if (backgroundWorker6.IsBusy == true)
                {
                    backgroundWorker6.CancelAsync();
                }
                backgroundWorker5.Dispose();
                if (backgroundWorker5.IsBusy != true && backgroundWorker6.IsBusy != true)
                {
                    buttonX54.Visible = false;
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Toggles pause, using the button text as the state. Pause resets locker1 and sets vlock,
        /// so the next batch blocks in WaitOne. Resume sets the event again and clears vlock, so
        /// later batches skip the wait.
        /// </summary>
        private void buttonX38_Click(object sender, EventArgs e)
        {
            try
            {
                if (buttonX38.Text == "Pause")
                {
                    locker1.Reset();
                    vlock = "true";
                    buttonX38.Text = "Resume";
                }
                else
                {
                    locker1.Set();
                    vlock = "false";
                    buttonX38.Text = "Pause";
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Only ticking acts: it sets vsave to "valid" and unticks checkBoxX6. Unticking leaves
        /// vsave unchanged, so both boxes can end up clear while vsave keeps the last choice.
        /// </summary>
        private void checkBoxX5_CheckedChanged(object sender, EventArgs e)
        {
            if (checkBoxX5.Checked == true)
            {
                
                    vsave = "valid";
                checkboxcheck();

            }
           
        }

        /// <summary>
        /// Keeps the two save-mode boxes exclusive according to vsave. Unticking the other box
        /// raises its CheckedChanged handler, but that does nothing because the box is now
        /// unchecked.
        /// </summary>
        public void checkboxcheck()
        {
            
                if (vsave == "valid")
                {
                    checkBoxX6.Checked = false;
                }
            

                if (vsave == "both")
                {
                    checkBoxX5.Checked = false;
                }                       
            
        }

        /// <summary>
        /// Ticking sets vsave to "both" and, through checkboxcheck, unticks checkBoxX5.
        /// </summary>
        private void checkBoxX6_CheckedChanged(object sender, EventArgs e)
        {
            if (checkBoxX6.Checked == true)
            {
                
                    vsave = "both";
                checkboxcheck();
            }

                   
        }
    
        /// <summary>
        /// Builds the save text and shows it in a Form2. The text is the header of column 1
        /// followed by one address per line. A grid with fewer than two rows counts as nothing to
        /// save.
        /// </summary>
        private void buttonX37_Click(object sender, EventArgs e)
        {

            try
            {
                if (dataGridViewX5.Rows.Count < 2)
                {
                    MessageBoxEx.Show(this, "No email id extracted to save", "Verify_Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
                else
                {
                    Form2 frm1 = new Form2();
                    frm1.sb.Append(dataGridViewX5.Columns[1].HeaderText);
                    frm1.sb.Append("\r\n");
                    try
                    {
                        if (vsave == "both")
                        {

                            for (int z = 0; z < dataGridViewX5.Rows.Count; z++)
                            {
                                frm1.sb.Append(dataGridViewX5.Rows[z].Cells[1].Value.ToString());
                                frm1.sb.Append("\r\n");
                            }
                        }

                        else
                        {
                            for (int z = 0; z < dataGridViewX5.Rows.Count; z++)
                            {
                                if (dataGridViewX5.Rows[z].Cells[2].Value != null)
                                {
                                    if (dataGridViewX5.Rows[z].Cells[2].Value.ToString() != "Invalid")
                                    {
                                        frm1.sb.Append(dataGridViewX5.Rows[z].Cells[1].Value.ToString());
                                        frm1.sb.Append("\r\n");
                                    }
                                }
                            }

                        }
                    }
                    catch (Exception)
                    {

                    }

                    frm1.Show();
                }

            }
            catch (Exception)
            {
            }
        }

        private void labelX31_Click(object sender, EventArgs e)
        {

        }


       
      
        /// <summary>
        /// Starts collecting from the POP3 mailbox once a user name and password are given. Host
        /// and port are not checked here. bck7stop is cleared so that an earlier stop does not end
        /// the new run.
        /// </summary>
        private void buttonX39_Click(object sender, EventArgs e)
        {
            if(textBoxX10.Text==""|| textBoxX11.Text=="")
            {
                MessageBoxEx.Show(this, "Please enter all the details correctly");
            }
            else
            {
                bck7stop = "false";       
                buttonX39.Enabled = false;
                buttonX40.Enabled = false;                
                buttonX41.Enabled = false;
                buttonX42.Enabled = false;
                backgroundWorker7.RunWorkerAsync();
            }
        }

        /// <summary>
        /// Loads a host, port and SSL preset. ssle is set along with checkBoxX7 because ssle is
        /// what backgroundWorker7 passes to PopSsl. Port 995 is POP3 over SSL and 110 is plain
        /// POP3. Any item other than the three named ones loads the last preset.
        /// </summary>
        private void comboBox2_SelectedIndexChanged(object sender, EventArgs e)
        {
            
           
            if(comboBox2.SelectedItem.ToString()== "Load Gmail Settings")
            {
                textBoxX8.Text = "pop.gmail.com";
                textBoxX9.Text = "995";
                checkBoxX7.Checked = true;
                ssle = true;
            }
            else if(comboBox2.SelectedItem.ToString()== "Load Hotmail Settings")
            {
                textBoxX8.Text = "pop3.live.com";
                textBoxX9.Text = "995";
                checkBoxX7.Checked = true;
                ssle = true;
            }
            else if(comboBox2.SelectedItem.ToString()== "Load Live Settings")
            {
                textBoxX8.Text = "pop3.live.com";
                textBoxX9.Text = "995";
                checkBoxX7.Checked = true;
                ssle = true;
            }
            else
            {
                textBoxX8.Text = "pop1.mail.com";
                textBoxX9.Text = "110";
                checkBoxX7.Checked = false;
                ssle = false;
            }
        }

        /// <summary>
        /// Connects with the mail component and reads the message count and the UIDLs. It then
        /// fetches messages ten UIDLs at a time and stores each message's sender address in
        /// popemail. pvalue counts the messages handled and stays 0 until the first one. The
        /// progress handler reads 0 as "still connecting".
        /// </summary>
        private void backgroundWorker7_DoWork(object sender, DoWorkEventArgs e)
        {
                      
            try
            {
               
                BackgroundWorker bw = (BackgroundWorker)sender;
                pvalue = 0;
                int mailcount = 0;
                Chilkat.MailMan mailMan = new Chilkat.MailMan();
                bool success;
                success = mailMan.UnlockComponent("CHILKAT_UNLOCK_CODE");
                bw.ReportProgress(pvalue);
                mailMan.MailHost = textBoxX8.Text.ToString();
                mailMan.PopUsername = textBoxX10.Text.ToString();
                mailMan.PopPassword = textBoxX11.Text.ToString();
                mailMan.PopSsl = ssle;
                // A port that is not a number throws here. The outer catch then ends the worker
                // with the connection-error message.
                mailMan.MailPort = int.Parse(textBoxX9.Text.ToString());
                // A count of zero takes the else branch, so an empty mailbox shows the same
                // connection error message as a failed connection.
                mailcount = mailMan.GetMailboxCount();
                bw.ReportProgress(pvalue);
                if (mailcount > 0)
                {

                    mailMan.EnableEvents = true;
                    Chilkat.StringArray uidlArr = null;
                    bw.ReportProgress(pvalue);
                    uidlArr = mailMan.GetUidls();
                    if (uidlArr == null)
                    {

                        // Returning here or at the empty-bundle check ends the run with no
                        // message. The completion handler still runs, and with pvalue at 0 it
                        // shows nothing.
                        return;
                    }
                    int numAvailable = uidlArr.Count;
                    int i = 0;
                    // The window always spans from i to to, with to clamped to the last index. For
                    // example, 23 UIDLs give the windows 0–9, 10–19 and 20–22; after that, i
                    // reaches 30 and the loop breaks.
                    int to = 9;
                    if (to >= numAvailable)
                    {
                        to = numAvailable - 1;
                    }
                    Chilkat.StringArray onGroup = new Chilkat.StringArray();
                    while (i < numAvailable)
                    {
                        // Without reg, the loop stops once 50 addresses are held. The same check
                        // inside the message loop ends the current window.
                        if (!reg && popemailcount >= 50)
                        {
                            break;
                        }
                        if (bck7stop =="true")
                        {
                            break;
                        }
                        onGroup.Clear();
                        for (int j = i; j <= to; j++)
                        {
                            onGroup.Append(uidlArr.GetString(j));
                        }

                        String headers = onGroup.SaveToText();

                        Chilkat.EmailBundle bundle = null;
                        try
                        {
                            // A failed fetch is caught and leaves bundle null, which ends the
                            // whole run at the check below instead of skipping this window.
                            bundle = mailMan.FetchMultiple(onGroup);
                        }
                        catch (Exception)
                        {

                        }

                        bw.ReportProgress(pvalue);
                        if (bundle == null)
                        {

                            return;
                        }

                        Chilkat.Email eml = null;
                        try
                        {
                            for (int j = 0; j < bundle.MessageCount; j++)
                            {
                                if (bck7stop == "true")
                                {
                                    break;
                                }
                                pvalue++;
                                eml = bundle.GetEmail(j);

                                // Every message adds one entry, so a sender of three messages
                                // appears three times. popemailcount is not reset here, so a
                                // second run appends after the first.
                                popemail[popemailcount] = eml.FromAddress;
                                popemailcount++;
                                // Reporting every ten addresses keeps grid updates in steps. The
                                // rest are added by the completion handler.
                                if (popemailcount % 10 == 0)
                                {
                                    bw.ReportProgress(pvalue);
                                }
                                if (!reg && popemailcount >= 50)
                                {
                                    break;
                                }

                            }
                        }
                        catch (Exception)
                        {
                        }

                        i = i + 10;
                        if (i >= numAvailable)
                        {
                            break;
                        }
                        to = to + 10;
                        if (to >= numAvailable)
                        {
                            to = numAvailable - 1;
                        }


                    }


                }
                else
                {
                    DevComponents.DotNetBar.MessageBoxEx.Show("Error occured while connecting to the mail server.");
                }

            }
            catch (Exception)
            {
                DevComponents.DotNetBar.MessageBoxEx.Show("Error occured while connecting to the mail server.");
            }
        }

        /// <summary>
        /// Shows POP3 progress. With pvalue at 0 it shows the connecting text. Otherwise it enables
        /// the stop button and appends the addresses from bck7 up to the current popemailcount,
        /// then moves bck7 past them.
        /// </summary>
        private void backgroundWorker7_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {

            try
            {

                labelX36.Visible = true;
                if (pvalue == 0)
                {
                    labelX36.Text = "connecting to the server.......";
                }
                else
                {
                    buttonX40.Enabled = true;
                    labelX36.Text = "Extracting.............";
                    int valid = 0;
                    for (int i = bck7; i < popemailcount; i++)
                    {
                        // The index is taken before Add, so it is the index of the row being
                        // added.
                        int idx = dataGridViewX6.Rows.Count;
                        dataGridViewX6.Rows.Add((i + 1), popemail[i]);
                        dataGridViewX6.Rows[idx].Selected = true;
                        dataGridViewX6.FirstDisplayedScrollingRowIndex = idx;
                        valid++;


                    }
                    bck7 = bck7 + valid;
                }

            }
            catch (Exception)
            {
            }


        }

        /// <summary>
        /// Ends POP3 collection and gives back the buttons. After a stop, only the flag is cleared,
        /// so addresses gathered since the last report are not added to the grid. Otherwise, if any
        /// message was handled, the remaining rows are added and the user is offered the save or
        /// export through buttonX42.
        /// </summary>
        private void backgroundWorker7_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            labelX36.Visible = false;
            buttonX40.Enabled = false;
            buttonX41.Enabled = true;
            buttonX39.Enabled = true;
            buttonX42.Enabled = true;
            if (bck7stop == "true")
            {
                bck7stop = "false";
            }
            else
            {
                if (pvalue > 0)
                {
                    
                        for (int i = bck7; i < popemailcount; i++)
                        {
                            int idx = dataGridViewX6.Rows.Add((i + 1), popemail[i]);
                            dataGridViewX6.Rows[idx].Selected = true;
                        }
                        // A further run without Reset carries on after these rows.
                        bck7 = popemailcount;
                        
                    
                    // Without reg, reaching 50 shows the trial notice with an export choice. Fewer
                    // than 50 shows a plain completion message instead.
                    if (!reg && popemailcount >= 50)
                    {
                        DialogResult d = MessageBoxEx.Show(this, "You can only extract <b>50 email ids  </b> in free version.Inorder to remove this upgrade to pro version.In pro version you can extract unlimited email ids using unlimited keywords.\r\nDo you want to Export?", "Pop3_Alert", MessageBoxButtons.YesNo);
                        if (d == DialogResult.Yes)
                        {
                            buttonX42.PerformClick();
                        }
                    }
                    if (!reg && popemailcount < 50)
                    {
                        MessageBoxEx.Show("Extraction completed.");
                    }
                    if (reg)
                    {
                        DialogResult d = MessageBoxEx.Show(this, "Extraction completed.\r\nDo you want to Save Results?", "Pop3_Alert", MessageBoxButtons.YesNo);
                        if (d == DialogResult.Yes)
                        {
                            buttonX42.PerformClick();
                        }
                    }
                }
            }
        }

        private void progressBar1_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Requests a stop of POP3 collection. The worker checks bck7stop before each window and
        /// each message, so it stops within the current bundle. If the worker is not running, the
        /// buttons are enabled again right away.
        /// </summary>
        private void buttonX40_Click(object sender, EventArgs e)
        {
            buttonX39.Enabled = false;
            buttonX41.Enabled = false;                   
            buttonX40.Enabled = false;
            buttonX40.Enabled = false;
            bck7stop = "true";
            if (backgroundWorker7.IsBusy)
            {
                backgroundWorker7.CancelAsync();
            }
            else
            {
                buttonX39.Enabled = true;
                buttonX41.Enabled = true;
                buttonX40.Enabled = true;
                buttonX40.Enabled = true;
            }
        }
    }

}
