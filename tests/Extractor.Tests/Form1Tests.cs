/*
 * Tests Form1's crawling, filtering, settings, registration and export paths on a new Form1 per
 * test. Pages are served from the pages dictionary by an HttpListener on a free loopback port.
 * Serve records each requested path in served and can slow every answer by delay, so tests can
 * check which pages were fetched and can pause a crawl midway. A second loopback listener, named
 * in the LicenceServer setting, accepts each connection and closes it at once. Until pumps the
 * message loop while a timer answers modal dialogs, and reflection helpers read and set Form1's
 * private fields by name.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using design;
using Xunit;

/// <summary>
/// The main window's jobs, on a Form1 created directly as the licence screen creates it (here the
/// free version, since the licence database refuses), against web sites served on 127.0.0.1.
/// </summary>
public class Form1Tests : IDisposable
{
    private readonly HttpListener listener = new HttpListener();
    private readonly System.Net.Sockets.TcpListener licence = new System.Net.Sockets.TcpListener(IPAddress.Loopback, 0);
    private readonly Dictionary<string, string> pages = new Dictionary<string, string>();
    private readonly List<string> served = new List<string>();
    private readonly string root;
    /// <summary>
    /// This is the number of milliseconds Serve sleeps before each answer. It is set by a test on
    /// its own thread and read on the server thread.
    /// </summary>
    private int delay;
    private Form1 form;

    public Form1Tests()
    {
        // Binding to port 0 makes the system choose a free port. The probe is stopped so the
        // HttpListener can take that same port.
        var probe = new System.Net.Sockets.TcpListener(IPAddress.Loopback, 0);
        probe.Start();
        int port = ((IPEndPoint)probe.LocalEndpoint).Port;
        probe.Stop();
        root = "http://127.0.0.1:" + port + "/";
        listener.Prefixes.Add(root);
        listener.Start();
        new Thread(Serve) { IsBackground = true }.Start();
        // The licence database on this machine: it hangs up at once, so Form1_Load refuses the
        // licence in a moment rather than after the connection timeout.
        licence.Start();
        new Thread(() =>
        {
            try
            {
                while (true)
                {
                    // Each client is closed as soon as it is accepted. Stop in Dispose makes
                    // AcceptTcpClient throw, and the catch then ends the thread.
                    licence.AcceptTcpClient().Close();
                }
            }
            catch (Exception)
            {
            }
        }) { IsBackground = true }.Start();
        design.Properties.Settings.Default["LicenceServer"] = "127.0.0.1," + ((IPEndPoint)licence.LocalEndpoint).Port;
    }

    public void Dispose()
    {
        // Stopping makes the pending GetContext throw and IsListening false, which ends Serve's
        // loop.
        listener.Stop();
        licence.Stop();
        if (form != null)
        {
            form.Dispose();
        }
    }

    private void Serve()
    {
        while (listener.IsListening)
        {
            try
            {
                HttpListenerContext c = listener.GetContext();
                // Paths are stored without slashes at either end: / becomes the empty key and
                // /shop/team/ becomes shop/team.
                string path = c.Request.Url.AbsolutePath.Trim('/');
                lock (served)
                {
                    // The path is recorded before the delay, so a request counts as served as soon
                    // as it arrives, even while its answer is held back.
                    served.Add(path);
                }
                Thread.Sleep(delay);
                string body;
                // A path with no page gets a 404 with an empty body.
                if (!pages.TryGetValue(path, out body))
                {
                    c.Response.StatusCode = 404;
                    body = "";
                }
                byte[] bytes = Encoding.UTF8.GetBytes(body);
                c.Response.OutputStream.Write(bytes, 0, bytes.Length);
                c.Response.Close();
            }
            catch (Exception)
            {
            }
        }
    }

    private string Link(string path)
    {
        return "<a href=\"" + root + path + "\">" + path + "</a>\n";
    }

    private static object Member(object owner, string name)
    {
        // Public and non-public instance fields are searched. A missing name leaves GetField
        // returning null, so the GetValue call throws.
        return owner.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public).GetValue(owner);
    }

    private T C<T>(string name)
    {
        return (T)Member(form, name);
    }

    /// <summary>Shows a new Form1 as Form3 does, and opens the given ribbon tab.</summary>
    private void Open(string tab)
    {
        form = new Form1();
        form.Show();
        C<DevComponents.DotNetBar.RibbonTabItem>(tab).Select();
        // DoEvents handles the messages queued by Show and by the tab selection before the test
        // sets any fields.
        Application.DoEvents();
    }

    /// <summary>Pumps messages until done, answering every modal dialog with answer meanwhile.</summary>
    private static void Until(Func<bool> done, DialogResult answer)
    {
        var timer = new System.Windows.Forms.Timer { Interval = 200 };
        timer.Tick += (s, e) =>
        {
            // Every 200 ms each modal form gets answer as its DialogResult, which closes it and
            // lets its ShowDialog call return.
            foreach (Form open in Application.OpenForms.Cast<Form>().Where(f => f.Modal).ToList())
            {
                open.DialogResult = answer;
            }
        };
        timer.Start();
        var watch = Stopwatch.StartNew();
        // Messages are pumped in 20 ms steps for up to 30 seconds. done is checked once more
        // afterwards, so a late finish still passes and a real timeout fails with "timed out".
        while (!done() && watch.Elapsed.TotalSeconds < 30)
        {
            Application.DoEvents();
            Thread.Sleep(20);
        }
        timer.Dispose();
        Assert.True(done(), "timed out");
    }

    private List<string> Column(string grid, int column)
    {
        // One column is read as strings, skipping the new-row placeholder; null cells become
        // empty.
        return C<DataGridView>(grid).Rows.Cast<DataGridViewRow>().Where(r => !r.IsNewRow)
            .Select(r => Convert.ToString(r.Cells[column].Value)).ToList();
    }

    private static Form2 LastForm2()
    {
        return Application.OpenForms.OfType<Form2>().LastOrDefault();
    }

    private void Crawl(DialogResult answer, int busy = 0)
    {
        C<Button>("buttonX1").PerformClick();
        // The window stays busy for that many milliseconds after Start, handling no messages.
        Thread.Sleep(busy);
        var worker = C<System.ComponentModel.BackgroundWorker>("backgroundWorker1");
        // Both must hold: the worker is idle and buttonX1 reads Start again. Waiting on the worker
        // alone could return before the form has set the button back.
        Until(() => !worker.IsBusy && C<Button>("buttonX1").Text == "Start", answer);
        // One more DoEvents runs any messages queued during the last step.
        Application.DoEvents();
    }

    [Fact]
    public void WebsiteCrawlGoesToTheChosenDepthAndSavesTheGridThroughForm2()
    {
        // The pages form a chain from root through p1 and p2 to p3, each with one address.
        pages[""] = "Write to info@shop.test or Tel: 555 123 4567\n" + Link("p1");
        pages["p1"] = "sales@shop.test\n" + Link("p2");
        pages["p2"] = "deep@shop.test\n" + Link("p3");
        pages["p3"] = "deeper@shop.test\n";
        Open("ribbonTabItem1");
        C<TextBox>("textBoxX1").Text = root;
        // With 1 chosen, the root, p1 and p2 give addresses and p3 is never requested.
        C<ComboBox>("comboBox1").SelectedItem = 1;
        Crawl(DialogResult.Yes);

        Assert.Equal(new[] { "info@shop.test", "sales@shop.test", "deep@shop.test" }, Column("dataGridViewX1", 2));
        // The phone keeps its Tel: label in column 3.
        Assert.Equal("Tel: 555 123 4567", Column("dataGridViewX1", 3)[0]);
        Assert.DoesNotContain("p3", served);
        string csv = LastForm2().sb.ToString();
        // Form2.sb begins with the header line and then the root page's row, whose URL is root
        // itself.
        Assert.StartsWith("No,URL,Email,Phone\r\n1," + root + ",info@shop.test,Tel: 555 123 4567\r\n", csv);
    }

    [Fact]
    public void RelativeLinksAreFollowedFromThePageAddress()
    {
        // Three kinds of link come from shop/index.html. about.html resolves to shop/about.html,
        // /contact.html to contact.html at the root, and team/ to shop/team/, which Serve trims to
        // shop/team.
        pages["shop/index.html"] = "info@shop.test\n<a href=\"about.html\">About</a>\n<a href=\"/contact.html\">Contact</a>\n<a href=\"team/\">Team</a>\n";
        pages["shop/about.html"] = "about@shop.test";
        pages["contact.html"] = "contact@shop.test";
        pages["shop/team"] = "team@shop.test";
        Open("ribbonTabItem1");
        C<TextBox>("textBoxX1").Text = root + "shop/index.html";
        C<ComboBox>("comboBox1").SelectedItem = 1;
        Crawl(DialogResult.No);

        Assert.Equal(new[] { "info@shop.test", "about@shop.test", "contact@shop.test", "team@shop.test" }, Column("dataGridViewX1", 2));
    }

    [Fact]
    public void RelativeLinksOfDeeperPagesAreFollowedToo()
    {
        for (int i = 0; i < 4; i++)
        {
            // The pages are the root, p1, p2 and p3, each linking to the next; the link from p3
            // points at p4, which has no page.
            pages[i == 0 ? "" : "p" + i] = "level" + i + "@shop.test\n<a href=\"p" + (i + 1) + "\">next</a>\n";
        }
        Open("ribbonTabItem1");
        C<TextBox>("textBoxX1").Text = root;
        // With 2 chosen, all four pages are read and the link to p4 is never followed.
        C<ComboBox>("comboBox1").SelectedItem = 2;
        Crawl(DialogResult.No);

        Assert.Equal(new[] { "level0@shop.test", "level1@shop.test", "level2@shop.test", "level3@shop.test" }, Column("dataGridViewX1", 2));
        Assert.DoesNotContain("p4", served);
    }

    [Fact]
    public void UrlListIsCrawledSiteBySiteUpToFiftyAddressesEachInTheFreeVersion()
    {
        pages["small"] = "one@small.test";
        // Sixty addresses sit on one page, separated by spaces.
        pages["big"] = string.Join(" ", Enumerable.Range(1, 60).Select(i => "user" + i + "@big.test"));
        pages["after"] = "late@after.test";
        Open("ribbonTabItem1");
        foreach (string site in new[] { "small", "big", "after" })
        {
            C<ListBox>("listBox4").Items.Add(root + site);
        }
        Crawl(DialogResult.No);

        List<string> mails = Column("dataGridViewX1", 2);
        // One address comes from small and fifty from big before the free limit ends the run, so
        // index 50 holds user50. The after site is never fetched, and listBox4 is emptied.
        Assert.Equal(51, mails.Count);
        Assert.Equal("one@small.test", mails[0]);
        Assert.Equal("user50@big.test", mails[50]);
        Assert.DoesNotContain("after", served);
        Assert.Equal(0, C<ListBox>("listBox4").Items.Count);
    }

    [Fact]
    public void RowsOfEverySiteReachTheGridWhenTheWindowIsBusyMeanwhile()
    {
        foreach (string site in new[] { "a", "b", "c" })
        {
            pages[site] = "mail@" + site + ".test";
        }
        Open("ribbonTabItem1");
        foreach (string site in new[] { "a", "b", "c" })
        {
            C<ListBox>("listBox4").Items.Add(root + site);
        }
        // The form's thread sleeps for two seconds right after Start, so the worker runs ahead of
        // the grid. All three rows must still arrive, in site order.
        Crawl(DialogResult.No, 2000);

        Assert.Equal(new[] { "mail@a.test", "mail@b.test", "mail@c.test" }, Column("dataGridViewX1", 2));
    }

    [Fact]
    public void SiteGivenWithTheSecureSchemeIsFetchedFromThatAddress()
    {
        // A raw TCP listener takes the https address and reads only the first byte the client
        // sends.
        var secure = new System.Net.Sockets.TcpListener(IPAddress.Loopback, 0);
        secure.Start();
        int first = -1;
        new Thread(() =>
        {
            try
            {
                using (var client = secure.AcceptTcpClient())
                {
                    first = client.GetStream().ReadByte();
                }
            }
            catch (Exception)
            {
            }
        }) { IsBackground = true }.Start();
        Open("ribbonTabItem1");
        C<TextBox>("textBoxX1").Text = "https://127.0.0.1:" + ((IPEndPoint)secure.LocalEndpoint).Port + "/";
        // OK answers whatever dialogs follow the handshake that this listener never completes.
        Crawl(DialogResult.OK);
        secure.Stop();

        // 0x16 opens a TLS handshake: the crawl asked the site itself, over TLS.
        Assert.Equal(0x16, first);
    }

    [Fact]
    public void PauseHoldsTheCrawlResumeGoesOnAndStopClearsIt()
    {
        // The root links to eight pages, so a full crawl makes nine requests.
        pages[""] = "start@shop.test\n" + string.Concat(Enumerable.Range(1, 8).Select(i => Link("p" + i)));
        for (int i = 1; i <= 8; i++)
        {
            pages["p" + i] = "page" + i + "@shop.test";
        }
        // 300 ms per answer leaves time to press Pause between requests.
        delay = 300;
        Open("ribbonTabItem1");
        C<TextBox>("textBoxX1").Text = root;
        C<Button>("buttonX1").PerformClick();
        // This waits until the root and at least one linked page have been requested.
        Until(() => served.Count >= 2, DialogResult.No);
        C<Button>("buttonX2").PerformClick();
        Assert.Equal("Resume", C<Button>("buttonX2").Text);
        // Pending messages are handled once so the pause takes effect.
        Until(() => true, DialogResult.No);
        // The first second lets a request already in progress finish. The second second, with no
        // new request, shows the crawl is held.
        Thread.Sleep(1000);
        int held = served.Count;
        Thread.Sleep(1000);
        Assert.Equal(held, served.Count);
        C<Button>("buttonX2").PerformClick();
        // After Resume, the test waits for a new request.
        Until(() => served.Count > held, DialogResult.No);
        C<Button>("buttonX4").PerformClick();
        var worker = C<System.ComponentModel.BackgroundWorker>("backgroundWorker1");
        Until(() => !worker.IsBusy, DialogResult.No);
        Application.DoEvents();
        // Stopping ends the crawl before all nine requests, and it clears both the grid and
        // listBox4.
        Assert.True(served.Count < 9);
        Assert.Empty(Column("dataGridViewX1", 2));
        Assert.Equal(0, C<ListBox>("listBox4").Items.Count);
    }

    [Fact]
    public void FiltersFromTheFilterFormDropAddressesAndLinks()
    {
        pages[""] = "info@shop.test sales@shop.test\n" + Link("keep") + Link("skip");
        pages["keep"] = "kept@shop.test";
        pages["skip"] = "skipped@shop.test";
        Open("ribbonTabItem1");
        // buttonItem8 opens the filter form. The assertions show that listBox1's words drop
        // addresses and listBox2's words drop links. Hide keeps the form and its lists alive.
        C<ToolStripItem>("buttonItem8").PerformClick();
        filter f = Application.OpenForms.OfType<filter>().Last();
        f.listBox1.Items.Add("sales");
        f.listBox2.Items.Add("skip");
        f.Hide();
        C<TextBox>("textBoxX1").Text = root;
        Crawl(DialogResult.No);

        Assert.Equal(new[] { "info@shop.test", "kept@shop.test" }, Column("dataGridViewX1", 2));
        // The link containing skip is never requested.
        Assert.DoesNotContain("skip", served);
    }

    [Fact]
    public void SettingsFromForm5ChooseTheEnginesAndTheTimeout()
    {
        Open("ribbonTabItem3");
        // Form5 opens with a timeout of 10. Unchecking checkBoxX1, entering 25 and clicking
        // buttonX1 is what should change fgo and timeout on Form1.
        C<ToolStripItem>("buttonItem7").PerformClick();
        Form5 f = Application.OpenForms.OfType<Form5>().Last();
        Assert.Equal("10", f.textBoxX1.Text);
        f.checkBoxX1.Checked = false;
        f.textBoxX1.Text = "25";
        ((Button)Member(f, "buttonX1")).PerformClick();

        Assert.Equal("t", C<string>("fgo"));
        Assert.Equal(25, C<int>("timeout"));
    }

    [Fact]
    public void RegistrationThroughForm4IsRefusedWithoutTheLicenceServer()
    {
        Open("ribbonTabItem1");
        // The timer drives Form4 while buttonX14's click is running. First it types a key and
        // clicks buttonX1 through BeginInvoke, so that the tick returns before that click waits on
        // its own message box. Any other modal form then gets OK and sets answered, and after that
        // Form4 is closed.
        var timer = new System.Windows.Forms.Timer { Interval = 300 };
        var shown = new List<Form4>();
        bool answered = false;
        timer.Tick += (s, e) =>
        {
            Form4 f4 = Application.OpenForms.OfType<Form4>().FirstOrDefault();
            // A modal form other than Form4 is taken to be a message to answer.
            Form message = Application.OpenForms.Cast<Form>().FirstOrDefault(x => x.Modal && !(x is Form4));
            if (message != null)
            {
                answered = true;
                message.DialogResult = DialogResult.OK;
            }
            else if (f4 != null && shown.Count == 0)
            {
                shown.Add(f4);
                ((TextBox)Member(f4, "textBoxX1")).Text = "ABCD-1234";
                f4.BeginInvoke(new Action(((Button)Member(f4, "buttonX1")).PerformClick));
            }
            else if (f4 != null && answered)
            {
                f4.Close();
            }
        };
        timer.Start();
        // The timer's ticks depend on messages being pumped during this click; the test goes on
        // only once the click returns.
        C<Button>("buttonX14").PerformClick();
        timer.Dispose();

        // The refused licence leaves Form4.regs and Form1.reg false and freetrial set to "true".
        Assert.False(shown.Single().regs);
        Assert.False(C<bool>("reg"));
        Assert.Equal("true", C<string>("freetrial"));
    }

    [Fact]
    public void HelpNoticeAndFeedbackFormsOpen()
    {
        // The value licenses02 under the key named by a single space is saved and removed here,
        // then put back in finally, so the registry is left as it was found.
        object stored = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(" ").GetValue("licenses02");
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey(" ").DeleteValue("licenses02", false);
        try
        {
            // Opening ribbonTabItem7 brings up one help form and, later, a Notice window.
            Open("ribbonTabItem7");
            Assert.Single(Application.OpenForms.OfType<help>());
            Until(() => Application.OpenForms.OfType<Notice>().Any(), DialogResult.OK);

            // Without the stored value, closing only hides the window and asks for feedback.
            form.Close();
            Assert.False(form.Visible);
            Assert.False(form.IsDisposed);
            Assert.Single(Application.OpenForms.OfType<feedback>());
        }
        finally
        {
            if (stored != null)
            {
                Microsoft.Win32.Registry.CurrentUser.CreateSubKey(" ").SetValue("licenses02", stored);
            }
            // Every open form is disposed, Form1 included; Dispose later calls Dispose on form
            // again.
            foreach (Form open in Application.OpenForms.Cast<Form>().ToList())
            {
                open.Dispose();
            }
        }
    }

    [Fact]
    public void EachGridIsSavedAsTextAndAsCsvThroughForm2()
    {
        Open("ribbonTabItem3");
        // Each entry pairs a grid with its text and CSV export items, and null means that grid has
        // no such export. dataGridViewX4 appears with three pairs of items.
        var exports = new[]
        {
            new { Grid = "dataGridViewX1", Text = "buttonItem1", Csv = "buttonItem3" },
            new { Grid = "dataGridViewX2", Text = "buttonItem4", Csv = "buttonItem5" },
            new { Grid = "dataGridViewX3", Text = "buttonItem6", Csv = "buttonItem11" },
            new { Grid = "dataGridViewX4", Text = "buttonItem12", Csv = "buttonItem13" },
            new { Grid = "dataGridViewX4", Text = "buttonItem14", Csv = "buttonItem15" },
            new { Grid = "dataGridViewX4", Text = "buttonItem16", Csv = "buttonItem17" },
            new { Grid = "dataGridViewX5", Text = "buttonX37", Csv = (string)null },
            new { Grid = "dataGridViewX6", Text = (string)null, Csv = "buttonX42" },
        };
        // The buttons for dataGridViewX5 and dataGridViewX6 sit on other ribbon tabs, which are
        // selected first.
        var tabs = new Dictionary<string, string> { { "buttonX37", "ribbonTabItem5" }, { "buttonX42", "ribbonTabItem6" } };
        foreach (var export in exports)
        {
            foreach (string name in new[] { export.Text, export.Csv }.Where(n => n != null && tabs.ContainsKey(n)))
            {
                C<DevComponents.DotNetBar.RibbonTabItem>(tabs[name]).Select();
            }
            DataGridView grid = C<DataGridView>(export.Grid);
            grid.Rows.Clear();
            // The five values are cut to the grid's column count, so a two-column grid gets only 1
            // and the address.
            grid.Rows.Add(new object[] { 1, "a@b.test", "mx.b.test", "Checked", "kw" }.Take(grid.ColumnCount).ToArray());
            // In dataGridViewX1 and dataGridViewX3 the address sits in column 2 after a URL, so
            // the row is rewritten to match.
            if (export.Grid != "dataGridViewX4" && export.Grid != "dataGridViewX5" && export.Grid != "dataGridViewX6" && export.Grid != "dataGridViewX2")
            {
                grid.Rows[0].Cells[1].Value = "http://b.test";
                grid.Rows[0].Cells[2].Value = "a@b.test";
            }
            if (export.Text != null)
            {
                Click(export.Text);
                Assert.True(LastForm2() != null, export.Text);
                string text = LastForm2().sb.ToString();
                // The text export must hold the address on a line of its own.
                Assert.True(text.Contains("\r\na@b.test\r\n"), export.Text + ": " + text);
                LastForm2().Dispose();
            }
            if (export.Csv != null)
            {
                Click(export.Csv);
                string csv = LastForm2().sb.ToString();
                // The expected CSV starts with the grid's column header texts joined by commas,
                // followed by a first row beginning with 1.
                string header = string.Join(",", grid.Columns.Cast<DataGridViewColumn>().Select(c => c.HeaderText));
                Assert.True(csv.StartsWith(header + "\r\n1,") && csv.Contains("a@b.test"), export.Csv + ": " + csv);
                LastForm2().Dispose();
            }
        }
    }

    private void Click(string name)
    {
        // Export items are either ToolStripItems or Buttons; the cast throws for anything else.
        object control = Member(form, name);
        if (control is ToolStripItem)
        {
            ((ToolStripItem)control).PerformClick();
        }
        else
        {
            ((Button)control).PerformClick();
        }
    }

    [Fact]
    public void PagesGiveAddressesLabelledPhonesAndAtMostTheLinkLimit()
    {
        pages["rules"] = "info@shop.test, bad@, x@y, Tel: 555 123 4567, order 555 123 4567 and Fax: 555 987 6543\n"
            + Link("a") + Link("b") + Link("c");
        // testdownload is called directly on a Form1 that is never shown.
        form = new Form1();
        Set("ws", 1);
        // With lvalue at 2, only the first two of the page's three links are kept.
        Set("lvalue", 2);
        form.testdownload(root + "rules");

        // Of the three address-like strings only the complete one is kept, and the next slot stays
        // null.
        Assert.Equal(new[] { "info@shop.test", null }, ((string[])Member(form, "maill")).Take(2));
        // Only labelled numbers fill the first two slots, each keeping its Tel: or Fax: label; the
        // unlabelled repeat of the Tel number is not among them.
        Assert.Equal(new[] { "Tel: 555 123 4567", "Fax: 555 987 6543" }, ((string[])Member(form, "ph")).Take(2));
        Assert.Equal(1, C<int>("z"));
        // urls can hold null slots and padded entries, so these are dropped and trimmed before the
        // comparison.
        string[] urls = ((string[])Member(form, "urls")).Where(u => u != null).Select(u => u.Trim()).ToArray();
        Assert.Equal(new[] { root + "a", root + "b" }, urls);
    }

    private void Set(string name, object value)
    {
        // Unlike Member, this searches only non-public instance fields.
        form.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).SetValue(form, value);
    }
}
