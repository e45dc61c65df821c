/*
 * Runs a keyword-driven email extraction in Form1 and can export a grid's contents as
 * comma-separated text. buttonX9 builds the keyword list in listBox1 and starts backgroundWorker2,
 * whose DoWork handles each keyword in turn: it calls search1, queues downloads of the entries in
 * urls on the thread pool four at a time, tags each with a marker made from the keyword, and
 * passes each tagged page that has arrived to esearching. The worker and the UI thread share form
 * fields: the urls, mystr, myur, gurl, maill and ph arrays, the counters z, gurlcount, tcount and
 * escount, and the string flags check, checks, fnames and fnamest. ProgressChanged copies new
 * results into dataGridViewX3 and sets the status controls, and RunWorkerCompleted offers to save
 * and resets the shared buffers. Pause and resume go through locker and check, Stop sets fnamest,
 * and buttonX11 sets both end flags and clears the inputs.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Threading;
using System.Windows.Forms;
using Microsoft.Win32;
using DevComponents.DotNetBar;
using System.Security.Principal;
using System.Security.Permissions;


namespace design
{
    /// <summary>
    /// Summary description for Form1.
    /// </summary>

    public partial class Form1 : DevComponents.DotNetBar.Office2007RibbonForm
    {
        #region

        /// <summary>
        /// Builds the text of dataGridViewX2 in f2.sb, a header line and then one line per row, and
        /// shows it in a new Form2, but only while lexp is true; any exception ends the handler
        /// without showing anything.
        /// </summary>
        private void buttonX8_Click(object sender, EventArgs e)
        {
            try
            {
                buttonX8.AutoExpandOnClick = true;
                // When lexp is false the click only sets AutoExpandOnClick and nothing is
                // exported.
                if (lexp)
                {
                    // The row loop below stops one short of Rows.Count, so the last grid row is
                    // never written; with fewer than two rows there is no row to write, hence the
                    // alert. With three rows, rows 0 and 1 are written.
                    if (dataGridViewX2.Rows.Count < 2)
                    {
                        DevComponents.DotNetBar.MessageBoxEx.Show(this, "No email id extracted to save", "Localfile_Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    }
                    else
                    {
                        Form2 f2 = new Form2();


                        // Header texts are joined by commas with none after the last column, so
                        // columns A, B and C give "A,B,C" followed by a line break.
                        for (int k = 0; k <= dataGridViewX2.Columns.Count - 1; k++)
                        {
                            if (k == dataGridViewX2.Columns.Count - 1)
                            {
                                f2.sb.Append(dataGridViewX2.Columns[k].HeaderText);
                            }
                            else
                            {
                                f2.sb.Append(dataGridViewX2.Columns[k].HeaderText + ',');
                            }
                        }

                        f2.sb.Append("\r\n");

                        // Each row uses the same layout as the header and ends with "\r\n". A cell
                        // whose Value is null makes ToString throw, and the outer catch then
                        // leaves the method before f2 is shown.
                        for (int k = 0; k < dataGridViewX2.Rows.Count - 1; k++)
                        {
                            for (int col = 0; col < dataGridViewX2.Columns.Count; col++)
                            {
                                if (col == dataGridViewX2.Columns.Count - 1)
                                {
                                    f2.sb.Append(dataGridViewX2.Rows[k].Cells[col].Value.ToString());
                                }
                                else
                                {
                                    f2.sb.Append(dataGridViewX2.Rows[k].Cells[col].Value.ToString() + ',');
                                }

                            }
                            f2.sb.Append("\r\n");
                        }

                        // Show is modeless, so the handler returns at once; f2.sb already holds
                        // the finished text at this point.
                        f2.Show();

                    }
                }
            }
            catch (Exception ee) { }
        }

        /// <summary>
        /// Uses its own Text as the run state: "Start" starts a run, any other text stops the
        /// running one. Both branches set the shared flags that DoWork polls.
        /// </summary>
        private void buttonX9_Click(object sender, EventArgs e)
        {

            try
            {
                if (buttonX9.Text == "Start")
                {
                    // The per-run counters and flags are reset before the inputs are checked, so
                    // they are reset even when validation fails and no run starts.
                    ck = false;
                    dupecount = 0;
                    visited = 0;
                    down = 0;
                    comp = 0;
                    freeflagtrial = "no";
                    Array.Clear(urls, 0, urls.Length - 1);
                    Array.Clear(maill, 0, maill.Length - 1);
                    Array.Clear(gurl, 0, gurl.Length - 1);
                    Array.Clear(ph, 0, ph.Length - 1);
                    freeflag = "e";
                    flagmail = "c";
                    freecount = 0;
                    gridcount = 0;




                    // cert counts failed numeric inputs; any nonzero value blocks the start check
                    // further down.
                    int cert = 0;
                    // The alert does not return; the same condition is tested again in the start
                    // check, and that is what keeps a run from starting with no keyword.
                    if (textBoxX4.Text == "" && listBox1.Items.Count < 1)
                    {
                        DevComponents.DotNetBar.MessageBoxEx.Show(this, "Enter the keyword", "Keyword_Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);

                    }
                    // lvalue comes from textBoxX5 when checkBoxX3 is ticked and is 300 otherwise.
                    // Text such as "abc" makes int.Parse throw, which shows the alert and counts
                    // one failure.
                    if (checkBoxX3.Checked)
                    {
                        try
                        {
                            lvalue = int.Parse(textBoxX5.Text.ToString());
                        }
                        catch (Exception ex)
                        {
                            DevComponents.DotNetBar.MessageBoxEx.Show(this, "Enter numeric value as number of link", "Keyword_Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                            cert++;
                        }
                    }
                    else
                    {
                        lvalue = 300;
                    }
                    // With checkBoxX4 ticked, ck becomes true and mailcount is the parsed number;
                    // DoWork stops queueing and parsing once z reaches mailcount while ck is true.
                    // Entering "20" stops at z of 20. A parse failure sets ck back to false and
                    // flagmail to "f".
                    if (checkBoxX4.Checked)
                    {
                        try
                        {
                            ck = true;
                            xyz = int.Parse(textBoxX6.Text.ToString());
                            mailcount = xyz;
                            flagmail = "t";
                        }
                        catch (Exception ex)
                        {
                            DevComponents.DotNetBar.MessageBoxEx.Show(this, "Enter numeric value as number of mails", "Keyword_Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                            flagmail = "f";
                            cert++;
                            ck = false;
                        }
                    }
                    else
                    {
                        ck = false;
                        flagmail = "f";
                    }

                    // The run starts only with no failed input and at least one keyword source;
                    // listBox1's count is read here, before the list is cleared and rebuilt below.
                    if (cert == 0 && (textBoxX4.Text != "" || listBox1.Items.Count >= 1))
                    {
                        // A run is refused while backgroundWorker1 is busy, so the two workers
                        // never run at the same time from this handler.
                        if (backgroundWorker1.IsBusy)
                        {
                            DevComponents.DotNetBar.MessageBoxEx.Show(this, "Downloading in website option is in progress.please stop it or wait for itd completion", "Keyword_Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                        }
                        else
                        {
                            listBox1.Items.Clear();
                            buttonX9.Text = "Stop";
                            // A paused worker is blocked in locker.WaitOne; setting locker lets it
                            // go on and see the new state, and the button label goes back to
                            // "Pause".
                            if (buttonX10.Text == "Resume")
                            {
                                locker.Set();
                                buttonX10.Text = "Pause";
                            }

                            // CancelAsync only asks the worker to stop, so IsBusy can still be
                            // true right after it; the IsBusy test before RunWorkerAsync below
                            // then keeps a second run from starting.
                            if (backgroundWorker2.IsBusy)
                            {
                                backgroundWorker2.CancelAsync();
                                if (backgroundWorker2.IsBusy)
                                {
                                    backgroundWorker2.CancelAsync();
                                }
                            }
                            backgroundWorker2.Dispose();
                            // Both end flags must be cleared here: every loop in DoWork breaks
                            // while either equals "end", so a value left over from Stop or
                            // buttonX11 would end the new run at once.
                            fnamest = "";
                            fnames = "";
                            // dup (1) is copied into mn; DoWork later copies dup into dept but
                            // then overwrites dept with 3.
                            dup = 1;
                            mn = dup;
                            ch = textBoxX4.Text;
                            // With an empty text box, listBox1 gets every non-null list1items
                            // entry, skipping gaps. Otherwise list1items is copied up to its first
                            // null and then the text is split on commas, so "shoes,bags" adds
                            // "shoes" and "bags". Pieces keep their spaces, and an empty piece
                            // from ",," is added but skipped by DoWork.
                            if (ch == "")
                            {
                                foreach (string item in list1items)
                                {
                                    if (item == null)
                                        continue;
                                    listBox1.Items.Add(item);
                                }
                            }
                            else
                            {
                                string[] lists = ch.Split(',');
                                foreach (string item in list1items)
                                {
                                    if (item != null)
                                    {
                                        listBox1.Items.Add(item);
                                    }
                                    else
                                    {
                                        break;
                                    }
                                }
                                foreach (string items in lists)
                                {
                                    listBox1.Items.Add(items);
                                }
                            }

                            substr = ".";
                            p = 0;
                            // phextract follows checkBoxX8 for the whole run; it is read outside
                            // these handlers.
                            if (checkBoxX8.Checked)
                            {
                                phextract = true;
                            }
                            else
                            {
                                phextract = false;
                            }
                            // If an earlier run is still finishing, the label already reads "Stop"
                            // but no new run begins. buttonX12 stays disabled until
                            // RunWorkerCompleted, and checks of "" marks the running state for
                            // ProgressChanged.
                            if (backgroundWorker2.IsBusy != true)
                            {
                                buttonX12.Enabled = false;
                                checks = "";
                                backgroundWorker2.RunWorkerAsync();

                            }

                        }
                    }



                }
                else
                {
                    // pw is raised and buttonX23 shown; ProgressChanged would hide it again and
                    // zero pw while checks is "" or "yes", which the "not" set below prevents.
                    pw++;
                    st = 5;
                    buttonX23.Visible = true;
                    // list1items is emptied so a later Start with an empty text box does not
                    // reload the old keywords.
                    Array.Clear(list1items, 0, list1items.Length);
                    checks = "not";
                    // Clearing listBox1 also drops the count that DoWork's outer loop tests, so no
                    // further keyword is started.
                    listBox1.Items.Clear();
                    // Releasing the pause is required: a worker blocked in locker.WaitOne would
                    // otherwise never reach the checks that end it.
                    if (buttonX10.Text == "Resume")
                    {
                        locker.Set();
                        buttonX10.Text = "Pause";
                    }

                    if (backgroundWorker2.IsBusy)
                    {
                        backgroundWorker2.CancelAsync();
                        if (backgroundWorker2.IsBusy)
                        {
                            backgroundWorker2.CancelAsync();
                        }

                    }
                    listBox1.Items.Clear();
                    backgroundWorker2.Dispose();
                    // fnamest of "end" is the flag DoWork's loops poll; the label stays as it is
                    // and RunWorkerCompleted sets it back to "Start" when it sees this value.
                    fnamest = "end";





                }
            }
            catch (Exception ex) { }
        }



        /// <summary>
        /// Runs on a pool thread. For each keyword in listBox1 it resets the per-keyword state,
        /// calls search1, then makes up to three passes over urls; each pass queues downloads in
        /// batches of four, parses pages that have arrived between batches, and waits for all of
        /// the pass's downloads before moving on. Exceptions are swallowed at each level, so a
        /// failing page is skipped and a failing keyword ends only that keyword.
        /// </summary>
        private void backgroundWorker2_DoWork(object sender, DoWorkEventArgs e)
        {
            try
            {
                // freetrial is "true" for unregistered copies; it is tested together with freeflag
                // below.
                if (!reg)
                {
                    freetrial = "true";
                }
                else
                {
                    freetrial = "false";
                }
                BackgroundWorker worker = sender as BackgroundWorker;
                // Count is read on every iteration, so Stop clearing listBox1 ends this loop.
                for (int t = 0; t < listBox1.Items.Count; t++)
                {
                    if (fnames == "end" || fnamest == "end")
                    {
                        break;
                    }

                    // z, which the completion messages report as the emails found, and gurlcount
                    // and bck2 are zeroed, so the grid fills from slot 0 for each keyword. The
                    // shared buffers are emptied and tcount and escount zeroed, so page parsing
                    // also starts from slot 0.
                    bck2 = 0;
                    z = 0;
                    gurlcount = 0;
                    Array.Clear(urls, 0, urls.Length);
                    Array.Clear(maill, 0, maill.Length);

                    Array.Clear(mystr, 0, mystr.Length);
                    Array.Clear(myur, 0, myur.Length);
                    Array.Clear(ph, 0, ph.Length);
                    tcount = 0;
                    escount = 0;
                    // Flags left at "expired" are set back to "t" and "e" at the start of each
                    // keyword.
                    if (flagmail == "expired")
                    {
                        flagmail = "t";
                    }
                    if (freeflag == "expired" && freetrial == "true")
                    {
                        freeflag = "e";
                    }

                    gridcount = 0;
                    // Empty entries, such as those from ",," in the text box, are skipped.
                    if (listBox1.Items[t].ToString() == null || listBox1.Items[t].ToString() == "")
                    {
                        continue;
                    }
                    fg = "connecting.............";
                    freecount = 0;
                    rowcount = 0;
                    sel = t;
                    serchflag = 0;
                    gg = 0;
                    cv = 0;
                    int rx = ph.Length;
                    Array.Clear(ph, 0, rx - 1);

                    j = 0;
                    count = 0;
                    doo = 0;
                    dept = dup;



                    try
                    {
                        worker.ReportProgress(z);
                        strUrl = listBox1.Items[t].ToString();

                        worker.ReportProgress(z);
                        Thread.Sleep(25);
                        // The keyword wrapped in "srt" on both sides, "shoes" giving
                        // "srtshoessrt". It is appended to every queued closure, and only
                        // downloaded pages whose myur ends with it are parsed for this keyword.
                        poolstring = "srt" + listBox1.Items[t].ToString() + "srt";
                        // search1 is called with strUrl and poolstring already set; after it, j is
                        // read as the number of urls entries to walk.
                        search1();

                        ag = 0;

                        fg = strUrl;

                        mn = dept;

                        // {0} receives "email id in" plus the current url; the result is only
                        // stored in the search field, and the downloads queued here use the urls
                        // entries themselves.
                        string googletemplate = "http://www.google.com/search?num=100&q={0}&btnG=Search";
                        Thread.Sleep(2);
                        int linkz;
                        linkz = 0;
                        // dept is overwritten, so there are at most three passes. The local linkz
                        // holds where a pass starts, and each pass covers linkz up to j as read at
                        // its start: with j at 40 the first pass covers 0 to 39, and if j is 90 by
                        // the second pass it covers 40 to 89.
                        dept = 3;
                        while (dept > 0)
                        {
                            string url;
                            url = "";
                            count = j;
                            int wq;
                            wq = count;
                            // An unregistered copy ends the pass loop once z passes 49, which is
                            // 50 emails for the current keyword.
                            if (!reg)
                            {
                                if (z > 49)
                                {
                                    worker.ReportProgress(z);
                                    break;
                                }
                            }
                            int o;
                            o = linkz;
                            // o moves in steps of four because each iteration queues urls[o] to
                            // urls[o+3].
                            while (o < wq)
                            {
                                // Mail cap from buttonX9: reaching mailcount ends the walk through
                                // urls.
                                if (mailcount <= z && ck)
                                {
                                    worker.ReportProgress(z);
                                    Thread.Sleep(20);
                                    break;
                                }
                                if (!reg)
                                {
                                    if (z > 49)
                                    {
                                        worker.ReportProgress(z);
                                        Thread.Sleep(20);
                                        break;
                                    }
                                }
                                // Above 10000 entries, every hundredth index clears the slots
                                // before o, so at o of 300 the first 300 entries are released.
                                if (wq > 10000)
                                {
                                    if (o % 100 == 0)
                                    {
                                        Array.Clear(urls, 0, o);
                                    }
                                }
                                url = urls[o];
                                if (url != null)
                                {
                                    // The literal is "/http:" followed by two backslashes; it is
                                    // replaced by a space only in the local url, which feeds fg
                                    // and search, while the queued closures use urls[m] as stored.
                                    string ur1 = "/http:\\\\";
                                    // Only urls[o] is compared with the keyword; the three entries
                                    // after it in the batch are queued without this test.
                                    if (url != strUrl)
                                    {
                                        if (url.Contains(ur1))
                                        {
                                            url = url.Replace(ur1, " ");
                                        }
                                        try
                                        {
                                            if (fnames == "end" || fnamest == "end")
                                            {
                                                break;
                                            }
                                            // check is "no" after buttonX10 has been used; WaitOne
                                            // then blocks this thread while locker is reset, that
                                            // is while paused.
                                            if (check == "no")
                                            {
                                                locker.WaitOne();
                                            }
                                            fg = url;
                                            url = "email id in" + url;
                                            search = string.Format(googletemplate, url);

                                            try
                                            {
                                                acount = 4;

                                                // Each non-empty entry of urls[o] to urls[o+3] is
                                                // queued as its url plus poolstring plus w, so "u"
                                                // at w of 2 gives "usrtshoessrt2". The counter is
                                                // raised under the lock before queuing, so the wait
                                                // below cannot see zero before the item has been
                                                // counted.
                                                for (int w = 0; w < 4; w++)
                                                {
                                                    int m = o + w;
                                                    if (urls[m] != null && urls[m] != "")
                                                    {
                                                        string closure = urls[m] + poolstring + w.ToString();
                                                        lock (_ActiveWorkersLock)
                                                            _CountOfActiveWorkers++;
                                                        ThreadPool.QueueUserWorkItem(stringdownload, closure);
                                                    }
                                                    // These checks break only the batch loop; the pass
                                                    // loop's own checks then stop the walk.
                                                    if (mailcount <= z && ck)
                                                    {
                                                        worker.ReportProgress(z);
                                                        Thread.Sleep(20);
                                                        break;
                                                    }
                                                    if (!reg)
                                                    {
                                                        if (z > 49)
                                                        {
                                                            worker.ReportProgress(z);
                                                            Thread.Sleep(20);
                                                            break;
                                                        }
                                                    }

                                                    if (fnames == "end" || fnamest == "end")
                                                    {
                                                        break;
                                                    }

                                                }

                                                tes = 0;

                                                // Parses the slots that have arrived, from escount
                                                // up to tcount. A slot whose myur ends with
                                                // poolstring has the marker removed and is passed
                                                // with its page text mystr to esearching; other
                                                // slots are dropped unparsed. Either way both slots
                                                // are set to null.
                                                for (int i1 = escount; (i1 < tcount); i1++)
                                                {
                                                    try
                                                    {
                                                        if (!reg)
                                                        {
                                                            if (z > 49)
                                                            {
                                                                worker.ReportProgress(i1);
                                                                Thread.Sleep(20);
                                                                break;
                                                            }
                                                        }
                                                        if (fnames == "end" || fnamest == "end")
                                                        {

                                                            break;
                                                        }
                                                        if (check == "no")
                                                        {
                                                            locker.WaitOne();
                                                        }
                                                        if (mailcount <= z && ck)
                                                        {
                                                            worker.ReportProgress(i1);
                                                            Thread.Sleep(20);
                                                            break;
                                                        }
                                                        if (mailcount <= z && ck)
                                                        {
                                                            worker.ReportProgress(z);
                                                            Thread.Sleep(20);
                                                            break;
                                                        }
                                                        if (mystr[i1] != null && myur[i1] != null)
                                                        {
                                                            if (myur[i1].EndsWith(poolstring))
                                                            {
                                                                // fgcount counts pages handed to esearching; it is
                                                                // not reset in this method.
                                                                fgcount = fgcount + 1;

                                                                fg = myur[i1];
                                                                fg = fg.Replace(poolstring, "");
                                                                esearching(mystr[i1], fg);
                                                                tes++;
                                                                // The slot index is passed as the progress value;
                                                                // ProgressChanged only treats -100 specially. The
                                                                // short sleep gives the UI thread time to show the
                                                                // new rows.
                                                                worker.ReportProgress(i1);
                                                                Thread.Sleep(20);
                                                                mystr[i1] = null;
                                                                myur[i1] = null;
                                                            }
                                                            else
                                                            {
                                                                mystr[i1] = null;
                                                                myur[i1] = null;
                                                            }

                                                        }
                                                    }
                                                    catch (Exception ex) { }
                                                }
                                                // escount moves forward by the number of pages
                                                // parsed, so the next scan starts further along.
                                                escount += tes;

                                            }
                                            catch (Exception ex) { }

                                        }
                                        catch (Exception ex) { }

                                    }

                                }
                                o += 4;// for looping urls

                            }
                            // Wait here until every queued page download has finished.
                            // Monitor.Wait releases _ActiveWorkersLock while blocked and takes it
                            // back before the count is checked again, so pool items can still take
                            // the lock. After each wait, the pages that have already arrived are
                            // parsed, the last one too, so results keep appearing while the slowest
                            // downloads are still running.
                            lock (_ActiveWorkersLock)
                            {
                                while (_CountOfActiveWorkers > 0)  //i.e wait for all threads to complete
                                {
                                    Monitor.Wait(_ActiveWorkersLock);
                                    // tes counts the pages parsed after this wake-up and is added
                                    // to escount at the end of the iteration.
                                    tes = 0;
                                    if (check == "no")
                                    {
                                        locker.WaitOne();
                                    }
                                    // Cancellation returns from DoWork straight away, skipping the
                                    // remaining keywords; the lock statement releases
                                    // _ActiveWorkersLock on the way out.
                                    if (worker.CancellationPending)
                                    {

                                        e.Cancel = true;
                                        return;
                                    }
                                    try
                                    {
                                        // Because z is zeroed per keyword, an unregistered run
                                        // ends here only when the 50 cap is hit on the last or
                                        // only keyword; on earlier keywords the loop goes on to
                                        // the next keyword.
                                        if ((!reg && z >= 50) && (listBox1.Items.Count == 1 || (listBox1.Items.Count > 1 && t == listBox1.Items.Count - 1)))
                                        {
                                            e.Cancel = true;
                                            return;
                                        }
                                    }
                                    catch (Exception ex) { }
                                    // Pages are parsed only while within the cap and not stopped;
                                    // otherwise e.Cancel is set but the loop keeps waiting until
                                    // every queued download has finished.
                                    if ((reg || (!reg && z < 50)) && fnames != "end" && fnamest != "end")
                                    {
                                        if (mailcount > z || !ck)
                                        {
                                            // Same parse step as after each batch, run again so
                                            // pages that arrive during the wait are handled as
                                            // they come.
                                            for (int i1 = escount; (i1 < tcount); i1++)
                                            {
                                                try
                                                {
                                                    if (worker.CancellationPending)
                                                    {

                                                        e.Cancel = true;
                                                        return;
                                                    }
                                                    if (!reg)
                                                    {
                                                        if (z > 49)
                                                        {
                                                            worker.ReportProgress(i1);
                                                            Thread.Sleep(20);
                                                            break;
                                                        }
                                                    }
                                                    if (fnames == "end" || fnamest == "end")
                                                    {
                                                        break;
                                                    }
                                                    if (check == "no")
                                                    {
                                                        locker.WaitOne();
                                                    }
                                                    if (mailcount <= z && ck)
                                                    {
                                                        worker.ReportProgress(i1);
                                                        Thread.Sleep(20);
                                                        break;
                                                    }
                                                    if (mailcount <= z && ck)
                                                    {
                                                        worker.ReportProgress(z);
                                                        Thread.Sleep(20);
                                                        break;
                                                    }
                                                    if (mystr[i1] != null && myur[i1] != null)
                                                    {
                                                        if (myur[i1].EndsWith(poolstring))
                                                        {
                                                            fgcount = fgcount + 1;

                                                            fg = myur[i1];
                                                            fg = fg.Replace(poolstring, "");
                                                            esearching(mystr[i1], fg);
                                                            tes++;
                                                            worker.ReportProgress(i1);
                                                            Thread.Sleep(20);
                                                            mystr[i1] = null;
                                                            myur[i1] = null;
                                                        }
                                                        else
                                                        {
                                                            mystr[i1] = null;
                                                            myur[i1] = null;
                                                        }

                                                    }
                                                }
                                                catch (Exception ex) { }
                                            }
                                        }
                                    }
                                    else
                                    {
                                        e.Cancel = true;
                                    }
                                    escount += tes;
                                }
                            }

                            // The next pass starts where this one ended, and the processed urls
                            // slots are cleared. The local linkz hides the field of the same name,
                            // so this.linkz is needed to copy the value into the form field.
                            linkz = wq;
                            dept--;

                            Array.Clear(urls, 0, wq);
                            this.linkz = wq;
                        }
                    }
                    catch (Exception ex) { }
                }

            }
            catch (Exception ex) { }
        }
        /// <summary>
        /// Runs on the UI thread for each ReportProgress call; copies new results into
        /// dataGridViewX3 and sets the status controls from the checks state.
        /// </summary>
        private void backgroundWorker2_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {

            try
            {
                // fg holds the url or keyword the worker set last, so the status label follows the
                // current page.
                toolStripStatusLabel1.Text = fg;
            }
            catch (Exception ex) { }
            try
            {
                // Copies slots from bck2 up to gurlcount that have a maill or ph entry as rows of
                // slot number plus one, gurl, maill, ph and keyword, selecting and scrolling to
                // each. With bck2 at 3, gurlcount at 6 and all three filled, rows numbered 4 to 6
                // are added and bck2 becomes 6.
                if (gurlcount > 0)
                {
                    int roww, prog, added;
                    prog = 0;
                    added = 0;

                    for (prog = bck2; prog < gurlcount; prog++)
                    {
                        if (!reg)
                        {
                            // Unregistered copies stop adding rows once dataGridViewX3 has 50
                            // rows.
                            if (dataGridViewX3.Rows.Count >= 50)
                            {
                                break;
                            }
                        }
                        if (maill[prog] != null || ph[prog] != null)
                        {
                            roww = dataGridViewX3.Rows.Count;
                            added++;
                            dataGridViewX3.Rows.Add(prog + 1, gurl[prog], maill[prog], ph[prog], strUrl);
                            dataGridViewX3.Rows[roww].Selected = true;
                            dataGridViewX3.FirstDisplayedScrollingRowIndex = roww;
                        }



                    }
                    bck2 += added;
                }
            }
            catch (Exception ex) { }

            // DoWork zeroes serchflag at the start of each keyword, which shows panelEx1 with the
            // quoted keyword; any positive value hides it.
            if (serchflag == 0)
            {
                panelEx1.Visible = true;
                labelX14.Text = "'" + strUrl + "'";

            }
            else if (serchflag > 0)
            {
                panelEx1.Visible = false;

            }
            // A progress value of -100 with st at 10 moves fg from listBox2 to listBox3. DoWork's
            // calls pass z or a slot index, which are never negative, and Stop sets st to 5.
            if (e.ProgressPercentage == -100 && st == 10)
            {

                listBox2.Items.Remove(fg);
                listBox3.Items.Add(fg);

            }
            // checks acts as the run state: "" or "yes" running, "no" paused, "not" stopped. The
            // running case also zeroes pw, hides buttonX23 and sets the label to "Pause", which is
            // how Resume's label change takes effect.
            if (checks == "" || checks == "yes")
            {
                toolStripProgressBar1.Visible = true;
                toolStripStatusLabel1.Visible = true;
                pw = 0;
                buttonX23.Visible = false;
                buttonX10.Text = "Pause";
                toolStripProgressBar1.MarqueeAnimationSpeed = 30;
            }
            else if (checks == "no")
            {
                toolStripProgressBar1.MarqueeAnimationSpeed = 0;
            }
            else if (checks == "not")
            {
                toolStripProgressBar1.MarqueeAnimationSpeed = 0;
                toolStripProgressBar1.Visible = false;
                toolStripStatusLabel1.Visible = false;
            }

            // The marquee style is set on every call, so the speed set above always applies to a
            // marquee bar.
            toolStripProgressBar1.Style = ProgressBarStyle.Marquee;
        }

        /// <summary>
        /// Runs on the UI thread however the run ended: finished, cancelled, stopped or cleared.
        /// This handler has no catch of its own.
        /// </summary>
        private void backgroundWorker2_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // wexp stays true until the end of this method, so a save started through buttonX12
            // below runs with wexp true and before the buffers are cleared.
            buttonX12.Enabled = true;
            wexp = true;
            // If the grid has fewer rows than z, slots from the current row count up to gurlcount
            // are added, using the row count as the first gurl index: with 4 rows, z of 6 and
            // gurlcount of 7, slots 4 to 6 are checked.
            int cyc = dataGridViewX3.Rows.Count;
            if (cyc < z)
            {
                for (int prog = cyc; prog < gurlcount; prog++)
                {
                    if (maill[prog] != null || ph[prog] != null)
                    {
                        dataGridViewX3.Rows.Add(prog + 1, gurl[prog], maill[prog], ph[prog], strUrl);
                    }
                }
            }
            panelEx1.Visible = false;
            listBox2.Items.Clear();
            toolStripProgressBar1.Visible = false;
            toolStripStatusLabel1.Text = "";
            // Unregistered copies show groupPanel1 at 50 or more found, and otherwise a message
            // with the count or a message that none were found.
            if (!reg)
            {

                ag = 1;
                Array.Clear(urls, 0, urls.Length - 1);
                Array.Clear(maill, 0, maill.Length - 1);
                if (z >= 50)
                {

                    groupPanel1.Visible = true;
                }
                else if (z < 50 & z > 0)
                {
                    DevComponents.DotNetBar.MessageBoxEx.Show(this, "email found " + z.ToString(), "Keyword_Alert");

                }
                else
                {

                    DevComponents.DotNetBar.MessageBoxEx.Show(this, "No email found", "Keyword_Alert");
                }

            }
            // Among these handlers only buttonX11 sets fnames to "end"; this branch does the
            // clearing that buttonX11 leaves to this method when the worker was still busy.
            if (fnames == "end")
            {
                buttonX23.Visible = false;
                dataGridViewX3.Rows.Clear();
                textBoxX4.Clear();
                textBoxX5.Clear();
                textBoxX4.Clear();
                Array.Clear(list1items, 0, list1items.Length);
                checkBoxX3.Checked = false;
                listBox1.Items.Clear();
                listBox2.Items.Clear();
                listBox3.Items.Clear();

            }
            else
            {
                // fnamest of "end" alone means Stop was pressed; the result prompt is shown and
                // the label goes back to "Start".
                if (fnamest == "end")
                {
                    pw = 0;
                    // Stop has set checks to "not" already, so only the count is tested here.
                    if (z > 0)
                    {
                        DialogResult ds = DevComponents.DotNetBar.MessageBoxEx.Show(this, "Email found  " + z + "\r\nDo you want to Save Results?", "Keyword_Alert", MessageBoxButtons.YesNo);

                        if (ds == DialogResult.Yes)
                        {
                            // The save is started through buttonX12 while the result arrays still
                            // hold this run's data.
                            buttonX12.PerformClick();
                        }

                    }

                    if (z == 0)
                    {
                        DevComponents.DotNetBar.MessageBoxEx.Show(this, "No email found", "Keyword_Alert");
                    }
                    buttonX9.Text = "Start";
                    buttonX23.Visible = false;
                }

                else if (reg)
                {

                    // A registered run that ended by itself prompts unless checks is "not".
                    if (z > 0 && checks != "not")
                    {

                        DialogResult ds = DevComponents.DotNetBar.MessageBoxEx.Show(this, "Email found  " + z + "  Do you want to Save Results?", "Keyword_Alert", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk);
                        if (ds == DialogResult.Yes)
                        {
                            buttonX12.PerformClick();
                        }

                    }
                    else if (checks != "not")
                    {

                        DevComponents.DotNetBar.MessageBoxEx.Show(this, "No email found", "Keyword_Alert");
                    }

                    buttonX9.Text = "Start";
                }

            }
            // Reset all per-run counters and buffers, so the next Start begins from zero whatever
            // way this run ended. The run state becomes stopped only now, after the prompts above
            // have tested it.
            checks = "not";
            buttonX23.Visible = false;
            z = 0;
            gurlcount = 0;
            Array.Clear(urls, 0, urls.Length);
            Array.Clear(maill, 0, maill.Length);
            Array.Clear(gurl, 0, gurl.Length);
            Array.Clear(mystr, 0, mystr.Length);
            Array.Clear(myur, 0, myur.Length);
            Array.Clear(ph, 0, ph.Length);
            // wexp is cleared only after all the shared buffers have been emptied.
            wexp = false;
        }

        #endregion
        #region

        /// <summary>
        /// Toggles pause and resume using its own label, and only when a keyword is entered or
        /// listed.
        /// </summary>
        private void buttonX10_Click(object sender, EventArgs e)
        {
            try
            {
                if (textBoxX4.Text == "" && listBox1.Items.Count < 1)
                {
                    DevComponents.DotNetBar.MessageBoxEx.Show(this, "Enter keyword", "Keyword_Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);

                }
                else
                {
                    // check of "no" makes DoWork call locker.WaitOne at each checkpoint; it stays
                    // "no" after Resume, where the calls return at once because locker is set,
                    // until buttonX11 sets "active".
                    check = "no";
                    if (buttonX10.Text == "Pause")
                    {
                        // Resetting locker blocks DoWork at its next checkpoint, not at once;
                        // checks of "no" makes ProgressChanged keep the marquee still.
                        locker.Reset();
                        checks = "no";
                        toolStripProgressBar1.MarqueeAnimationSpeed = 0;
                        buttonX10.Text = "Resume";
                    }
                    else
                    {
                        // The label is left as "Resume" here; with checks back to "", the next
                        // ProgressChanged call sets it to "Pause", hides buttonX23 and zeroes pw.
                        locker.Set();
                        checks = "";
                        pw++;
                        buttonX23.Visible = true;


                    }
                }
            }
            catch (Exception ex) { }
        }

        /// <summary>
        /// Ends any run and clears the keyword inputs, lists and grid. Both end flags are set; if
        /// the worker is busy the clearing is left to RunWorkerCompleted, which tests fnames,
        /// otherwise it is done here at once.
        /// </summary>
        private void buttonX11_Click(object sender, EventArgs e)
        {
            try
            {
                // "active" stops DoWork from calling locker.WaitOne, so a stop is not held up by
                // the pause mechanism.
                check = "active";
                buttonX9.Text = "Start";
                fnamest = "end";
                fnames = "end";
                // Releases a paused worker so it can reach the end-flag checks and finish.
                if (buttonX10.Text == "Resume")
                {
                    locker.Set();
                    buttonX10.Text = "Pause";
                }
                // While busy, only cancellation is requested here; the inputs and lists are
                // cleared by RunWorkerCompleted once the worker has finished.
                if (backgroundWorker2.IsBusy == true)
                {
                    buttonX23.Visible = true;
                    backgroundWorker2.CancelAsync();
                    if (backgroundWorker2.IsBusy == true)
                    {
                        backgroundWorker2.CancelAsync();
                    }
                    backgroundWorker2.Dispose();
                }
                else
                {
                    dataGridViewX3.Rows.Clear();
                    textBoxX4.Clear();
                    textBoxX5.Clear();
                    textBoxX4.Clear();
                    Array.Clear(list1items, 0, list1items.Length);
                    checkBoxX3.Checked = false;
                    listBox1.Items.Clear();
                    listBox2.Items.Clear();
                    listBox3.Items.Clear();
                }
                // pw is raised by Stop and Resume and zeroed by ProgressChanged while running, so
                // a nonzero value hides buttonX23 again even when it was just shown above.
                if ((pw > 0))
                {
                    buttonX23.Visible = false;
                }
                // The grid is emptied in both cases; when the worker is busy, rows that
                // ProgressChanged adds afterwards are removed again by RunWorkerCompleted.
                dataGridViewX3.Rows.Clear();




            }
            catch (Exception ex) { }
        }

        #endregion
    }
}
