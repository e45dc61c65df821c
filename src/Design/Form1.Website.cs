using System;
using System.Windows.Forms;

namespace design
{
    public partial class Form1 : DevComponents.DotNetBar.Office2007RibbonForm
    {
        #region Global Variables Declaration
        
        
        public string[] keywords = new string[100];
        int acount = 4;

        int filerownum = 0;
 

        string poolstring = "";
        /// <summary>
        /// Starts signalled, so the first wait passes at once. Each wait then resets it.
        /// </summary>
        System.Threading.AutoResetEvent playEvent = new System.Threading.AutoResetEvent(true);

        string vfilename = "";
        private int vnum = 0;


        bool ck = false;


        Chilkat.MailMan mailman = new Chilkat.MailMan();

        private int enm = 0;
        string[] emailids = new string[10000000];
        private int emailidscount = 0;
        string mxname = "";
        private int bck6 = 0;
        string[] mx = new string[200000];

        private int mxcount = 0;
        string fopen = "";
        private System.Threading.ManualResetEvent locker1 = new System.Threading.ManualResetEvent(true);
        string vlock = "";
        string vstop = "";
        string vsave = "valid";
        string[] popemail = new string[2000000];

        private int popemailcount = 0;
        private int bck7 = 0;
        bool ssle = true;
        private int pvalue = 0;
 
        string bck7stop = "false";
        private int bck2 = 0;
        private int g3num = 0;
        bool adds = true;
        private int gurlcount = 0;
        bool wexp = false;

        bool phextract = true;
        private int vis = 0;
        int ent = 0;
        private int bck1 = 0;
 
        int gnm1 = 0;
        bool exp = false;
        bool lexp = false;
        bool dexp = false;
        private int bckd = 0;
 
 
        string[] mystr = new string[200000];
        string[] myur = new string[200000];
        int tcount = 0;
        int escount = 0;
        int tes = 0;
        private int b = 0;
        int fgcount = 0;
        private int dupecount = 0;
        private int visited = 0;
        private int down = 0;
        private int comp = 0;

        string connectionmode = "";
        System.Text.RegularExpressions.Regex emailregex1 = new System.Text.RegularExpressions.Regex("([a-zA-Z0-9_\\-\\.]+)@((\\[[0-9]{1,3}" + "\\.[0-9]{1,3}\\.[0-9]{1,3}\\.)|(([a-zA-Z0-9\\-]+\\.)+))" + "([a-zA-Z]{2,4}|[0-9]{1,3})(\\]?)");
        System.Text.RegularExpressions.Regex phregex1 = new System.Text.RegularExpressions.Regex(@"(\(?\+?[0-9]{1,2}?\)?\+?)?(?:\+?[0-9]{1,2}[-. ]?)?([-. ]\(([0-9]{1})\))?([-. ])?\(?\b([0-9]{3,4})\)?[-. ]?" + "([0-9]{3,4})[-. ]?([0-9]{3,4})\\b");

        string[] phdb = new string[100000];
        string[] emaildb = new string[100000];
        private int phdbcount = 0;
        private int emaildbcount = 0;

        string tablename = "";
        string connection = "";
        string dbquery = "";
        db dbsql = new db();
        DBConnect dbc = new DBConnect();

        private int webmailcount = 0;
        string webexpiry = "false";
        private int bn = 0;

        string closes = "";
        private int lfwait = 0;
        private int stlab = 0;

        private int dpt = 0;
        string fgo = "f";
        string fya = "f";
        string fbi = "f";
        string fsk = "f";
        string fas = "f";


        public int ccount = 0;
        public string strWindowsState = "";
        public string strWindowsStates = "";
        public string strPath = "";
        public bool reg = false;
        private int gg = 0;
        private int u = 0;
        string lfg = "";
        private int echeck = 0;
        string svflg = "";
        private int ft = 0;


        string[] searchlist = new string[255];
 
        private int xyz = 0;
        private int gridcount = 0;
 
        string[] list1items = new string[200];
        private int dup = 0;
        string noext = "";
        private int ag = 0;
        private int sd11 = 0;
        string freetrial = "false";

        int timeout = 10;
        string flagmail = "f";

        private int mailcount = 0;
        private int rowcount = 0;
        private int flcount = 0;
        string skyflag = "t";
        private int st = 0;
        string freeflag = " ";
        private int freecount = 0;

        string finalur = "";

        string[] list1 = new string[200];
        string[] list2 = new string[200];
        string[] list3 = new string[200];
        int serchflag = 0;


        private int kr = 0;
        private int sd1 = 0;
        private int sd2 = 0;
        private int pw = 0;
        private int cv = 0;

        string pas = "";
        int noo = 1;
        private int z = 0;
        private int z1 = 0;
       
        /// <summary>
        /// gurl, maill and ph are parallel: row i holds a page URL and one email and one phone
        /// found on it. Either cell of a row may be null when the page gave fewer of one kind.
        /// </summary>
        string[] gurl = new string[200000];
        string[] maill = new string[200000];

        string[] ph = new string[200000];
       
        string htp = "http://";
        private int j = 0;
        /// <summary>
        /// These arrays are sized when the form is built. urls alone reserves 20 million
        /// references: 80 MB in a 32-bit process and twice that in 64-bit.
        /// </summary>
        string[] urls = new string[20000000];
        string[] suburls = new string[20000];



        /// <summary>
        /// Case-insensitive. It captures lazily up to the first space, "&gt;" or quote, but
        /// Match.Value still begins with "href=".
        /// </summary>
        private System.Text.RegularExpressions.Regex r = new System.Text.RegularExpressions.Regex("(?i)href=\\s*\\x22*(?<save>.+?)[\\s>\\x22]");


        private System.Text.RegularExpressions.Regex r1 = new System.Text.RegularExpressions.Regex("a.*href\\s*=\\s*(?:\"(?<1>[^\"]*)\"|(?<1>\\S+))");

        /// <summary>
        /// Matches only absolute http or https URLs whose host has at least one dot.
        /// </summary>
        private System.Text.RegularExpressions.Regex x1 = new System.Text.RegularExpressions.Regex("http(s)?://([\\w-]+\\.)+[\\w-]+(/[\\w- ./?%&=]*)?");
 


        private System.Text.RegularExpressions.Regex x = new System.Text.RegularExpressions.Regex("(((ht|f)tp(s?):\\/\\/)|(www\\.[^ \\[\\]\\(\\)\\n\\r\\t]+)|(([012]?[0-9]{1,2}\\.){3}[0" + "12]?[0-9]{1,2})\\/)([^ \\[\\]\\(\\),;&quot;\'&lt;&gt;\n\r\t" + "]+)([^\\. " + "\\[\\]\\(\\),;&quot;\'&lt;&gt;\n\r\t])|(([012]?[0-9]{1,2}\\.){3}[012" + "]?[0-9]{1,2})");

        /// <summary>
        /// Starts signalled, so a waiting worker runs until Pause resets it. Resume sets it again.
        /// </summary>
        private System.Threading.ManualResetEvent locker = new System.Threading.ManualResetEvent(true);
        string checks1 = "yes";
        string checks = "yes";
        int zcount = 1;
        int sel = 0;
        string search = "";
        string strUrl = "";
        int co = 0;
        int ws = 0;
        int jcount = 0;
        string fnamest1 = "";
        string fnamest = "";
        int dlink = 0;
        int linkz = 0;
        string check1 = "";
        string check = "";

        string substr = "";
        string substrr = "";
        string ch = "";
        string fnames = "";
        string fnames1 = "";
        int num = 0;
        string filename = "";
        int p = 0;
        int mn = 0;
        string fg = "";
        int dept = 0;
        int doo = 0;
        int count = 0;

        private System.ComponentModel.IContainer components = null;

        #endregion
       
        public Form1()
        {
            InitializeComponent();
        }

        #region Form1_Load
        private void Form1_Load(object sender, EventArgs e)
        {
            
            try
            {
                comboBox2.Items.Add("Load Gmail Settings");
                comboBox2.Items.Add("Load Hotmail Settings");
                comboBox2.Items.Add("Load Live Settings");
                comboBox2.Items.Add("Load Mail.com Settings");
                checkBoxX7.Checked = true;
                checkBoxX5.Checked = true;
                
                DevComponents.DotNetBar.RibbonPredefinedColorSchemes.ChangeOffice2007ColorTable(this, DevComponents.DotNetBar.Rendering.eOffice2007ColorScheme.Blue);
                // ccount is 1 only on the first load, and only then is timer1 enabled.
                ccount = ccount + 1;
                // A browser that cannot be started must not skip the licence check below.
                try { System.Diagnostics.Process.Start("http://www.vendor.example/extractor.php"); } catch (Exception) { }
                // A null saved serial is turned into an empty key before the query.
                string[] serial = { design.Properties.Settings.Default.FullVersionSerial.ToString() };

                
                try
                {
                    System.Data.SqlClient.SqlConnection conn = new System.Data.SqlClient.SqlConnection("Server=" + design.Properties.Settings.Default.LicenceServer + "; Database=extractor;User ID=<db-user>;Password=<db-password>");
                    conn.Open();
                    // The key is passed as a parameter. A row is returned only when that key
                    // exists and is marked approved.
                    System.Data.SqlClient.SqlCommand cmdDatabase = new System.Data.SqlClient.SqlCommand("select * from ext_customer where ext_lic_key=@key and key_approved='True'", conn);
                    cmdDatabase.Parameters.AddWithValue("@key", serial[0] ?? "");
                    System.Data.SqlClient.SqlDataAdapter myDataAdapter = new System.Data.SqlClient.SqlDataAdapter(cmdDatabase);
                    System.Data.DataSet myDataSet = new System.Data.DataSet();
                    myDataAdapter.Fill(myDataSet);
                    conn.Close();
                    if ((myDataSet.Tables[0].Rows.Count > 0))
                    {
                        reg = true;
                    }
                    else
                    {
                        reg = false;
                    }
                }


                catch (Exception ex)
                {
                    
                    reg = false;
                }
                if ((reg == false))
                {
                    freetrial = "true";
                    checkBoxX4.Enabled = true;
                    
                    
                }
                else
                {
                    freetrial = "false";
                    checkBoxX4.Enabled = true;
                }

                if (ccount == 1)
                {
                    timer1.Enabled = true;
                }
                else
                {
                    timer1.Enabled = false;
                }
                if (reg == false)
                {
                    this.Text = "IxvoviaMail Re-brandable EmailExtractor Freeware";
                }
                else
                {

                    this.Text = "IxvoviaMail Re-brandable EmailExtractor-pro version";
                }

                ribbonTabItem3.Visible = true;
                ribbonTabItem3.Select();
                dataGridViewX3.Visible = true;

                toolStripProgressBar1.Visible = true;
                toolStripStatusLabel1.Visible = true;
                // The depth list offers 1 to 19. On Start the chosen value plus one becomes dept.
                for (int i = 1; i < 20; i++)
                {


                    comboBox1.Items.Add(i);
                }
            }
            catch (Exception ex)
            {

            }
        }

        #endregion

        #region ribbonPanel2_Click
        private void ribbonPanel2_Click(object sender, EventArgs e)
        {

        }
        #endregion

        #region buttonX1_Click
        private void buttonX1_Click(object sender, EventArgs e)
        {
            try
            {
                // The same button starts and stops a crawl. The branch is chosen by its current
                // caption.
                if (buttonX1.Text == "Start")
                {
                    webmailcount = 0;
                    webexpiry = "false";
                    freeflagtrial = "no";
                    System.Array.Clear(urls, 0, urls.Length - 1);
                    System.Array.Clear(maill, 0, maill.Length - 1);
                    System.Array.Clear(gurl, 0, gurl.Length - 1);
                    System.Array.Clear(ph, 0, ph.Length - 1);
                    freeflag = "e";
                    flagmail = "c";

                    int fut = 0;


                    string textboxvalue1 = textBoxX1.Text.ToString();
                    if ((textboxvalue1.Contains(htp) == false & textboxvalue1.Contains("https://") == false))
                    {
                        textboxvalue1 = htp + textboxvalue1;
                    }
                    System.Text.RegularExpressions.Match mx1 = x1.Match(textboxvalue1);
                    // These messages do not return. The combined check further down decides
                    // whether a crawl actually starts.
                    if ((textBoxX1.Text == "" & listBox4.Items.Count < 1))
                    {
                        DevComponents.DotNetBar.MessageBoxEx.Show(this, "Please Mention website name", "Website_Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);


                    }
                    if ((mx1.Success == false & textBoxX1.Text != ""))
                    {
                        DevComponents.DotNetBar.MessageBoxEx.Show(this, "Enter correct website", "Website_Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);

                    }
                    if (checkBoxX2.Checked == true)
                    {
                        try
                        {
                            lvalue = int.Parse(textBoxX2.Text.ToString());
                        }
                        catch (Exception ex)
                        {
                             DevComponents.DotNetBar.MessageBoxEx.Show(this, "Enter numeric value as number of link", "Website_Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                             fut = fut + 1;
                        }
                    }
                    else
                    {
                        // With no link limit chosen, each page may add at most 300 links.
                        lvalue = 300;
                    }
                    

                    if (((mx1.Success == true & textBoxX1.Text != "") | listBox4.Items.Count > 0) & fut == 0)
                    {
                        if (backgroundWorker2.IsBusy == true)
                        {
                            DevComponents.DotNetBar.MessageBoxEx.Show(this, "Downloading in keyword option is in progress.Please stop it or wait for its completion", "Website_Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                        }
                        else
                        {
                            ws = 1;
                            buttonX1.Text = "Stop";
                            // A paused worker is released before cancellation so it can reach the
                            // point where it checks the cancel request.
                            if (buttonX2.Text == "Resume")
                            {
                                locker.Set();
                                buttonX2.Text = "Pause";
                            }
                            if (backgroundWorker1.IsBusy == true)
                            {
                                // CancelAsync only requests a stop. The worker must poll
                                // CancellationPending, so IsBusy can still be true straight after.
                                backgroundWorker1.CancelAsync();
                                if (backgroundWorker1.IsBusy == true)
                                {
                                    backgroundWorker1.CancelAsync();
                                }
                            }
                            backgroundWorker1.Dispose();
                            fnamest1 = "";
                            fnames1 = "";

                            if (comboBox1.SelectedItem != null)
                            {
                                dept = (int.Parse(comboBox1.SelectedItem.ToString()));
                                dept = dept + 1;
                            }
                            else
                           dept = 2;

                            
                            mn = dept;


                            if (checkBoxX1.Checked == false)
                            {
                                string[] f = new String[50];
                                ch = textBoxX1.Text;
                                ch = textboxvalue1.Remove(0, textboxvalue1.IndexOf("://") + 3);

                                int h = ch.IndexOf('/');
                                if ((h > 0))
                                {
                                    
                                    checkboxs1 = ch.Substring(0, h);
                                
                                }
                                else
                                {
                                    checkboxs1 = ch;
                                }
                                substr = ch;
                                noext = "true";
                            }
                            else
                            {
                                // With checkBoxX1 checked the crawl is not tied to the start site:
                                // substr "." is found in any dotted host.
                                substr = ".";
                                noext = "false";
                            }

                            int count1 = urls.Length;
                            int count2 = maill.Length;
                            System.Array.Clear(urls, 0, count1 - 1);
                            System.Array.Clear(maill, 0, count2 - 1);
                            z = 0;
                            z1 = 0;
                            j = 0;
                            count = 0;
                            doo = 0;
                            p = 0;
                            listBox4.Items.Add(textboxvalue1);

                            // A new run starts only if the previous worker has finished. Otherwise
                            // the caption changes to Stop but no new crawl begins.
                            if (backgroundWorker1.IsBusy == false)
                            {
                                buttonX3.Enabled = false;
                                checks1 = "";
                                backgroundWorker1.RunWorkerAsync();
                            }
                        }
                    }
                }
                else
                {
                    ws = 0;
                    // pw counts Stop clicks, and fnamest1 "end" marks the run as ended.
                    pw = pw + 1;
                    if (buttonX2.Text == "Resume")
                    {
                        locker.Set();
                        buttonX2.Text = "Pause";
                    }
                    if (backgroundWorker1.IsBusy == true)
                    {
                        buttonX23.Visible = true;
                        backgroundWorker1.CancelAsync();
                        if (backgroundWorker1.IsBusy == true)
                        {
                            backgroundWorker1.CancelAsync();
                        }
                    }
                    backgroundWorker1.Dispose();

                    fnamest1 = "end";
                }
            }
            catch (Exception ex)
            {

            }
        }
        #endregion 

        #region testdownload
        /// <summary>
        /// The object parameter fits WaitCallback and ParameterizedThreadStart. pm must be a page
        /// URL, and its ToString() is used as the address.
        /// </summary>
        public void testdownload(object pm)
        {
            try
            {
                string[] phones = new string[10000];
                int phonecount = 0;
                string[] mails = new string[10000];
                int mailfound = 0;
                string pageurl = pm.ToString();
                // The link limit is read once here, so a change to lvalue during the fetch does
                // not affect this page.
                int linklimit = lvalue;
                pas = "";
                stlab = 1;
                System.Array.Clear(phones, 0, phones.Length);
                System.Array.Clear(mails, 0, mails.Length);

                System.Text.RegularExpressions.Regex emailregex = new System.Text.RegularExpressions.Regex("([a-zA-Z0-9_\\-\\.]+)@((\\[[0-9]{1,3}\\.[0-9]{1,3}\\.[0-9]{1,3}\\.)|(([a-zA-Z0-9\\-]+\\.)+))([a-zA-Z]{2,4}|[0-9]{1,3})(\\]?)");
                // Unlike phregex1, this pattern needs a label such as "Tel", "Fax" or a "+" before
                // the number, and then three groups of 3 or 4 digits. For example, "Tel: 555 123
                // 4567" matches.
                System.Text.RegularExpressions.Regex phoneregex = new System.Text.RegularExpressions.Regex("(Telephone|Phone|Tel|toll free|toll-free|Toll Free|Toll-Free|Mobile|Voice|Direct|Ph|Call|Support|Contact no|t:|contact|f:|m:|cell|telefax|fono|fono:|Helpline:|\\+|Fax|Facsimile|Fx)\\.?:? ?(\\(?\\+?[0-9]{1,2}?\\)?\\+?)?(?:\\+?[0-9]{1,2}[-. ]?)?([-. ]\\(([0-9]{1})\\))?([-. ])?\\(?\\b([0-9]{3,4})\\)?[-. ]?([0-9]{3,4})[-. ]?([0-9]{3,4})\\b");

                System.Net.HttpWebRequest request = (System.Net.HttpWebRequest)System.Net.WebRequest.Create(pageurl);
                request.Proxy = null;
                request.Headers.Clear();
                request.AllowAutoRedirect = true;
                request.PreAuthenticate = true;
                request.ContentType = "application / x - www - form - urlencoded";
                request.Credentials = System.Net.CredentialCache.DefaultCredentials;
                request.UserAgent = "Mozilla/4.0 (compatible; MSIE 5.01; Windows NT 5.0)";
                // timeout is in seconds. The default of 10 gives a 10,000 ms request timeout.
                request.Timeout = timeout * 1000;
                System.Text.Encoding encoding = System.Text.Encoding.GetEncoding("utf-8");
                System.Net.WebResponse response = (System.Net.HttpWebResponse)request.GetResponse();
                string page;
                try
                {
                    System.IO.Stream stream = response.GetResponseStream();
                    // The true flag lets a byte order mark in the response override UTF-8.
                    System.IO.StreamReader reader = new System.IO.StreamReader(stream, encoding, true);
                    page = reader.ReadToEnd();
                }
                finally
                {
                    response.Close();
                }

                System.Text.RegularExpressions.MatchCollection emailmatches = emailregex.Matches(page);
                System.Text.RegularExpressions.MatchCollection phonematches = phoneregex.Matches(page);

                foreach (System.Text.RegularExpressions.Match match in phonematches)
                {
                    // Collection ends once rowcount reaches mailcount. In trial mode this also
                    // applies in site mode (ws below 1). The "expired" flag then stops the link
                    // scan too.
                    if (flagmail == "t" && rowcount == mailcount)
                    {
                        flagmail = "expired";
                        break;
                    }
                    if (freetrial == "true" && rowcount == mailcount && ws < 1)
                    {
                        flagmail = "expired";
                        break;
                    }
                    if (flagmail != "expired")
                    {
                        string value = match.Value;
                        int found = 0;
                        // The whole of ph is scanned, skipping nulls rather than stopping at one,
                        // because rows from earlier pages can hold a null phone between filled
                        // ones.
                        foreach (string item in ph)
                        {
                            if (item != null)
                            {
                                if (item == value)
                                    found++;
                                if (found > 0)
                                    break;
                            }
                        }
                        // phones is filled from index 0 without gaps, so the first null ends the
                        // entries found on this page.
                        foreach (string item in phones)
                        {
                            if (item == null)
                                break;
                            if (item == value)
                                found++;
                            if (found > 0)
                                break;
                        }
                        if (found == 0)
                        {
                            phones[phonecount] = value;
                            phonecount++;
                        }
                    }
                    // Without a licence, harvesting stops once z, the number of emails accepted
                    // across all pages, reaches 50.
                    if (!reg && z >= 50)
                        break;
                }

                foreach (System.Text.RegularExpressions.Match match in emailmatches)
                {
                    if (!reg && z >= 50)
                        break;
                    string value = match.Value;
                    int found = 0;
                    foreach (string item in maill)
                    {
                        if (item != null)
                        {
                            if (item == value)
                                found++;
                            if (found > 0)
                                break;
                        }
                    }
                    foreach (string item in mails)
                    {
                        if (item == null)
                            break;
                        if (item == value)
                        {
                            found++;
                            break;
                        }
                    }
                    if (found == 0)
                    {
                        int skip = 0;
                        // list1 holds substrings that exclude an email. The first null ends the
                        // list.
                        for (int k = 0; k < list1.Length; k++)
                        {
                            if (list1[k] == null)
                                break;
                            if (value.Contains(list1[k]))
                            {
                                skip = 1;
                                break;
                            }
                        }
                        if (skip == 0)
                        {
                            mails[mailfound] = value;
                            mailfound++;
                            z++;
                        }
                    }
                }

                // Each row pairs the k-th new email with the k-th new phone from this page, so the
                // longer list decides the row count. For example, 3 phones and 1 email give 3
                // rows: the email sits in the first row and the other two rows have a null email.
                // gurlcount keeps growing across calls, so rows from every page append to the same
                // arrays.
                if (!(phonecount == 0 && mailfound == 0))
                {
                    int rows = Math.Max(phonecount, mailfound);
                    for (int k = 0; k < rows; k++)
                    {
                        maill[gurlcount] = mails[k];
                        ph[gurlcount] = phones[k];
                        gurl[gurlcount] = pageurl;
                        gurlcount++;
                    }
                }

                // Links are harvested only when ft is zero and at least one of these holds: sd2 is
                // zero, ws is positive, or the trial is active.
                if (!(sd2 != 0 && ws <= 0 && freetrial != "true") && ft == 0)
                {
                    System.Text.RegularExpressions.Regex linkregex;
                    // While mn still equals dept, as set on Start, the href regex r is used. Past
                    // that level r1 is used, and its match starts at the anchor text rather than
                    // at "href".
                    if (mn == dept)
                        linkregex = r;
                    else
                        linkregex = r1;
                    System.Text.RegularExpressions.MatchCollection links = linkregex.Matches(page);
                    dpt++;
                    dlink = 0;

                    foreach (System.Text.RegularExpressions.Match link in links)
                    {
                        if (!reg && z > 50)
                            break;
                        int found = 0;
                        string linkurl = link.Value;
                        string subpath = "";
                        // A match of r starts with "href=", with or without a quote, and ends with
                        // the character after the URL; a match of r1 starts at the anchor. r's save
                        // group and r1's group 1 are the URL alone.
                        if (linkurl.StartsWith("href"))
                            linkurl = link.Groups["save"].Value;
                        else
                            linkurl = link.Groups[1].Value;
                        if (flagmail == "expired")
                            break;

                        System.Text.RegularExpressions.Match urlmatch = x1.Match(linkurl);
                        // In this mode (ws zero, sd2 zero), an absolute link is kept only if it is
                        // a contact link. The first such link goes into pas and ends the scan of
                        // this page; every other absolute link is skipped. In trial mode this
                        // needs sd11 above zero.
                        if (sd2 == 0 && urlmatch.Success && (freetrial == "false" || (freetrial == "true" && sd11 > 0)) && ws == 0)
                        {
                            if (linkurl.Contains("contact"))
                            {
                                pas = linkurl;
                                // Replacing the quote leaves a trailing space in pas.
                                if (pas.EndsWith("\""))
                                    pas = pas.Replace('"', ' ');
                                if (pas.StartsWith("href"))
                                    pas = pas.Remove(0, 5);
                                break;
                            }
                            continue;
                        }

                        // A relative link is one that x1 does not see as an absolute http(s) URL.
                        // Bare "#" and "/" are ignored, and so is every relative link found on
                        // pages whose URL contains "google".
                        // Such a link is resolved against the page's address: "a.html" on
                        // http://host/dir/page.html gives http://host/dir/a.html, "/a.html" gives
                        // http://host/a.html.
                        if (!urlmatch.Success && !pageurl.Contains("google") && linkurl != "#" && linkurl != "/")
                        {
                            subpath = linkurl;
                            Uri resolved;
                            if (subpath.EndsWith("/"))
                            {
                                if (Uri.TryCreate(new Uri(pageurl), subpath, out resolved))
                                    linkurl = resolved.AbsoluteUri;
                            }
                            else if (ws > 0 || (ws == 0 && linkurl.Contains("contact")))
                            {
                                // suburls holds "page link" pairs joined by one space. The same
                                // relative link is joined to the same page only once.
                                foreach (string entry in suburls)
                                {
                                    if (entry == null)
                                        break;
                                    string[] parts = entry.Split(' ');
                                    if (pageurl.Contains(parts[0]) && parts[1] == linkurl)
                                        found++;
                                    if (found > 0)
                                        break;
                                }
                                if (found == 0)
                                {
                                    if (Uri.TryCreate(new Uri(pageurl), linkurl, out resolved))
                                        linkurl = resolved.AbsoluteUri;
                                    suburls[u] = pageurl + " " + subpath;
                                    u++;
                                }
                            }
                        }

                        System.Text.RegularExpressions.Match fullmatch = x.Match(linkurl);
                        // The limit is checked before any filter, so dlink counts only links
                        // actually added from this page. It was reset to zero above, which makes
                        // the limit apply per page.
                        if (linklimit <= dlink)
                            break;
                        if (!fullmatch.Success || linkurl.Contains(".exe") || linkurl.Contains(".zip"))
                            continue;

                        bool allowed;
                        if (ws == 0)
                        {
                            // In site mode, youtube links are always dropped. Links naming mail,
                            // map, orkut, book, scholar, translate or calender pass only when
                            // strUrl names the same word. Google links pass only when they contain
                            // fg.
                            allowed = !linkurl.Contains("youtube")
                                && (!linkurl.Contains("mail") || strUrl.Contains("mail"))
                                && (!linkurl.Contains("map") || strUrl.Contains("map"))
                                && (!linkurl.Contains("orkut") || strUrl.Contains("orkut"))
                                && (!linkurl.Contains("book") || strUrl.Contains("book"))
                                && (!linkurl.Contains("scholar") || strUrl.Contains("scholar"))
                                && (!linkurl.Contains("translate") || strUrl.Contains("translate"))
                                && (!linkurl.Contains("calender") || strUrl.Contains("calender"))
                                && (!linkurl.Contains("google") || linkurl.Contains(fg));
                        }
                        else
                        {
                            allowed = true;
                        }
                        if (!allowed)
                            continue;

                        int dupe = 0;
                        if (linkurl.Contains("/url?q="))
                        {
                            linkurl = linkurl.Remove(0, 7);
                            if (linkurl.Contains("&amp;"))
                                linkurl = linkurl.Substring(0, linkurl.IndexOf("&"));
                        }
                        if (linkurl.Contains("href"))
                            linkurl = linkurl.Remove(0, 5);
                        // Any text before the first "http" is dropped, so only the URL is left.
                        if (!linkurl.StartsWith("http") && linkurl.Contains("http"))
                            linkurl = linkurl.Remove(0, linkurl.IndexOf("http"));
                        if (linkurl.EndsWith("\""))
                            linkurl = linkurl.Replace('"', ' ');
                        if (linkurl.Contains("contact"))
                            pas = linkurl;
                        if (found == 0)
                        {
                            // The bound is inclusive, so urls[jcount] is checked too.
                            for (int k = 0; k <= jcount; k++)
                            {
                                if (urls[k] == linkurl)
                                    dupe++;
                                if (dupe > 0)
                                    break;
                            }
                        }

                        if (cv == 0)
                        {
                            int blocked = 0;
                            // list2 and list3 hold substrings that block a link. Each list ends at
                            // its first null entry.
                            for (int k = 0; k < list2.Length; k++)
                            {
                                if (list2[k] == null)
                                    break;
                                if (linkurl.Contains(list2[k]))
                                {
                                    blocked = 1;
                                    break;
                                }
                            }
                            if (blocked == 0)
                            {
                                for (int k = 0; k < list3.Length; k++)
                                {
                                    if (list3[k] == null)
                                        break;
                                    if (linkurl.Contains(list3[k]))
                                    {
                                        blocked = 1;
                                        break;
                                    }
                                }
                            }
                            // In site mode (ws zero) a link already in urls is still added.
                            // Duplicates are kept out only when ws is positive.
                            if (blocked == 0 && (ws == 0 || dupe == 0))
                            {
                                // stlab, set to 1 when this page started, becomes 2 when a trial
                                // run in site mode adds a link.
                                if (freetrial == "true" && ws == 0)
                                    stlab = 2;
                                urls[j] = linkurl;
                                j++;
                                jcount++;
                                dlink++;
                            }
                        }
                    }
                }
            }
            catch (Exception)
            {
            }
        }
        #endregion

    }

}
