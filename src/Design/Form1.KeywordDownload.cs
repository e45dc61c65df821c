namespace design
{
    using System;
    using System.IO;
    using System.Net;
    using System.Text;
    using System.Threading;

    public partial class Form1 : DevComponents.DotNetBar.Office2007RibbonForm
    {
        /// <summary>
        /// Static, so every Form1 instance shares this one lock.
        /// </summary>
        static object _ActiveWorkersLock = new object();
        public delegate void returnaddressEventHandler(string result);
        private delegate void stringDelegate(string s);

        /// <summary>Links taken from one page at most (website and keyword crawls).</summary>
        int lvalue = 300;
        string freeflagtrial = "";
        /// <summary>Host of the start site: a crawl without other sites follows only links naming it.</summary>
        string checkboxs1 = "";
        ManualResetEvent[] resetEvents1;
        ManualResetEvent[] resetEventsverify;
        /// <summary>Page downloads queued by backgroundWorker2 and not yet stored, guarded by _ActiveWorkersLock.</summary>
        int _CountOfActiveWorkers = 0;

        /// <summary>Lists a page address as waiting in the keyword tab's listBox2; callable from any thread.</summary>
        public void AddItem(string s)
        {
            if (listBox2.InvokeRequired)
            {
                listBox2.BeginInvoke(new stringDelegate(AddItem), s);
                return;
            }
            listBox2.Items.Add(s);
        }

        /// <summary>Takes a page address out of listBox2; callable from any thread.</summary>
        public void RemoveItem(string s)
        {
            if (listBox2.InvokeRequired)
            {
                listBox2.BeginInvoke(new stringDelegate(RemoveItem), s);
                return;
            }
            listBox2.Items.Remove(s);
        }

        /// <summary>
        /// Switches the window to the registered version, once Form4 has accepted a key.
        /// </summary>
        public void act()
        {
            reg = true;
            freetrial = "false";
            checkBoxX4.Enabled = true;
            groupPanel1.Visible = false;
            this.Text = "BoxxerMail Re-brandable EmailExtractor-pro version";
        }

        /// <summary>
        /// Pool callback of backgroundWorker2: pm is a page address, then poolstring, then the slot
        /// digit. The page is stored in mystr[tcount] with its address and poolstring in
        /// myur[tcount], then the worker waiting on _ActiveWorkersLock is woken.
        /// </summary>
        public void stringdownload(object pm)
        {
            string tagged = pm.ToString();
            tagged = tagged.Remove(tagged.Length - 1);
            string page = null;
            try
            {
                if (tagged.EndsWith(poolstring))
                {
                    HttpWebRequest request = (HttpWebRequest)WebRequest.Create(tagged.Remove(tagged.Length - poolstring.Length));
                    request.Proxy = null;
                    request.UserAgent = "Mozilla/4.0 (compatible; MSIE 5.01; Windows NT 5.0)";
                    request.Timeout = timeout * 1000;
                    using (WebResponse response = request.GetResponse())
                    using (StreamReader reader = new StreamReader(response.GetResponseStream(), Encoding.UTF8, true))
                    {
                        page = reader.ReadToEnd();
                    }
                }
            }
            catch (Exception)
            {
            }
            lock (_ActiveWorkersLock)
            {
                if (page != null && tcount < mystr.Length)
                {
                    mystr[tcount] = page;
                    myur[tcount] = tagged;
                    tcount++;
                }
                _CountOfActiveWorkers--;
                Monitor.PulseAll(_ActiveWorkersLock);
            }
        }
    }
}
