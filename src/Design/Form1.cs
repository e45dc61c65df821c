/*
 * Harvests e-mail addresses and phone numbers from page text and gathers more links to visit, all
 * through fields shared across the form. esearching takes one page's text and address, collects
 * new numbers and addresses into per-call buffers, and stores them as rows in the shared maill, ph
 * and gurl arrays. It then appends qualifying links to urls. search1 builds a list of
 * search-engine result-page addresses for the term in strUrl and hands them out four at a time to
 * thread-pool work items running searchenginedownload. It waits on resetEvents1 between batches,
 * and each work item appends the result links it finds to urls under a lock.
 */
using System;
using System.Text;
using System.Net;
using System.IO;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using System.Threading;
using MySql.Data.MySqlClient;
using System.Net.Mail;
using System.Net.Sockets;
using System.Xml.XPath;
using LogicNP.CryptoLicensing;
using System.Net.NetworkInformation;
using DevComponents.DotNetBar;


namespace design
{
    public partial class Form1 : DevComponents.DotNetBar.Office2007RibbonForm
    {
/// <summary>
/// Processes one downloaded page, where myString is its text and ur its address. Extraction stops
/// early when ck is true and z has reached mailcount, or when reg is false and z has reached 50.
/// Because z counts only kept e-mail addresses, phone matches alone never trigger these stops. Any
/// exception is swallowed, and the closing status update at the end still runs.
/// </summary>
public void esearching(string myString,string ur)
{
    try
                    {
    // Per-page buffers: ph2 holds new phone strings with f as its count, and maill2 holds new
    // addresses with g as its count. A page with more than 10000 new entries would throw inside
    // the try, and the rest of the page would be skipped.
    string[] ph2 = new string[10000];
    int f = 0;
    string[] maill2 = new string[10000];
    int g = 0;
// h caps the number of links taken from this page at 75, using dlink as the running count.
int h = 75;
// pas is cleared for each page and later holds the last link containing "contact" that passed the
// filters.
pas = "";
stlab = 1;
		// The page is listed with stlab set to 1 before processing and listed again with stlab set
		// to 2 at the end.
		AddItem(ur);
                        g = 0;
                        f = 0;
                        Array.Clear(ph2, 0, ph2.Length);
                        Array.Clear(maill2, 0, maill2.Length);
                        String strRegex = @"([a-zA-Z0-9_\-\.]+)@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([a-zA-Z0-9\-]+\.)+))([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)";
                        Regex myRegex = new Regex(strRegex);
                        // A phone match needs a label from the alternation (Tel, Phone, Fax, a
                        // plus sign and so on) before the digits, then an optional country code
                        // and three groups of 3 or 4 digits. "Tel: 555 123 4567" matches, but bare
                        // digits without a label do not. Matching is case sensitive, so only the
                        // listed spellings count.
                        string strRegex2 = @"(Telephone|Phone|Tel|toll free|toll-free|Toll Free|Toll-Free|Mobile|Voice|Direct|Ph|Call|Support|Contact no|t:|contact|f:|m:|cell|telefax|fono|fono:|Helpline:|\+|Fax|Facsimile|Fx)\.?:? ?(\(?\+?[0-9]{1,2}?\)?\+?)?(?:\+?[0-9]{1,2}[-. ]?)?([-. ]\(([0-9]{1})\))?([-. ])?\(?\b([0-9]{3,4})\)?[-. ]?([0-9]{3,4})[-. ]?([0-9]{3,4})\b";
                        Regex myRegex2 = new Regex(strRegex2);
// visited counts every page passed in, including pages that later fail.
visited++;
                        MatchCollection matches2 = myRegex2.Matches(myString);
                        #region  phnumbers

                        // Phone extraction runs only when phextract is set. Address extraction
                        // below always runs.
                        if (phextract == true)
                        {
                          
                            foreach (Match m in matches2)
                            {
if ((mailcount <= z && ck== true))
                {
                    break;
                }

                                String s = " ";
                                int c = 0;
                                        s = m.Value;

                                        // A number counts as new only if the exact matched text is
                                        // absent from both the shared ph history and this page's
                                        // ph2. A number is therefore stored once per page and
                                        // across pages, but "Tel: 555..." and "Tel:555..." count
                                        // as different.
                                        if (Array.IndexOf(ph, s) > -1)
                                        {
                                            c = c + 1;
                                        }
                                        if (c == 0)
                                        {

                                            if (Array.IndexOf(ph2, s) > -1)
                                            {
                                                c = c + 1;
                                            }
                                        }
                                        if (c == 0)
                                        {
    int counter = 0;
if (counter == 0 && c == 0)
                                            {
                                                
                                                // Stored numbers do not advance z, so they never
                                                // count toward the address limits.
                                                ph2[f] = s;

                                            f++;
                                            }

                                    }

// With reg false, phone collection ends once 50 addresses have been kept overall.
if ((reg == false && z>=50))
                {
                    break;
                }
                            }
                        }
                        #endregion

                        #region mails
                        MatchCollection matches = myRegex.Matches(myString);

                        foreach (Match m in matches)
                        {

// These are the same two stops as for phones, checked before each address match.
if ((mailcount <= z && ck== true))
                {
                    break;
                }

                            int c = 0;
                            if ((reg == false && z>=50))
                {
                    break;
                }
else
{

                                String s = " ";

                                        s = m.Value;

                                        // Duplicate test mirrors the phone case: exact text
                                        // compared against the shared maill history and this
                                        // page's maill2.
                                        if (Array.IndexOf(maill, s) > -1)
                                        {
                                            c = c + 1;
                                        }
                                        if (c == 0)
                                        {

                                            if (Array.IndexOf(maill2, s) > -1)
                                            {
                                                c = c + 1;
                                            }
                                        }
                if (c == 0)
                                        {
    int yes = 0;
for ( int i=0; i<list1.Length ; i++)
	{
	 if(list1[i] != null)
	 {
	 if ((s.Contains(list1[i])))
                                            {
                                                yes = 1;
                                                
break;
                                            }
}
	else
	{
	break;
	}
}
				if (yes == 0 && c == 0)
                                        {
                                            maill2[g] = s;
                                            g++;

                                          // z grows only here, once per kept address across all
                                          // pages. It drives both stop conditions.
                                          z++;
                                        }             
                                    }	

                                }
                        }
                        #endregion

                        // Row count is the larger of f and g, and row i pairs the i-th new address
                        // with the i-th new number. For example, f=3 and g=1 writes three rows,
                        // and rows 2 and 3 get null addresses. Nothing is written when both counts
                        // are zero.
                        if (f != 0 || g != 0)
                        {
if (f > g)
    {
        for (int i = 0; i < f; i++)
        {
            maill[gurlcount] = maill2[i];
            ph[gurlcount] = ph2[i];
			 // ur itself is reassigned with poolstring removed. The later link joining and the
			 // final RemoveItem/AddItem therefore use the stripped address too. The other branch
			 // stores ur unchanged.
			 ur = ur.Replace(poolstring, "");
            gurl[gurlcount] = ur;
        gurlcount++;
        }
    }
    else
    {
        for (int i = 0; i < g; i++)
        {
            maill[gurlcount] = maill2[i];
            ph[gurlcount] = ph2[i];
gurl[gurlcount] = ur;
        gurlcount++;
        }
    }
                        }

                        ////url
                        if (j < 200000 && dept>1)
                        {
                            // Link gathering needs j under 200000 and dept above 1. It also
                            // requires sd2 to be 0, ws to be positive or freetrial to be "true",
                            // and ft to be 0.
                            if (sd2 == 0 || ws > 0 || freetrial == "true")
                            {
                                if (ft == 0)
                                {
                                    Regex hrefRegex;
                                    // At mn == dept, a loose pattern takes href= up to whitespace,
                                    // '>' or a quote; otherwise the anchor pattern is used.
                                    // m3.Value is the whole match, prefix included, so m2 starts
                                    // with text such as href=" rather than the bare link.
                                    if (mn == dept)
                                    {
                                        hrefRegex = new Regex("(?i)href=\\s*\\x22*(?<save>.+?)[\\s>\\x22]");
                                    }
                                    else
                                    {
                                        hrefRegex = new Regex("a.*href\\s*=\\s*(?:\"(?<1>[^\"]*)\"|(?<1>\\S+))");
                                    }
                                MatchCollection matches3 = hrefRegex.Matches(myString);
                                // dpt counts pages whose links were scanned. dlink restarts at
                                // zero so the 75-link cap applies per page.
                                dpt = dpt + 1;
                                dlink = 0;
                                foreach (Match m3 in matches3)
                                {
                                    if (mailcount <= z && ck == true)
                                    {
                                        break;
                                    }
            if (reg==false)
                                    {
										if (z > 49)
										{
                                        break;
										}
                                    }
                                string m2 = " ";
                                    string ff = " ";

                                      m2 = m3.Value;
                                   
                                                // When flagmail is "expired", link collection for
                                                // the page stops at the first link.
                                                if (flagmail == "expired")
                                            {
                                            break;
                                          }
                                            int cp = 0;
                                            Match result1 = x1.Match(m2);
                                    // Relative-link handling applies only when x1 does not match,
                                    // ur does not contain "google", and m2 is neither "#" nor "/".
                                    if ((result1.Success == false && !(ur.Contains("google")) && (m2!="#")) && (m2!="/"))
                                        {
                                            ff = m2;
                                            // When ff ends in "/", only ff is prefixed with ur. m2
                                            // itself is left unchanged in this branch.
                                            if (ff.EndsWith("/"))
                                            {
                                                ff = ur + ff;
                                            }
                                            else
                                            {
                                                if (m2.StartsWith(htp))
                                                {
                                                    // Removes the first seven characters of m2 when it
                                                    // starts with htp. ff keeps the unstripped text.
                                                    m2 = m2.Remove(0, 7);
                                                }
                                                // This reads as ws > 0 || (ws == 0 && contains
                                                // "contact"). With ws at 0, only links containing
                                                // "contact" are joined to ur, and with ws negative
                                                // none are.
                                                if (ws > 0 || ws == 0 && m2.Contains("contact"))
                                                {
                                                    // suburls holds "base link" pairs split at a space,
                                                    // and the scan stops at the first null. A pair
                                                    // matches when ur contains the base and the link
                                                    // equals m2.
                                                    foreach (string s in suburls)
                                                    {
                                                        if (s != null)
                                                        {
                                                            string[] o = s.Split(' ');
                                                            string d = o[0];
                                                            string e = o[1];
                                                      
																if ((ur.Contains(d))&& (e==m2))
                                                            {
                                                                cp = cp + 1;
                                                            }
                                                      
                                                            if (cp > 0)
                                                                break;
                                                
                                                      }
                                                      else
                                                      {
                                                          break;
                                                      }
                                                }

                                                if (cp == 0)
                                                {
                                                  m2 = ur + "/" + m2;
 suburls[u] = ur + " " + ff;
 u++;
                                                }
                                            }
                                        }
                                        }
                                        Match result = x.Match(m2);

                                        // Once 75 links have been queued from this page, the loop
                                        // exits.
                                        if (h > dlink)
                                        {
                                            if (result.Success == true && !m2.Contains(".exe") && !m2.Contains(".zip"))
                                            {
                                                int d1 = 0;
                                                // When ws is 0, links naming youtube are dropped.
                                                // Links naming mail, map, orkut, book, scholar,
                                                // translate or calender are dropped unless strUrl
                                                // contains the same word, and google links are kept
                                                // only if they contain fg. With ws nonzero, every
                                                // link passes this step.
                                                if (ws == 0)
                                                {
                                                    if (!m2.Contains("youtube") && ((!m2.Contains("mail")) || strUrl.Contains("mail")) && ((!m2.Contains("map")) || strUrl.Contains("map")) && ((!m2.Contains("orkut")) || strUrl.Contains("orkut")) && ((!m2.Contains("book")) || strUrl.Contains("book")) && ((!m2.Contains("scholar")) || strUrl.Contains("scholar"))
                                                        && (!m2.Contains("translate") || strUrl.Contains("translate"))
                                                        && (!m2.Contains("calender") || strUrl.Contains("calender"))
                                                        && (!m2.Contains("google") || m2.Contains(fg)))
                                                        d1 = 0;
                                                    else
                                                        d1 = 1;
                                                }
                                                else
                                                    d1 = 0;
                                                int eee = 0;
                                                if (eee == 0 && d1 == 0)
                                                {
                                                    if (m2.Contains("/url?q="))
                                                    {

                                                        int tcp = 0;
                                                        m2 = m2.Remove(0, 7);
                                                        if (m2.Contains("&amp;"))
                                                        {
                                                            tcp = m2.IndexOf("&");
                                                            string substrUrlh = m2.Substring(tcp);
                                                            m2 = m2.Remove(m2.Length - substrUrlh.Length);
                                                        }

                                                    }

                                                    if (!m2.StartsWith("http") && m2.Contains("http"))
                                                    {
                                                        int tcp = 0;
                                                        tcp = m2.IndexOf("http");
                                                        m2 = m2.Remove(0, tcp);
                                                    }
                                                    if (m2.EndsWith("\""))
                                                    {

                                                        // Every double quote in m2 becomes a space, so a
                                                        // trailing quote leaves a trailing space on the
                                                        // link.
                                                        m2 = m2.Replace('"', ' ');

                                                    }
                                                    // pas takes the latest link containing "contact",
                                                    // whether or not it is queued below.
                                                    if (m2.Contains("contact"))
                                                    {
                                                        pas = m2;


                                                    }
                                                    if (d1 == 0 && cp == 0)
                                                    {
                                                        eee = 0;
                                                    }

                                                    // All queueing below happens only when cv is 0. With
                                                    // cv nonzero, no links are queued and the page is
                                                    // re-listed after the loop instead.
                                                    if (cv == 0)
                                                    {
                                                        int ts = 0;
                                                        // list2 and then list3 are each read up to their
                                                        // first null entry. A link containing any entry as a
                                                        // substring sets ts and is not queued.
                                                        for (int i = 0; i < list2.Length; i++)
                                                        {
if (reg==false)
                                    {
										if (z > 49)
										{
                                        break;
										}
                                    }
                                                            if (list2[i] != null)
                                                            {


                                                                if (m2.Contains(list2[i]))
                                                                {
                                                             ts = 1;
                                                        break;
                                                    }
                                                }
                                                            else
                                                            {
                                                                break;
                                                            }
                                                        }
                                                        if (ts == 0)
                                                        {
                                                            for (int i = 0; i < list3.Length; i++)
                                                            {

if (reg==false)
                                    {
										if (z > 49)
										{
                                        break;
										}
                                    }
                                                            
                                                                if (list3[i] != null)
                                                                {
                                                                    if (m2.Contains(list3[i]))
                                                                    {
                                                                        ts = 1;
                                                                break;
                                                            }
                                                        }
                                                                else
                                                                {
                                                                    break;
                                                                }
                                                            }
                                                        }
                                                        if (!((ts != 0) || (ws != 0 && eee != 0)))
                                                        {
                                                    // In the free trial with ws at 0, the link is passed
                                                    // to AddItem twice, once here and once just below.
                                                    if (freetrial == "true" && ws == 0)
                                                    {
                                                        stlab = 2;
                                                        AddItem(m2);
                                                    }

                                                    adds = true;
                                                    stlab = 2;
                                                    AddItem(m2);
                                                    // The link is appended at index j. j and jcount
                                                    // advance together, and dlink feeds the per-page
                                                    // cap. This path takes no lock on urls.
                                                    urls[j] = m2;

		j = j + 1;

                                                    jcount = jcount + 1;

                                                    dlink = dlink + 1;
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                        else
                                        {
                                            break;
                                        }
                                    }
                                }
                            }
                        }

                                // With cv nonzero, sd2 at 0 and ws at 0, the page is re-listed
                                // with stlab set to 2 inside the try.
                                if ((cv > 0 && sd2 == 0) && ws == 0)
                                {

                                    stlab = 2;

                                    RemoveItem(ur);
                                    AddItem(ur);

                                }
                                // comp counts only pages that reach this point without an
                                // exception.
                                comp = comp + 1;

                    }
     catch (Exception e1)
     {

     }
                // This runs even after an exception, so the page is always re-listed with stlab 2
                // and adds is cleared.
                adds = false;
    stlab = 2;
    RemoveItem(ur);
                                    AddItem(ur);

} 
              
          /// <summary>
          /// Builds the result-page list and runs it in batches of four until a stop condition is
          /// met. Any exception ends the method silently, and a cancellation request on
          /// backgroundWorker2 returns at the next check.
          /// </summary>
          public void search1()
{

try
{
serchflag=0;
int mmz = lvalue;
sd1 = 0;


// Each template takes the search term and a page offset. The dogpile template takes the offset as
// {0} and the term as {1}, which is the reverse of the others.
string g = "http://www.dogpile.com/search/web?qsi={0}&q={1}&fcoid=4&fcop=results-bottom&fpid=2";
string y = "http://www.ask.com/web?q={0}&qsrc=0&page={1}";
string b1 = "http://www.bing.com/search?q={0}&go=&qs=n&sk=&sc=5-15&filt=all&first={1}&FORM=PERE7";
string p = "http://www.google.com/search?num=100&q={0}&btnG=Search&start={1}&sa=N";
string ya = "http://search.yahoo.com/search?p={0}&b={1}";
    int lis=0;
    Array.Clear(searchlist, 0, searchlist.Length);

// A flag equal to "t" (fgo, fas, fbi, fya) skips that engine. The dogpile pages and the optional
// skymem query are not affected by these flags. With every engine on, 50+49+1+49+49+49 = 247
// entries are built.
if (fgo != "t")
        {
for (int i = 0; i < 50; i++)
{
// Google offsets run 0, 10, ... 490; for example, i=3 gives start=30.
searchlist[lis] = string.Format(p, strUrl, i * 10);
if (searchlist[lis] == null)
    {
        
        break;
    }

lis++;
}
        }

// for dogpile
for (int i = 1; i < 50; i++)
{
    // dogpile qsi values run 11, 21, ... 491.
    searchlist[lis] = string.Format(g, i * 10 + 1, strUrl);
if (searchlist[lis] == null)
    {
        
        break;
    }
lis++;
}
if(skyflag=="t")
{
// When skyflag is "t", a single Bing query restricted to skymem.com is added. searchenginedownload
// treats its links specially.
string strUrl1="http://www.bing.com/search?q=site%3Askymem.com+"+strUrl;
searchlist[lis] = strUrl1;
lis++;
}
   if (fas != "t")
	        {
    for (int i = 1; i < 50; i++)
    {
        // Ask uses plain page numbers 1 to 49.
        searchlist[lis] = string.Format(y, strUrl, i);
        if (searchlist[lis] == null)
                {
                    
                    break;
                }
        
        lis++;
    }
	        }
if (fbi != "t")
	        {
    for (int i = 1; i < 50; i++)
    {
        // Bing first values run 11, 21, ... 491.
        searchlist[lis] = string.Format(b1, strUrl, i*10+1);
        if (searchlist[lis] == null)
                {
                    
                    break;
                }
        
        lis++;
    }
	}
	if (fya != "t")
	        {
    for (int i = 1; i < 50; i++)
    {
        // Yahoo b values run 11, 21, ... 491.
        searchlist[lis] = string.Format(ya, strUrl, i * 10 + 1);
        if (searchlist[lis] == null)
                {
                    
                    break;
                }
        
        lis++;
    }
	}
   

Thread t1 = new Thread(new ParameterizedThreadStart(searchenginedownload));
    Thread t2 = new Thread(new ParameterizedThreadStart(searchenginedownload));
    Thread t3 = new Thread(new ParameterizedThreadStart(searchenginedownload));
    Thread t4 = new Thread(new ParameterizedThreadStart(searchenginedownload));

    // There is one event per slot in a batch. Each worker sets the event whose index it receives.
    resetEvents1 = new ManualResetEvent[4];  
if (reg == false)
                    {
                    // Unregistered runs dispatch only the first 80 entries per pass instead of the
                    // full list.
                    lis = 80;
                    }
int start = 0;
while (true)
{
// Each batch reads entries b to b+3. With lis at 80, the last batch starts at 80 and reads 80 to
// 83. A null entry becomes "0" to "3" after the suffix is added, so its request fails in the
// worker but still sets its event.
for (int b = start; b <= lis; b = b + 4)
    {

if (backgroundWorker2.CancellationPending)
                return;
                
        for (int i = 0; i < 4; i++)
        {
            // The slot digit is appended so the worker can find its event; for example,
            // "...&start=10" plus "2" is sent.
            string p1 = searchlist[b + i] + Convert.ToString(i);
            // A fresh event is created for each slot before its item is queued, because
            // resetEvents1 is reassigned for every batch.
            resetEvents1[i] = new ManualResetEvent(false);
                    System.Threading.ThreadPool.QueueUserWorkItem(new System.Threading.WaitCallback(searchenginedownload), p1);
    if (backgroundWorker2.CancellationPending)
            return;    
        }
        try
        {
if (backgroundWorker2.CancellationPending)
            return;
            // Waits for all four items before starting the next batch, so at most four downloads
            // are in flight. Errors from the wait are swallowed.
            WaitHandle.WaitAll(resetEvents1);
        }
        catch
        { }
        
    }

// A registered run stops after one pass. Otherwise passes continue over the next 80 entries until
// j reaches 100.
if (reg == true || j >= 100)
{
break;
}
start = lis;
lis = lis + 80;
}

}
 catch (Exception vv)
        {

        }
}
       
/// <summary>
/// Downloads one search result page and queues its result links. Precondition: pm ends in a digit 0
/// to 3 naming a live element of resetEvents1, because this parsing runs outside every try block.
/// </summary>
public void searchenginedownload(Object pm)
{

string pm1=pm.ToString();
// For example, "...&start=10" followed by "2" gives pm2 "...&start=10" and b = 2.
string sfa=pm1.Substring (pm1.Length-1, 1);
int b=int.Parse(sfa);
string pm2=pm1.Remove (pm1.Length-1);

	  try
	  {

        serchflag = 0;
        // mmz, taken from lvalue, caps how many links are taken from one result page.
        int mmz = lvalue;
        sd1 = 0;
			
        try
        {

            HttpWebRequest request;

            Regex myRegex = new Regex(@"([a-zA-Z0-9_\-\.]+)@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([a-zA-Z0-9\-]+\.)+))([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)");
            request = (HttpWebRequest)WebRequest.Create(pm2);
            request.AllowWriteStreamBuffering = false;
                        // A null proxy sends the request directly, bypassing any system proxy.
                        request.Proxy = null;
                        request.Headers.Clear();

            request.AllowAutoRedirect = true;
            request.PreAuthenticate = true;
            request.ContentType = "application / x - www - form - urlencoded";
            request.Credentials = CredentialCache.DefaultCredentials;

            request.UserAgent =
                           "Mozilla/4.0 (compatible; MSIE 5.01; Windows NT 5.0)";
                        
                                // Timeout is in milliseconds, so a timeout value of 3 gives 30000
                                // ms.
                                request.Timeout = timeout * 10000;
            HttpWebResponse resp1 = null;
            // UTF-8 is the default, and the reader switches encoding when the body starts with a
            // byte-order mark.
            Encoding enc = Encoding.GetEncoding("utf-8");

            try
            {
                
                // GetResponse throws for failed requests and error statuses. The empty catch below
                // absorbs this, and the counter and event updates at the end still run.
                resp1 = (HttpWebResponse)request.GetResponse();
                String myString;
                using (resp1)
                using (StreamReader sr = new StreamReader(resp1.GetResponseStream(), enc, true))
                {
                    myString = sr.ReadToEnd();
                }

                #region url

                Regex x1;

                    if (mn == dept)
                    {
                        x1 = new Regex("(?i)href=\\s*\\x22*(?<save>.+?)[\\s>\\x22]");
                    }
                    else
                    {
                        x1 = new Regex("a.*href\\s*=\\s*(?:\"(?<1>[^\"]*)\"|(?<1>\\S+))");
                    }

                MatchCollection matches3 = x1.Matches(myString);
                dpt = dpt + 1;
                dlink = 0;
                foreach (Match m3 in matches3)
                {
                    string m2 = " ";
                    m2 = m3.Value;
                    
                    int cp = 0;
                    Match result1= x.Match(m2);
                    // Links back into ask.com, google.co or yahoo.co pages are skipped, so only
                    // outside results are kept.
                    if (((m2.Contains("ask.com") == false) && (m2.Contains("google.co") == false) && (m2.Contains("yahoo.co") == false)))
                    {

                        // dlink is a shared field reset by every worker. Reaching mmz ends this
                        // page's scan.
                        if (mmz > dlink)
                        {
                            if (result1.Success == true && !m2.Contains(".exe") && !m2.Contains(".zip"))
                            {

                                if (m2.Contains("/url?q="))
                                {

                                    int tcp = 0;
                                    // Drops the first 13 characters, which for a match beginning
                                    // href="/url?q= is exactly that prefix. It then cuts at the
                                    // first '&' when "&amp;" is present.
                                    m2 = m2.Remove(0, 13);
                                    if (m2.Contains("&amp;"))
                                    {
                                        tcp = m2.IndexOf("&");
                                        string substrUrlh = m2.Substring(tcp);
                                        m2 = m2.Remove(m2.Length - substrUrlh.Length);
                                    }

                                }

                                if (!m2.StartsWith("http") && m2.Contains("http"))
                                {
                                    int tcp = 0;
                                    tcp = m2.IndexOf("http");
                                    m2 = m2.Remove(0, tcp);
                                }
                                if (m2.EndsWith("\""))
                                {

                                    m2 = m2.Replace('"', ' ');

                                }
                                if (pm2.Contains("dogpile.co") || pm2.Contains("yahoo.co"))
                                {
                                    if (m2.Contains("http%3a"))
                                    {
                                        
                                        int tcp = 0;
                                        tcp = m2.IndexOf("http%3a");
                                        m2 = m2.Remove(0, tcp);

                                        if (m2.Contains("&amp;"))
                                        {
                                            tcp = m2.IndexOf("&");
                                            string substrUrlh = m2.Substring(tcp);
                                            m2 = m2.Remove(m2.Length - substrUrlh.Length);
                                        }

                                         
                                        do
                                        {
                                            m2 = m2.Replace("%2f", "/");
                                        } while (m2.Contains("%2f"));
                                        do
                                        {
                                            m2 = m2.Replace("%3a", ":");
                                        } while (m2.Contains("%3a"));
                                    }
                                }
                                // Removes only the eight-character "&amp;hl=" token and keeps the
                                // text that follows it.
                                if (m2.Contains("&amp;hl="))
                                {
                                    int tcp = 0;
                                    tcp = m2.IndexOf("&amp;hl=");
                                    m2 = m2.Remove(tcp, 8);
                                }
                                if (m2.StartsWith("href"))
                                {
                                    
                                    // Removes the five characters "href=" left at the start of the
                                    // match.
                                    m2 = m2.Remove(0, 5);
                                }
                                // On skymem result pages, only links containing "document.aspx"
                                // are considered. On other pages, every link goes on to the checks
                                // below.
                                if (!pm2.Contains("skymem") || m2.Contains("document.aspx"))
                                {
                                    // The duplicate check reads urls[0] through urls[jcount]
                                    // inclusive, and it runs outside the lock.
                                    for (int i1 = 0; i1 <= jcount; i1++)
                                        if (urls[i1] == m2)
                                        {
                                            cp = cp + 1;
                                            break;
                                        }
                                if (cp == 0)
                                {
                                    int ts = 0;
                                    // These are the same exclusion lists as in esearching, each
                                    // read up to its first null entry.
                                    for (int i1 = 0; i1 < list2.Length; i1++)
                                    {
                                        if (list2[i1] != null)
                                        {


                                            if (m2.Contains(list2[i1]))
                                            {
                                                ts = 1;
                                                break;
                                            }
                                        }
                                        else
                                        {
                                            break;
                                        }
                                    }
                                    if (ts == 0)
                                    {
                                        for (int i1 = 0; i1 < list3.Length; i1++)
                                        {



                                            if (list3[i1] != null)
                                            {
                                                if (m2.Contains(list3[i1]))
                                                {
                                                    ts = 1;
                                                    break;
                                                }
                                            }
                                            else
                                            {
                                                break;
                                            }
                                        }
                                    }
                                    if (ts == 0)
                                    {

                                        // The link is listed before it is stored. AddItem runs
                                        // outside the lock.
                                        stlab = 2;
                                        adds = true;
                                        AddItem(m2);


                                        // Four pool threads append here at once.
                                        lock (urls)
                                        {
                                        // j, jcount and dlink advance inside the same lock, so no
                                        // two workers write to the same urls index.
                                        urls[j] = m2;

		j = j + 1;

		jcount = jcount + 1;

                                        dlink = dlink + 1;
                                        }
                                    }
                                }
                                }

                            }                           

                        }
                        else
                        {
                            break;
                        }

                    }
                }
                #endregion
                                    }
                catch
                { 
                    
                
                }
               }
        catch (Exception)
        {
           
           
        }
        // This runs after every download attempt, whether it succeeded or not. Each call also
        // resets serchflag to 0 at its start.
        serchflag = serchflag + 1;
	  }
                catch
	  {
	  }
        // The event is set outside every try block, so search1's WaitAll is released even when the
        // download or parsing fails.
        resetEvents1[b].Set();
}

    }
}
