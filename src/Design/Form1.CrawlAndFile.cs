/*
 * Runs two extraction jobs and the controls around them. backgroundWorker1 walks each site in
 * listBox4 level by level. It calls testdownload on the start page and then on the links collected
 * in urls. Its progress handler copies filled entries of gurl, maill and ph into dataGridViewX1,
 * with bck1 and gurlcount acting as a cursor. backgroundWorker3 reads a chosen .xlsx workbook or a
 * text file, matches addresses with a regex and reports each one into dataGridViewX2. Both jobs
 * are steered through fields written on the UI thread: locker and check1 pause the crawl, fnames1
 * and lfg stop the jobs, and reg caps unregistered runs at 50; the completion handlers summarise
 * and can trigger the export buttons.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;
using Excel;
using System.IO;
using DevComponents.DotNetBar;
using System.Threading;
using System.Text.RegularExpressions;
using MySql.Data.MySqlClient;
using LogicNP.CryptoLicensing;

namespace design
{
    public partial class Form1 : Office2007RibbonForm
    {
        /// <summary>
        /// Runs on the worker thread. For each site in order, it resets the per-site state, fetches
        /// the start page, then runs dept levels, where each level fetches the urls entries
        /// collected since the previous level. An exception inside a site is swallowed, and the
        /// loop moves on to the next site.
        /// </summary>
        private void backgroundWorker1_DoWork(object sender, DoWorkEventArgs e)
        {
            BackgroundWorker wrk1 = (BackgroundWorker)sender;
            // The level loop decrements the dept field, so its starting value is kept in size and
            // put back for every site.
            int size = dept;
            int i = 0;
            for (; i < listBox4.Items.Count; i++)
            {
                if (wrk1.CancellationPending)
                {
                    e.Cancel = true;
                    break;
                }
                // z is zeroed for each site below, so in free mode the cap of 50 is measured
                // within one site. Once a site reaches it, this check and the one after the site
                // end the whole run.
                if (reg == false && z >= 50)
                    break;

                else
                {
                    // Per-site reset. gurlcount and bck1 must be zeroed together because
                    // ProgressChanged adds rows for gurl, maill and ph from bck1 up to gurlcount.
                    // The empty Invoke returns once the UI thread has handled the progress reports
                    // posted before it, so the previous site's rows are in the grid first.
                    // Row numbers in gnm1 restart at 1 for each site, while the grid keeps earlier
                    // rows.
                    Invoke((MethodInvoker)delegate { });
                    gnm1 = 0;
                    j = 0;
                    z = 0;
                    gurlcount = 0;
                    Array.Clear(ph, 0, ph.Length);
                    Array.Clear(urls, 0, urls.Length);
                    Array.Clear(gurl, 0, gurl.Length);
                    Array.Clear(maill, 0, maill.Length);
                    Array.Clear(suburls, 0, suburls.Length);
                    bck1 = 0;
                    freeflag = "r"; freecount = 0; cv = 0;
                    dept = size;
                    if (reg == false)
                        freetrial = "true";
                    else
                        freetrial = "false";
                    string url = "";
                    try
                    {
                        url = listBox4.Items[i].ToString();
                        // The prefix is added when neither htp nor https:// appears anywhere in the
                        // entry, not only when it is missing from the start.
                        if (url.Contains(htp) == false && url.Contains("https://") == false)
                            url = htp + url;
                        // fg is the text the ProgressChanged handler puts in the status label.
                        // Reports pass the current address through this field, and the handler
                        // does not read UserState.
                        fg = url;
                        wrk1.ReportProgress(z);
                        System.Threading.Thread.Sleep(25);
                        // The start page is fetched outside the level loop, and the surl != url
                        // check below skips it if it turns up among the collected links.
                        testdownload(url);
                        fg = url;
                        wrk1.ReportProgress(z, fg);
                        System.Threading.Thread.Sleep(25);
                        // Each pass is one crawl level. It reads urls from index up to co, which
                        // is the value of j when the pass began, and the next pass starts at co.
                        // For example, with j = 5 after the start page, the first level fetches
                        // urls[0..4]; if j is 12 when it ends, the second level fetches
                        // urls[5..11].
                        for (int index = 0; dept > 0; )
                        {
                            if (wrk1.CancellationPending)
                            {
                                e.Cancel = true;
                                return;
                            }
                            // count starts at co and drops by one for each visited entry, and the
                            // inner loop leaves if it goes below zero.
                            count = j;
                            co = count;
                            if (reg == false && z >= 50)
                                break;
                            for (int S = index; S < co; S++)
                            {
                                if (wrk1.CancellationPending)
                                {
                                    e.Cancel = true;
                                    return;
                                }
                                if (reg == false && z >= 50)
                                {
                                    break;
                                }

                                if (count >= 0 && dept > 0)
                                {
                                    string surl = urls[S];
                                    // With noext set to "true", only links containing checkboxs1
                                    // are followed; with "false", every link is followed.
                                    if (noext == "false" || ((noext == "true") && (surl.Contains(checkboxs1))))
                                    {
                                        if (surl != null)
                                        {

                                            // The literal is /http: followed by two backslashes,
                                            // and each occurrence in the link is replaced by a
                                            // space before the fetch.
                                            string qurl = "/http:\\\\";
                                            if (surl != url)
                                            {
                                                if (surl.Contains(qurl))
                                                {
                                                    surl = surl.Replace(qurl, " ");
                                                }

                                                try
                                                {
                                                    // fnames1 is set to "end" by buttonX4_Click. This
                                                    // break leaves only the current level's loop. Later
                                                    // levels still run, but each stops at its first
                                                    // candidate link, so no further link page is fetched
                                                    // for the site.
                                                    if (fnames1 == "end" || fnamest1 == "end" || freeflag == "expired" || webexpiry == "true")
                                                        break;
                                                    else
                                                    {
                                                        // Once buttonX2 has been clicked, check1 is "no" and
                                                        // every fetch waits on locker, so Reset in
                                                        // buttonX2_Click holds the worker here until Set.
                                                        // buttonX4_Click sets check1 to "active" and calls
                                                        // Set, so a stopped crawl is not left waiting.
                                                        if (check1 == "no")
                                                        {
                                                            locker.WaitOne();
                                                        }
                                                        testdownload(surl);
                                                        fg = surl;

                                                        // The address goes both into fg and into UserState,
                                                        // but the handler uses fg.
                                                        wrk1.ReportProgress(z, surl);

                                                        System.Threading.Thread.Sleep(25);
                                                    }

                                                }
                                                catch (Exception ex)
                                                {
                                                }
                                            }
                                        }
                                    }
                                }
                                count--;
                                if (count < 0)
                                    break;
                            }
                            // The next level starts where this one ended. The clear touches only
                            // positions 0 to co - 1, so entries at co and beyond are kept for the
                            // next pass.
                            index = co;
                            dept--;
                            Array.Clear(urls, 0, (co));
                            linkz = co;
                        }
                    }
                    catch (Exception ex)
                    {

                    }

                    // After a site, a z of 50 or more in free mode ends the run. Otherwise a final
                    // report lets the UI add the site's last rows before the next site's reset
                    // zeroes bck1 and gurlcount.
                    if (reg == false && z >= 50)
                    {
                        break;
                    }

                    else
                    {
                        wrk1.ReportProgress(z);

                        System.Threading.Thread.Sleep(25);
                    }
                }
            }
        }



        /// <summary>
        /// Runs on the UI thread for each report. It copies the entries between bck1 and gurlcount
        /// while the worker may still be writing to these arrays, then updates the status bar
        /// according to checks1.
        /// </summary>
        private void backgroundWorker1_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            try
            {
                if (gurlcount > 0)
                {
                    int examined = 0;
                    // Only entries with an email or a phone get a row, but every examined index is
                    // counted, so bck1 moves past skipped ones too. Example: with bck1 = 3 and
                    // gurlcount = 7, indexes 3 to 6 are examined and bck1 becomes 7, even if only
                    // two rows were added.
                    for (int index = bck1; index < gurlcount; index++)
                    {
                        examined++;
                        if (maill[index] != null || ph[index] != null)
                        {
                            int newrow = dataGridViewX1.Rows.Count;
                            ++gnm1;
                            dataGridViewX1.Rows.Add(gnm1, gurl[index], maill[index], ph[index]);
                            // Selecting the new row and scrolling to it keeps the latest result in
                            // view as rows arrive.
                            dataGridViewX1.Rows[newrow].Selected = true;
                            dataGridViewX1.FirstDisplayedScrollingRowIndex = newrow;
                        }
                    }
                    bck1 = bck1 + examined;
                }
            }
            catch (Exception)
            {
            }

            // checks1 holds the pause state: "" or "yes" while running, "no" after buttonX2_Click
            // pauses, and "not" after RunWorkerCompleted. In the running state each report also
            // hides buttonX23, zeroes pw and puts "Pause" back on buttonX2. So after a resume,
            // buttonX23 stays visible only until the next report.
            if (checks1 == "" || checks1 == "yes")
            {
                toolStripProgressBar1.Visible = true;
                toolStripStatusLabel1.Visible = true;
                pw = 0;
                buttonX23.Visible = false;
                buttonX2.Text = "Pause";
                toolStripProgressBar1.MarqueeAnimationSpeed = 30;
                toolStripStatusLabel1.Text = fg;
            }
            else if (checks1 == "no")
            {
                toolStripProgressBar1.MarqueeAnimationSpeed = 0;
            }
            else if (checks1 == "not")
            {
                toolStripProgressBar1.Visible = false;
                toolStripStatusLabel1.Visible = false;
            }
            toolStripProgressBar1.Style = ProgressBarStyle.Marquee;
        }
        /// <summary>
        /// Runs on the UI thread after DoWork returns, whether the crawl finished, hit the free cap
        /// or was cancelled.
        /// </summary>
        private void backgroundWorker1_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            buttonX3.Enabled = true;
            // exp is set here and cleared at the end of this handler. buttonX3_Click exports only
            // while exp is true, so the PerformClick calls below pass that check.
            exp = true;
            bn = 0;
            toolStripProgressBar1.Visible = false;
            toolStripProgressBar1.MarqueeAnimationSpeed = 0;
            toolStripStatusLabel1.Text = "";
            // With checks1 at "not", any report still queued hides the status bar instead of
            // showing it.
            checks1 = "not";
            // Adds rows for entries that ProgressChanged has not taken yet, unless the crawl was
            // stopped. bck1 is not advanced here, because the next run's per-site reset zeroes it.
            if (fnames1 != "end" && fnamest1 != "end")
            {
                for (int index = bck1; index < gurlcount; index++)
                {
                    int newrow = dataGridViewX1.Rows.Count;
                    if (maill[index] != null || ph[index] != null)
                    {
                        ++gnm1;

                        dataGridViewX1.Rows.Add(gnm1, gurl[index], maill[index], ph[index]);

                        dataGridViewX1.Rows[newrow].Selected = true;
                        dataGridViewX1.FirstDisplayedScrollingRowIndex = newrow;
                    }
                }
            }
            // records is one less than Rows.Count, matching the export, which leaves the last grid
            // row out.
            int records = dataGridViewX1.Rows.Count;
            records--;
            // Free mode shows the cap message when z reached 50, and otherwise a count or a
            // no-result message. Clearing listBox4 means buttonX2_Click asks for a url again
            // unless textBoxX1 has text.
            if (reg == false && fnames1 != "end" && fnamest1 != "end")
            {
                if (z >= 50)
                {
                    listBox4.Items.Clear();
                    DialogResult result = MessageBoxEx.Show(this, "You can only extract <b>50 email ids  </b> in free version.Inorder to remove this upgrade to pro version.In pro version you can extract unlimited email ids using unlimited websites.\r\nDo you want to Export?", "Website_Alert", MessageBoxButtons.YesNo);
                    if (result == DialogResult.Yes)
                    {
                        buttonX3.PerformClick();
                    }
                }
                else
                {
                    listBox4.Items.Clear();
                    if (records == 0)
                    {
                        MessageBoxEx.Show(this, "No email found", "Website_Alert");
                    }
                    else
                    {
                        DialogResult result = MessageBoxEx.Show(this, "Records found" + records + ".\r\nDo you want to Save Results?", "Website_Alert", MessageBoxButtons.YesNo);
                        if (result == DialogResult.Yes)
                        {
                            buttonX3.PerformClick();
                        }
                    }
                }
            }
            // fnames1 is "end" after buttonX4_Click. The list and grid are cleared again here,
            // after the worker has finished, and no summary is shown.
            if (fnames1 == "end")
            {
                listBox4.Items.Clear();
                dataGridViewX1.Rows.Clear();
                buttonX23.Visible = false;
            }
            else if (fnamest1 == "end")
            {
                buttonX23.Visible = false;
            }
            else
            {
                // Only the registered branch asks about saving here, because unregistered runs
                // were handled above.
                zcount = 0;
                if (reg == true)
                {
                    if (records > 0)
                    {
                        listBox4.Items.Clear();
                        DialogResult result = MessageBoxEx.Show(this, "Records found  " + records + " \r\nDo you want to Save Results?", "Website_Alert", MessageBoxButtons.YesNo);
                        if (result == DialogResult.Yes)
                        {
                            buttonX3.PerformClick();
                        }
                    }
                    else
                    {
                        listBox4.Items.Clear();
                        MessageBoxEx.Show(this, "No emails found", "Website_Alert");
                    }

                }
                buttonX1.Visible = true;
                pw = 0;
                buttonX23.Visible = false;
                buttonX1.Text = "Start";
                ws = 0;
            }
            exp = false;
            buttonX1.Text = "Start";
        }


        /// <summary>
        /// Pause/Resume toggle for the crawl. Reset on locker makes the worker block at its next
        /// WaitOne before a fetch, and Set releases it. Setting check1 to "no" turns those waits
        /// on, and nothing here turns them off again; only buttonX4_Click does.
        /// </summary>
        private void buttonX2_Click(object sender, EventArgs e)
        {
            try
            {
                // A run needs either text in textBoxX1 or at least one site in listBox4.
                if ((textBoxX1.Text == "") && (listBox4.Items.Count < 1))
                {
                    MessageBoxEx.Show(this, "Please mention the name of url", "Website_Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);

                }
                else
                {
                    check1 = "no";
                    buttonX1.Visible = true;
                    if (buttonX2.Text == "Pause")
                    {
                        locker.Reset();
                        toolStripProgressBar1.MarqueeAnimationSpeed = 0;
                        buttonX2.Text = "Resume";
                        checks1 = "no";


                    }
                    else
                    {
                        locker.Set();
                        // pw counts resumes. The ribbon tab handlers show buttonX23 while pw is
                        // above zero, and the next running-state report resets it to zero.
                        pw = pw + 1;
                        buttonX23.Visible = true;
                        checks1 = "";
                    }
                }

            }
            catch (Exception em)
            {

            }
        }
        /// <summary>
        /// Stops the crawl and clears the inputs and results. locker is released and check1 set to
        /// "active" before cancelling, because a worker blocked in WaitOne would never reach its
        /// CancellationPending checks.
        /// </summary>
        private void buttonX4_Click(object sender, EventArgs e)
        {
            try
            {
                check1 = "active";
                textBoxX1.Clear();
                textBoxX2.Clear();
                checkBoxX1.Checked = false;
                checkBoxX2.Checked = false;
                comboBox1.Refresh();

                listBox4.Items.Clear();

                buttonX1.Text = "Start";

                if (buttonX2.Text == "Resume")
                {
                    locker.Set();
                    buttonX2.Text = "Pause";
                    checks1 = "no";
                }

                // fnames1 = "end" makes the worker skip the remaining link fetches. It also makes
                // RunWorkerCompleted clear the list and grid and skip the summary.
                fnames1 = "end";

                if (backgroundWorker1.IsBusy)
                {
                    buttonX23.Visible = true;
                    // CancelAsync only raises CancellationPending. The worker stops at its next
                    // check, which can come after this handler returns.
                    backgroundWorker1.CancelAsync();
                    if (backgroundWorker1.IsBusy != false)
                    {
                        // Cancel the asynchronous operation.
                        this.backgroundWorker1.CancelAsync();
                    }
                    backgroundWorker1.Dispose();

                }
                dataGridViewX1.Rows.Clear();
                if (pw > 0)
                    buttonX23.Visible = false;
            }
            catch (Exception em)
            {

            }
        }

        /// <summary>
        /// Shows the local-file grid dataGridViewX2 and hides the other grids and the status bar.
        /// labelX4 is shown only while backgroundWorker3 is busy.
        /// </summary>
        private void ribbonTabItem2_Click(object sender, EventArgs e)
        {
            buttonX23.Visible = false;

            if (reg == false)
            {
                this.Text = "BoxxerMail Re-brandable EmailExtractor Freeware";
            }
            else
            {
                this.Text = "BoxxerMail Re-brandable EmailExtractor-pro version";
            }
            dataGridViewX1.Visible = false;
            dataGridViewX2.Visible = true;
            dataGridViewX3.Visible = false;
            dataGridViewX4.Visible = false;
            dataGridViewX5.Visible = false;
            dataGridViewX6.Visible = false;
            toolStripProgressBar1.Visible = false;
            toolStripStatusLabel1.Visible = false;
            if (backgroundWorker3.IsBusy)
                labelX4.Visible = true;
            else
                labelX4.Visible = false;
        }
        /// <summary>
        /// Shows the website grid dataGridViewX1. The status bar is hidden while backgroundWorker2
        /// is busy and shown while the crawl is busy; if neither is busy, it is left as it is.
        /// </summary>
        private void ribbonTabItem1_Click(object sender, EventArgs e)
        {
            if (pw > 0)
                buttonX23.Visible = true;
            if (reg == false)
            {
                this.Text = "BoxxerMail Re-brandable EmailExtractor Freeware";
            }
            else
            {
                this.Text = "BoxxerMail Re-brandable EmailExtractor-pro version";
            }
            if (backgroundWorker2.IsBusy)
            {
                toolStripProgressBar1.Visible = false;
                toolStripStatusLabel1.Visible = false;
            }
            else if (backgroundWorker1.IsBusy)
            {
                toolStripStatusLabel1.Visible = true;
                toolStripProgressBar1.Visible = true;
            }

            labelX4.Visible = false;
            dataGridViewX1.Visible = true;
            dataGridViewX2.Visible = false;
            dataGridViewX3.Visible = false;
            dataGridViewX4.Visible = false;
            dataGridViewX4.Visible = false;
            dataGridViewX5.Visible = false;
            dataGridViewX5.Visible = false;
            dataGridViewX6.Visible = false;

        }
        /// <summary>
        /// Shows dataGridViewX3 and applies the opposite rule for the status bar: hidden while the
        /// crawl runs, shown while backgroundWorker2 runs. checkBoxX4 is enabled only for
        /// registered use.
        /// </summary>
        private void ribbonTabItem3_Click(object sender, EventArgs e)
        {
            if (pw > 0)
                buttonX23.Visible = true;
            if (reg == false)
            {
                checkBoxX4.Enabled = false;
                this.Text = "BoxxerMail Re-brandable EmailExtractor Freeware";
            }
            else
            {
                checkBoxX4.Enabled = true;
                this.Text = "BoxxerMail Re-brandable EmailExtractor-pro version";
            }
            if (backgroundWorker1.IsBusy)
            {
                toolStripProgressBar1.Visible = false;
                toolStripStatusLabel1.Visible = false;
            }
            else if (backgroundWorker2.IsBusy)
            {
                toolStripStatusLabel1.Visible = true;
                toolStripProgressBar1.Visible = true;
            }
            dataGridViewX3.Visible = true;
            dataGridViewX1.Visible = false;
            dataGridViewX2.Visible = false;
            dataGridViewX4.Visible = false;
            dataGridViewX5.Visible = false;
            dataGridViewX6.Visible = false;
        }


        private void buttonX3_Click(object sender, EventArgs e)
        {
            try
            {
                buttonX3.AutoExpandOnClick = true;
                if (exp == true)
                {
                    buttonItem1.Visible = true;
                    buttonItem2.Visible = true;
                    // The data loop stops before the last grid row, so fewer than 2 rows leaves
                    // nothing to save.
                    if (dataGridViewX1.Rows.Count < 2)
                    {
                        MessageBoxEx.Show(this, "No email id extracted to save", "Website_Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    }
                    else
                    {
                        Form2 f2 = new Form2();
                        for (int m = 0; m < dataGridViewX1.Columns.Count; m++)
                        {
                            if (m == dataGridViewX1.Columns.Count - 1)
                            {
                                f2.sb.Append(this.dataGridViewX1.Columns[m].HeaderText);
                            }
                            else
                            {
                                f2.sb.Append(this.dataGridViewX1.Columns[m].HeaderText + ',');
                            }
                        }
                        f2.sb.Append("\r\n");
                        for (int i = 0; i < this.dataGridViewX1.Rows.Count - 1; i++)
                        {
                            for (int j = 0; j < this.dataGridViewX1.Columns.Count; j++)
                            {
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
            }
            catch (Exception ex)
            {

            }
        }

        /// <summary>
        /// Lets the user pick a file. The path goes into filename and is shown in textBoxX3, which
        /// buttonX6_Click reads back.
        /// </summary>
        private void buttonX5_Click(object sender, EventArgs e)
        {
            try
            {
                OpenFileDialog dialog = new OpenFileDialog();
                dialog.Title = "select file";
                if (dialog.ShowDialog() == DialogResult.OK)
                {
                    filename = dialog.FileName;
                    textBoxX3.Text = filename.ToString();


                }
            }
            catch (Exception ex)
            {

            }
        }

        /// <summary>
        /// Starts the local-file scan. lfg is reset here so a previous stop ("end") does not end
        /// the new scan at once. buttonX8 stays disabled while the worker runs and is enabled again
        /// in backgroundWorker3_RunWorkerCompleted. If the worker is already busy, the click does
        /// nothing.
        /// </summary>
        private void buttonX6_Click(object sender, EventArgs e)
        {
            try
            {
                lfwait = 0;
                lfg = "";
                filename = textBoxX3.Text;
                if (filename == "")
                {
                    MessageBoxEx.Show(this, "Browse the file from which you want to extract ids ", "Localfile_Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
                else
                {
                    if (backgroundWorker3.IsBusy != true)
                    {
                        buttonX8.Enabled = false;
                        // Start the asynchronous operation.
                        backgroundWorker3.RunWorkerAsync();
                    }
                }

            }
            catch (Exception em)
            {

            }
        }
        /// <summary>
        /// Runs on a worker thread. num counts the matches reported in this run, and echeck counts
        /// failures; backgroundWorker3_RunWorkerCompleted uses both for its message. The loops stop
        /// when lfg is "end", which buttonX7_Click sets; CancellationPending is not read here.
        /// </summary>
        private void backgroundWorker3_DoWork(object sender, DoWorkEventArgs e)
        {

            filerownum = 0;
            lexp = true;
            int b = 0;
            lfwait = 0;
            BackgroundWorker wrk3 = (BackgroundWorker)sender;
            try
            {
                echeck = 0;


                num = 0;
                if (b <= 0)
                {
                    string[] text = new string[2000000];
                    Regex r;
                    r = new Regex(@"([a-zA-Z0-9_\-\.]+)@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([a-zA-Z0-9\-]+\.)+))([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)");
                    // filename holds textBoxX3's text, read on the UI thread by buttonX6_Click.
                    string file = filename;
                    // The workbook path is taken when ".xlsx" occurs anywhere in the path. Every
                    // other file, including .xls, is read as text lines.
                    if (file.Contains(".xlsx"))
                    {
                        try
                        {
                            // Controls can only be changed on the UI thread, so BeginInvoke queues
                            // the change. The report without a UserState also makes
                            // ProgressChanged show the button, so it appears even if this call
                            // throws.
                            buttonX27.BeginInvoke((MethodInvoker)delegate { buttonX27.Visible = true; });

                            lfwait = 1;
                            wrk3.ReportProgress(100);

                            System.Threading.Thread.Sleep(25);
                        }
                        catch (Exception em)
                        {
                            lfwait = 1;
                            wrk3.ReportProgress(100);

                            System.Threading.Thread.Sleep(25);
                        }

                        DataSet result;
                        // The whole workbook is loaded into a DataSet before any match is
                        // reported. A failure to open or read it, such as a missing or locked
                        // file, is caught below and counted in echeck.
                        using (FileStream stream = new FileStream(filename, FileMode.Open))
                        {
                            IExcelDataReader excelReader = ExcelReaderFactory.CreateOpenXmlReader(stream);
                            result = excelReader.AsDataSet();
                            excelReader.Close();
                        }
                        foreach (DataTable table in result.Tables)
                        {
                            for (int i1 = 0; i1 < table.Rows.Count; i1++)
                            {
                                for (int j1 = 0; j1 < table.Columns.Count; j1++)
                                {
                                    // Only the first match in each cell is taken, whereas the text
                                    // branch reports every match on a line.
                                    Match cellmatch = r.Match(table.Rows[i1].ItemArray[j1].ToString());
                                    if (cellmatch.Success)
                                    {

                                        // Both breaks leave only the column loop. The remaining
                                        // rows and tables are still walked, but each further match
                                        // breaks again, so nothing more is reported. In free mode
                                        // the 50th match is the last one reported, because num
                                        // reaches 50 before the next check.
                                        if (reg == false && num >= 50)
                                        {
                                            break;
                                        }
                                        else
                                        {
                                            lfwait = 2;
                                            ++num;

                                            if (lfg == "end")
                                                break;
                                            else
                                            {
                                                wrk3.ReportProgress(num, cellmatch.Value);
                                                System.Threading.Thread.Sleep(25);
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                    else
                    {
                        lfwait = 0;
                        // ReadAllLines loads the whole file at once and replaces the array
                        // allocated above.
                        text = File.ReadAllLines(filename);
                        foreach (string line in text)
                        {
                            if (line != null)
                            {
                                MatchCollection mtcc = r.Matches(line);
                                foreach (Match Mtch in mtcc)
                                {
                                    // As in the workbook branch, these breaks leave only the match
                                    // loop for one line. Later lines are still read, but no more
                                    // reports follow. This branch does not pause after a report.
                                    if (reg == false && num >= 50)
                                    {
                                        break;
                                    }

                                    ++num;
                                    if (lfg == "end")
                                        break;

                                    wrk3.ReportProgress(num, Mtch.Value);
                                }

                            }

                        }
                    }
                }
            }
            catch (Exception e1)
            {
                // Any failure ends the scan, and an echeck above zero makes the completion handler
                // show the file message instead of a count.
                echeck = echeck + 1;
            }
        }


        /// <summary>
        /// filerownum numbers the rows shown in the grid, separately from num in the worker.
        /// </summary>
        private void backgroundWorker3_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            // Runs on the UI thread. Each report that carries an address hides buttonX27, shows
            // labelX4 and adds a row numbered by filerownum.
            int row;
            // The loading report is the one without an address: lfwait may already be 2 when it arrives.
            if (e.UserState == null)
                buttonX27.Visible = true;
            else
            {
                buttonX27.Visible = false;
                labelX4.Visible = true;
                ++filerownum;

                dataGridViewX2.Rows.Add(filerownum, e.UserState);
                try
                {
                    // Rows.Count - 1 is the index of the last row. With two rows or fewer, nothing
                    // is selected or scrolled, and the catch keeps a failed scroll from
                    // interrupting later reports.
                    row = dataGridViewX2.Rows.Count;
                    if (row > 2)
                    {
                        row = row - 1;
                        dataGridViewX2.Rows[row].Selected = true;
                        dataGridViewX2.FirstDisplayedScrollingRowIndex = row;
                    }
                }
                catch (Exception em)
                {

                }
               
            }
        }

        /// <summary>
        /// Runs on the UI thread when the scan ends. If lfg is "end", buttonX7_Click stopped the
        /// scan, so the grid is cleared and no message is shown. Otherwise echeck decides between a
        /// summary and the file message.
        /// </summary>
        private void backgroundWorker3_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            buttonX8.Enabled = true;
            // lexp stays true through the save prompts below and is set to false after them.
            lexp = true;

            labelX4.Visible = false;
            if (lfg == "end")
            {

                dataGridViewX2.Rows.Clear();
            }
            else
            {
                if (echeck == 0)
                {
                    if (reg == true)
                    {
                        if (num > 0)
                        {
                            DialogResult result = MessageBoxEx.Show(this, "Email found  " + num + "\r\nDo you want to Save Results?", "Localfile_Alert", MessageBoxButtons.YesNo);
                            if (result == DialogResult.Yes)
                            {
                                buttonX8.PerformClick();
                            }

                        }
                        else
                        {
                            MessageBoxEx.Show(this, "No emails found", "Localfile_Alert");
                        }
                    }
                    else
                    {


                        // In free mode num stops at 50, so num >= 50 means the cap was hit and the
                        // cap message replaces the count.
                        if (num >= 50)
                        {
                            DialogResult result = MessageBoxEx.Show(this, "You can extract only 50 email ids in trial version \r\nDo you want to Save Results?", "Localfile_Alert", MessageBoxButtons.YesNo);
                            if (result == DialogResult.Yes)
                            {
                                buttonX8.PerformClick();
                            }

                        }
                        else
                        {

                            if (num > 0)
                            {
                                DialogResult result = MessageBoxEx.Show(this, "Email found  " + num + "\r\nDo you want to Save Results?", "Localfile_Alert", MessageBoxButtons.YesNo);
                                if (result == DialogResult.Yes)
                                {
                                    buttonX8.PerformClick();
                                }

                            }
                            else
                            {
                                MessageBoxEx.Show(this, "No emails found", "Localfile_Alert");
                            }
                        }
                    }
                }
                else
                {
                    MessageBoxEx.Show(this, "Check  the file is exists or close if the file is open  ", "Localfile_Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
            }
            lexp = false;
        }
     
        /// <summary>
        /// Stops the local-file scan and clears its input and grid. lfg = "end" is what the
        /// worker's loops check, because CancelAsync only raises CancellationPending, which that
        /// DoWork never reads. A workbook still being loaded finishes loading before the worker
        /// sees the flag.
        /// </summary>
        private void buttonX7_Click(object sender, EventArgs e)
        {
            try
            {
                lfg = "end";

                filename = "";

                textBoxX3.Clear();
                if (backgroundWorker3.IsBusy)
                {

                    // Cancel the asynchronous operation.
                    this.backgroundWorker3.CancelAsync();
                    if (backgroundWorker3.IsBusy != false)
                    {
                        // Cancel the asynchronous operation.
                        this.backgroundWorker3.CancelAsync();
                    }
                    backgroundWorker3.Dispose();

                }
                dataGridViewX2.Rows.Clear();
            }

            catch (Exception em)
            {

            }
        }

    }
}
