/*
 * Drives Form1's keyword tab the way a user would, reading and writing its private fields by
 * reflection and pumping messages while answering every message box that opens. Each test gets a
 * fresh Form1 and page folder from the constructor. Dispose disposes every other open form, then
 * Form1, then deletes the folder. The job tests serve the folder over HTTP, start a search, and
 * wait in Ui.Run until the worker is idle and a box has been answered. The parsing tests call
 * esearching directly and slice the arrays it fills between the gurlcount values taken before and
 * after.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using design;
using Xunit;

/// <summary>Drives Form1 as a user does: reads and sets its controls, pumps its messages, answers its message boxes.</summary>
internal static class Ui
{
    /// <summary>
    /// Looks in the type and then in each base type, so fields declared on a base form class are
    /// found too. A name that no type declares reaches object's null base type and throws a
    /// NullReferenceException.
    /// </summary>
    private static FieldInfo Field(Type type, string name)
    {
        return type.GetField(name, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic) ?? Field(type.BaseType, name);
    }

    /// <summary>
    /// The cast unboxes value-type fields, so T must be the field's exact type, for example int for
    /// gurlcount.
    /// </summary>
    public static T Get<T>(object target, string name)
    {
        return (T)Field(target.GetType(), name).GetValue(target);
    }

    /// <summary>
    /// SetValue writes the field directly, skipping any property setter, so a test can plant
    /// counters and lists before calling the form's methods.
    /// </summary>
    public static void Set(object target, string name, object value)
    {
        Field(target.GetType(), name).SetValue(target, value);
    }

    public static void Click(object target, string name)
    {
        Get<Button>(target, name).PerformClick();
    }

    /// <summary>
    /// Runs action, then pumps messages until done holds (60 s at most). Each message box is
    /// answered Yes (or OK) and its text is collected.
    /// </summary>
    public static List<string> Run(Action action, Func<List<string>, bool> done)
    {
        var texts = new List<string>();
        // A Windows Forms timer ticks from whichever loop is pumping on this thread, including the
        // nested loop of a modal box shown inside action's click handler, so such boxes are
        // answered too.
        var timer = new System.Windows.Forms.Timer { Interval = 100 };
        timer.Tick += (s, e) =>
        {
            // ToList copies the matches first, because clicking a button closes its box and
            // changes OpenForms during the loop.
            foreach (Form box in Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name == "MessageBoxForm" && f.Visible).ToList())
            {
                texts.Add(Get<string>(box, "msgbox_text"));
                // Null slots in the buttons array are skipped. Yes is chosen when present,
                // otherwise the first button, such as OK on a one-button box.
                Button[] buttons = Get<Button[]>(box, "buttons").Where(b => b != null).ToArray();
                (buttons.FirstOrDefault(b => b.Text.Replace("&", "") == "Yes") ?? buttons[0]).PerformClick();
            }
        };
        timer.Start();
        try
        {
            action();
            // The minute starts only after action returns, so time spent inside a synchronous
            // handler is not counted.
            var watch = Stopwatch.StartNew();
            // done sees the growing list, so a caller can wait for a box, an idle worker, or both.
            // After 60 seconds the loop just ends and the texts so far are returned without
            // failing.
            while (!done(texts) && watch.Elapsed.TotalSeconds < 60)
            {
                Application.DoEvents();
                // Sleeping keeps the loop from spinning while workers run on other threads.
                Thread.Sleep(20);
            }
        }
        finally
        {
            // Once the timer is disposed, boxes opened after Run returns stay open until the next
            // Run or Dispose.
            timer.Dispose();
        }
        return texts;
    }
}

/// <summary>
/// The keyword tab. The job test needs the namespace "extractor" (.ci/netns.sh), where the
/// search engines' host names lead to the search-engine stand-in started here on port 80.
/// </summary>
public class KeywordTests : IDisposable
{
    /// <summary>
    /// xUnit builds a new instance for each test, so each test gets its own form and folder.
    /// </summary>
    private readonly Form1 form = new Form1();
    private readonly string pages = Path.Combine(Path.GetTempPath(), "keywordtests-" + Guid.NewGuid().ToString("N"));

    public KeywordTests()
    {
        // The search asks the engines four URLs at a time on the thread pool and waits for each four. After
        // the other tests' workers, a pool that adds its threads slowly made it outlast Ui.Run's minute.
        ThreadPool.SetMinThreads(16, 16);
        Directory.CreateDirectory(this.pages);
        this.form.Show();
    }

    public void Dispose()
    {
        WindowsFormsSynchronizationContext.AutoInstall = true;
        // Forms a test opened, such as Form2, Form5 or Form6, are disposed before Form1. The list
        // is copied because disposing removes a form from OpenForms.
        foreach (Form open in Application.OpenForms.Cast<Form>().Where(f => f != this.form).ToList())
        {
            open.Dispose();
        }
        this.form.Dispose();
        Directory.Delete(this.pages, true);
    }

    private string[][] Grid()
    {
        // The new-row placeholder is skipped and each value becomes a string (null becomes empty).
        // In the assertions below, column 1 is the URL, 2 the e-mail, 3 the phone and 4 the
        // keyword.
        return Ui.Get<DataGridView>(this.form, "dataGridViewX3").Rows.Cast<DataGridViewRow>().Where(r => !r.IsNewRow)
            .Select(r => r.Cells.Cast<DataGridViewCell>().Select(c => Convert.ToString(c.Value)).ToArray()).ToArray();
    }

    /// <summary>Parses one page as the keyword job does and gives back the e-mails and phones it added.</summary>
    private string[] Parse(string page)
    {
        // gurlcount is the next free slot in maill and ph. If it is 0 before and 3 after, slots 0
        // to 2 of each array are this page's rows, and null slots (a row with only a mail or only
        // a phone) are dropped.
        int before = Ui.Get<int>(this.form, "gurlcount");
        Ui.Set(this.form, "poolstring", "srtshopsrt");
        this.form.esearching(page, "http://www.pages.example/page.html");
        int after = Ui.Get<int>(this.form, "gurlcount");
        return Ui.Get<string[]>(this.form, "maill").Skip(before).Take(after - before)
            .Concat(Ui.Get<string[]>(this.form, "ph").Skip(before).Take(after - before)).Where(s => s != null).ToArray();
    }

    [Fact]
    public void KeywordSearchFillsTheGridFromMatchingPages()
    {
        // Only hotel and cafe mention paris. The cafe repeats one address, and deep.html is
        // reached only through hotel's link.
        File.WriteAllText(Path.Combine(this.pages, "hotel.html"), "<html>Paris hotel: info@paris-hotel.example.com, Tel: 555 123 4567.\n<a href=\"http://www.pages.example/deep.html\">rooms</a></html>");
        File.WriteAllText(Path.Combine(this.pages, "cafe.html"), "<html>A cafe in paris: cafe@paris-cafe.example.com or cafe@paris-cafe.example.com</html>");
        File.WriteAllText(Path.Combine(this.pages, "rome.html"), "<html>Rome pizza: pizza@rome.example.com</html>");
        File.WriteAllText(Path.Combine(this.pages, "deep.html"), "<html>Rooms: rooms@deep.example.com</html>");
        HttpListener engine = SearchEngine.Server.Start(this.pages, "http://*:80/");
        try
        {
            Ui.Get<Control>(this.form, "textBoxX4").Text = "paris";
            Ui.Get<CheckBox>(this.form, "checkBoxX8").Checked = true;
            var worker = Ui.Get<BackgroundWorker>(this.form, "backgroundWorker2");
            // The test waits for both conditions, since the count box can appear before or after
            // the worker stops being busy.
            List<string> texts = Ui.Run(() => Ui.Click(this.form, "buttonX9"), t => !worker.IsBusy && t.Any());
            // Three addresses: cafe's counted once, hotel's, and deep's found through the link.
            // rome.html never matches paris.
            Assert.Equal(new[] { "email found 3" }, texts);
            string[][] rows = this.Grid();
            Assert.Equal(new[] { "cafe@paris-cafe.example.com", "info@paris-hotel.example.com", "rooms@deep.example.com" }, rows.Select(r => r[2]).OrderBy(s => s));
            // Trim removes padding around the URL cell before comparing.
            Assert.Equal("http://www.pages.example/hotel.html", rows.Single(r => r[2] == "info@paris-hotel.example.com")[1].Trim());
            Assert.Contains(rows, r => r[3] == "Tel: 555 123 4567");
            Assert.All(rows, r => Assert.Equal("paris", r[4]));
            // Stop clears the tab; a second search, with Ask alone, gives only its own keyword's pages.
            Ui.Click(this.form, "buttonX11");
            Ui.Get<ToolStripItem>(this.form, "buttonItem7").PerformClick();
            Form5 settings = Application.OpenForms.OfType<Form5>().Single();
            // Clearing these three boxes and confirming with buttonX1 restricts the second search
            // to a single engine.
            settings.checkBoxX1.Checked = settings.checkBoxX2.Checked = settings.checkBoxX3.Checked = false;
            Ui.Click(settings, "buttonX1");
            Ui.Get<Control>(this.form, "textBoxX4").Text = "rome";
            Assert.Equal(new[] { "email found 1" }, Ui.Run(() => Ui.Click(this.form, "buttonX9"), t => !worker.IsBusy && t.Any()));
            Assert.Equal(new[] { "pizza@rome.example.com" }, this.Grid().Select(r => r[2]));
            Ui.Get<ToolStripItem>(this.form, "buttonItem11").PerformClick();
            // buttonItem11 opens a Form2 holding CSV text. The last row has an empty phone column
            // before the keyword rome.
            Assert.EndsWith(",pizza@rome.example.com,,rome\r\n", Application.OpenForms.OfType<Form2>().Single().sb.ToString());
        }
        finally
        {
            engine.Stop();
        }
    }

    [Fact]
    public void StopAfterAnAddressIsFoundOffersToSaveIt()
    {
        File.WriteAllText(Path.Combine(this.pages, "hotel.html"), "<html>Paris hotel: info@paris-hotel.example.com</html>");
        File.WriteAllText(Path.Combine(this.pages, "cafe.html"), "<html>A cafe in paris: cafe@paris-cafe.example.com</html>");
        HttpListener engine = SearchEngine.Server.Start(this.pages, "http://*:80/");
        try
        {
            // The worker waits while its first row is added, and Stop is clicked then.
            Waiting.Install(this.form);
            Button start = Ui.Get<Button>(this.form, "buttonX9");
            bool stopped = false;
            // RowsAdded fires on the UI thread. The flag makes Stop run once, and checking for the
            // "Stop" text ensures the search is actually running.
            Ui.Get<DataGridView>(this.form, "dataGridViewX3").RowsAdded += (s, e) =>
            {
                if (!stopped && start.Text == "Stop")
                {
                    stopped = true;
                    start.PerformClick();
                }
            };
            Ui.Get<Control>(this.form, "textBoxX4").Text = "paris";
            var worker = Ui.Get<BackgroundWorker>(this.form, "backgroundWorker2");
            // Waiting for the text "Start" as well as an idle worker ensures the stop has
            // finished, including its prompt.
            List<string> texts = Ui.Run(start.PerformClick, t => !worker.IsBusy && start.Text == "Start");
            Assert.True(stopped);
            // The count box comes first, then the save prompt raised by stopping after a find. Run
            // answers Yes to both.
            Assert.Equal(new[] { "email found 1", "Email found  1\r\nDo you want to Save Results?" }, texts);
        }
        finally
        {
            engine.Stop();
        }
    }

    [Fact]
    public void RemovedKeywordsLeaveTheKeywordList()
    {
        Ui.Click(this.form, "btnaddq");
        Form6 add = Application.OpenForms.OfType<Form6>().Single();
        // Form6 takes one keyword per line.
        Ui.Get<Control>(add, "textBoxX1").Text = "paris\r\nrome\r\noslo\r\nlima";
        Ui.Click(add, "buttonX1");
        ListBox keywords = Ui.Get<ListBox>(this.form, "listBox1");
        // The list is multi-select. Choosing indexes 1 and 3 (rome and lima) removes them from the
        // ListBox and from list1items, whose unused slots are null.
        keywords.SetSelected(1, true);
        keywords.SetSelected(3, true);
        Ui.Click(this.form, "buttonX25");
        Assert.Equal(new[] { "paris", "oslo" }, keywords.Items.Cast<string>());
        Assert.Equal(new[] { "paris", "oslo" }, Ui.Get<string[]>(this.form, "list1items").Where(k => k != null));
    }

    [Fact]
    public void PagesGiveLabelledPhonesAndEachEmailOnceLessExcluded()
    {
        Ui.Set(this.form, "list1", new[] { "noreply" }.Concat(new string[199]).ToArray());
        string[] found = this.Parse("Mail sales@shop.example.com, SALES again sales@shop.example.com, noreply@shop.example. Tel: 555 123 4567, Fax: (555) 765-4321, order no 555 222 3333.");
        // sales is kept once despite the repeat. Tel and Fax numbers keep their labels, while the
        // unlabelled order number is dropped.
        Assert.Equal(new[] { "sales@shop.example.com", "Tel: 555 123 4567", "Fax: (555) 765-4321" }, found);
        // sales was found on the earlier page and is not added again, so duplicates are tracked
        // across pages.
        Assert.Equal(new[] { "help@shop.example.com" }, this.Parse("sales@shop.example.com or help@shop.example.com"));
    }

    [Fact]
    public void LinksOfAPageAreFollowedUnlessExcluded()
    {
        Ui.Set(this.form, "dept", 2);
        // list2 entries keep matching link URLs out, so the private link is not queued.
        Ui.Set(this.form, "list2", new[] { "private" }.Concat(new string[199]).ToArray());
        this.Parse("<a href=\"http://www.pages.example/a.html\">a</a>\n<a href=\"http://www.pages.example/private/b.html\">b</a>");
        // urls fills from the front, and the first null marks its end.
        Assert.Equal(new[] { "http://www.pages.example/a.html" }, Ui.Get<string[]>(this.form, "urls").TakeWhile(u => u != null).Select(u => u.Trim()));
    }

    [Fact]
    public void FreeVersionAndMailLimitStopTheCount()
    {
        string many = string.Join(" ", Enumerable.Range(1, 60).Select(i => "user" + i + "@many.example.com"));
        // Sixty distinct addresses give 50 rows, and z counts the same 50.
        Assert.Equal(50, this.Parse(many).Length);
        Assert.Equal(50, Ui.Get<int>(this.form, "z"));
        Ui.Set(this.form, "z", 0);
        Ui.Set(this.form, "ck", true);
        Ui.Set(this.form, "mailcount", 5);
        // With z reset, ck set and mailcount 5, the same addresses under a new domain give only 5.
        // The new domain keeps them from counting as repeats.
        Assert.Equal(5, this.Parse(many.Replace("many", "other")).Length);
        // The grid takes 50 rows at most, however many the pages gave (phones are not counted in z).
        Ui.Set(this.form, "gurlcount", 60);
        // Sixty labelled phones fill 70 slots, and gurlcount 60 marks every one of them as a row.
        Ui.Set(this.form, "ph", Enumerable.Range(1, 60).Select(i => "Tel: 555 100 " + (1000 + i)).Concat(new string[10]).ToArray());
        // The private progress handler is called directly with a null sender, and the grid is read
        // right after it returns.
        typeof(Form1).GetMethod("backgroundWorker2_ProgressChanged", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this.form, new object[] { null, new ProgressChangedEventArgs(0, null) });
        Assert.Equal(50, this.Grid().Length);
    }
}
