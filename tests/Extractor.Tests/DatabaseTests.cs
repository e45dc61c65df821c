/*
 * Tests the database tab of Form1 against a running MySQL-compatible server. Before each test the
 * constructor rebuilds the extractor_tests tables with fixed rows. Each test then fills the
 * connection fields, clicks through to the table picker, and reads the result grid, the prompts
 * and the saved text. Sql opens a fresh connection on every call and binds its values as @p0, @p1
 * and so on. When Waiting is installed, each callback a worker posts becomes a blocking Invoke on
 * the form's thread, so rows reach the grid in step with the worker. Dispose turns
 * WindowsFormsSynchronizationContext.AutoInstall back on so later forms get the usual context.
 */
using System;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using design;
using MySql.Data.MySqlClient;
using Xunit;

/// <summary>
/// The database tab against the MariaDB that .ci/netns.sh starts in the namespace "extractor"
/// (user extractor, password extractor); Form1 runs as the free version.
/// </summary>
public class DatabaseTests : IDisposable
{
    /// <summary>
    /// Sql appends DATABASE=extractor_tests; to this for every statement except CREATE DATABASE,
    /// which has to run before that database exists.
    /// </summary>
    private const string Server = "SERVER=localhost;UID=extractor;PASSWORD=extractor;";
    private readonly Form1 form = new Form1();

    public DatabaseTests()
    {
        Sql("CREATE DATABASE IF NOT EXISTS extractor_tests");
        // The DROP gives each test the same rows whatever an earlier test left behind. The doubled
        // backquote in `odd``name` creates a table literally named odd`name, which the quoting
        // test reads back.
        Sql("DROP TABLE IF EXISTS contacts, `odd``name`, many, phonefirst; CREATE TABLE contacts (id INT, name VARCHAR(40), email VARCHAR(80), phone VARCHAR(40));"
            + " CREATE TABLE `odd``name` (email VARCHAR(80)); CREATE TABLE many (email VARCHAR(80)); CREATE TABLE phonefirst (phone VARCHAR(40), email VARCHAR(80))");
        // Rows 1 and 3 share an address and a phone, so the grid should hold each only once. Row 4
        // has its address inside other text and a phone value with no digits.
        foreach (object[] row in new[] { new object[] { 1, "Ann", "ann@shop.example.com", "555 123 4567" }, new object[] { 2, "Bob", "bob@shop.example.com", "(555) 987-6543" },
            new object[] { 3, "Ann again", "ann@shop.example.com", "555 123 4567" }, new object[] { 4, "Cy", "write to cy@corp.example.com", "none" } })
        {
            // Each row's four values bind in order to @p0 to @p3.
            Sql("INSERT INTO contacts VALUES (@p0, @p1, @p2, @p3)", row);
        }
        Sql("INSERT INTO `odd``name` VALUES (@p0)", "odd@name.example.com");
        // This table puts the phone column before the email column, for the test that checks each
        // phone lands on the row of its own address.
        Sql("INSERT INTO phonefirst VALUES (@p0, @p1), (@p2, @p3), (@p4, @p5)",
            "555 100 2000", "ann@pf.example.com", "555 300 4000", "bob@pf.example.com", "555 500 6000", "cy@pf.example.com");
        // Sixty addresses, ten more than the free version lets through.
        foreach (int i in Enumerable.Range(1, 60))
        {
            Sql("INSERT INTO many VALUES (@p0)", "user" + i + "@many.example.com");
        }
        this.form.Show();
    }

    public void Dispose()
    {
        // Waiting.Install turns AutoInstall off. Turning it back on here lets forms created by the
        // next test install the usual WindowsFormsSynchronizationContext again.
        WindowsFormsSynchronizationContext.AutoInstall = true;
        // Forms the program opened during the test are disposed before the main form. They are
        // copied into a list first, because disposing a form changes Application.OpenForms while
        // it is being walked.
        foreach (Form open in Application.OpenForms.Cast<Form>().Where(f => f != this.form).ToList())
        {
            open.Dispose();
        }
        this.form.Dispose();
    }

    /// <summary>Runs the statements with values as the parameters @p0, @p1, ...</summary>
    private static void Sql(string statements, params object[] values)
    {
        using (var connection = new MySqlConnection(Server + (statements.StartsWith("CREATE DATABASE") ? "" : "DATABASE=extractor_tests;")))
        {
            var command = new MySqlCommand(statements, connection);
            for (int i = 0; i < values.Length; i++)
            {
                // Names follow each value's position: the third value binds to @p2.
                command.Parameters.AddWithValue("@p" + i, values[i]);
            }
            // The using block closes the connection even when execution throws; the exception
            // itself still reaches the test and fails it.
            connection.Open();
            command.ExecuteNonQuery();
        }
    }

    /// <summary>Fills the MySQL fields, connects, picks the table in databaseviewer and answers Yes to the save prompt.</summary>
    private System.Collections.Generic.List<string> ExtractMySql(string database, string password, string table, bool saved = true)
    {
        // The MySQL fields are used only after the Database ribbon tab is open and tabPage2 is
        // selected.
        this.Tab("tabPage2");
        Ui.Get<Control>(this.form, "txtmyserver").Text = "localhost";
        Ui.Get<Control>(this.form, "txtmydatabase").Text = database;
        Ui.Get<Control>(this.form, "txtmyuser").Text = "extractor";
        Ui.Get<Control>(this.form, "txtmypas").Text = password;
        // The second lambda is the condition handed to Ui.Run. With saved it waits for a Form2;
        // otherwise it waits for any entry in texts, since the failing cases end in a message
        // without a Form2.
        return Ui.Run(() =>
        {
            Ui.Click(this.form, "buttonX30");
            // The picker is looked for right after the connect click. If none is open, the table
            // step is skipped and the run ends on whatever text came up.
            databaseviewer viewer = Application.OpenForms.OfType<databaseviewer>().LastOrDefault();
            if (viewer != null)
            {
                viewer.cmb1.Text = table;
                Ui.Click(viewer, "buttonX1");
            }
        }, texts => saved ? Application.OpenForms.OfType<Form2>().Any() : texts.Any());
    }

    /// <summary>Opens the Database ribbon tab and its MS SQL, MySQL or MS Access page.</summary>
    private void Tab(string page)
    {
        // The item named Help is what brings up the Database ribbon; the page can be chosen in
        // tabControl2 only after that.
        Ui.Get<ToolStripItem>(this.form, "Help").PerformClick();
        Ui.Get<TabControl>(this.form, "tabControl2").SelectedTab = Ui.Get<TabPage>(this.form, page);
    }

    private string[][] Grid()
    {
        // The new-row placeholder is left out, and Convert.ToString turns null cells into empty
        // strings.
        return Ui.Get<DataGridView>(this.form, "dataGridViewX4").Rows.Cast<DataGridViewRow>().Where(r => !r.IsNewRow)
            .Select(r => r.Cells.Cast<DataGridViewCell>().Select(c => Convert.ToString(c.Value)).ToArray()).ToArray();
    }

    [Fact]
    public void MySqlTableFillsTheGridOnceEachAndExportsIt()
    {
        // This is installed before the click, so the worker that the extraction starts captures it
        // as its context.
        Waiting.Install(this.form);
        var texts = this.ExtractMySql("extractor_tests", "extractor", "contacts");
        string[][] rows = this.Grid();
        // Three distinct addresses come from four rows: the duplicate is dropped and Cy's is cut
        // out of its surrounding text. Column 1 holds addresses and column 2 holds phones.
        Assert.Equal(new[] { "ann@shop.example.com", "bob@shop.example.com", "cy@corp.example.com" }, rows.Select(r => r[1]).OrderBy(s => s));
        // The duplicate phone and the digitless value leave only two non-empty phone cells.
        Assert.Equal(new[] { "(555) 987-6543", "555 123 4567" }, rows.Select(r => r[2]).Where(s => s != "").OrderBy(s => s));
        Assert.Contains("Email found3.Do you want to Save Results?", texts);
        string csv = Application.OpenForms.OfType<Form2>().Single().sb.ToString();
        // The header plus three rows gives four CRLF-separated lines.
        Assert.Equal(4, csv.Split(new[] { "\r\n" }, StringSplitOptions.RemoveEmptyEntries).Length);
        Assert.Contains("ann@shop.example.com", csv);
        // A left click (WM_LBUTTONDOWN, WM_LBUTTONUP) on Export's expand part, the arrow at its right edge.
        Button export = Ui.Get<Button>(this.form, "buttonX29");
        // wParam 1 marks the left button as down. lParam packs y in the high 16 bits and x in the
        // low 16: a 30 by 100 button gives (15 << 16) | 96 = 983136, a point four pixels in from
        // the right edge. WndProc is protected, so it is reached through reflection.
        foreach (int message in new[] { 0x201, 0x202 })
        {
            typeof(Control).GetMethod("WndProc", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(export,
                new object[] { Message.Create(export.Handle, message, (IntPtr)1, (IntPtr)(export.Height / 2 << 16 | export.Width - 4)) });
        }
        // The expand click has to make both export items visible; buttonItem15 must then produce
        // the same text as the first save.
        Assert.True(Ui.Get<ToolStripItem>(this.form, "buttonItem14").Visible && Ui.Get<ToolStripItem>(this.form, "buttonItem15").Visible);
        Ui.Get<ToolStripItem>(this.form, "buttonItem15").PerformClick();
        Assert.Equal(csv, Application.OpenForms.OfType<Form2>().Last().sb.ToString());
    }

    [Fact]
    public void EmailsFoundAfterTheirPhonesReachTheirRows()
    {
        Waiting.Install(this.form);
        this.ExtractMySql("extractor_tests", "extractor", "phonefirst");
        string[] rows = { "1,ann@pf.example.com,555 100 2000", "2,bob@pf.example.com,555 300 4000", "3,cy@pf.example.com,555 500 6000" };
        // Each grid row is number, address and phone joined by commas. The expected Form2.sb text
        // is the header line followed by those rows, each ending in CRLF.
        Assert.Equal(rows, this.Grid().Select(r => string.Join(",", r)));
        Assert.Equal("No,Email,Phone\r\n" + string.Join("\r\n", rows) + "\r\n", Application.OpenForms.OfType<Form2>().Single().sb.ToString());
    }

    [Fact]
    public void FreeVersionStopsAtFiftyEmails()
    {
        // Waiting is not installed here, because only the final count and the message are checked.
        var texts = this.ExtractMySql("extractor_tests", "extractor", "many");
        Assert.Equal(50, this.Grid().Length);
        Assert.Contains("You can extract only 50 emailids in trial version.Do you want to export?", texts);
    }

    [Fact]
    public void TableNamesAreQuotedForEachKindOfDatabase()
    {
        // The backquote in the name has to be escaped in the query for MySQL to find the table.
        this.ExtractMySql("extractor_tests", "extractor", "odd`name");
        Assert.Equal("odd@name.example.com", this.Grid().Single()[1]);
        Ui.Set(this.form, "connectionmode", "mssql");
        // With connectionmode set to mssql, QuoteTableName wraps the name in brackets and doubles
        // each closing bracket, so a]b becomes [a]]b].
        Assert.Equal("[a]]b]", typeof(Form1).GetMethod("QuoteTableName", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this.form, new object[] { "a]b" }));
    }

    [Fact]
    public void WrongPasswordMissingDatabaseOrTableIsTold()
    {
        // With saved false, each run ends on the first text, since no Form2 opens.
        Assert.Contains("Invalid username/password, please try again", this.ExtractMySql("extractor_tests", "wrong", "contacts", false));
        Assert.Contains("Database not found. Please check the database name.", this.ExtractMySql("no_such_db", "extractor", "contacts", false));
        // Neither failed connection leaves a table picker open.
        Assert.Empty(Application.OpenForms.OfType<databaseviewer>());
        // A missing table gets past the connection and the picker, then fails during extraction
        // with exactly one message.
        Assert.Equal(new[] { "Extraction failed: Table 'extractor_tests.no_such_table' doesn't exist" }, this.ExtractMySql("extractor_tests", "extractor", "no_such_table", false));
    }

    [Fact]
    public void SqlServerAndAccessEndInTheirMessagesHere()
    {
        this.Tab("tabPage1");
        Ui.Get<Control>(this.form, "txtservername").Text = "localhost";
        Ui.Get<Control>(this.form, "txtdatabase").Text = "extractor_tests";
        Ui.Get<ComboBox>(this.form, "cmbauthentication").SelectedItem = "Sql Server Authentication";
        // Only the text that follows each connect click is checked for these two kinds of
        // database.
        Assert.Contains("Please check the value you provided", Ui.Run(() => Ui.Click(this.form, "buttonX21"), texts => texts.Any()));
        this.Tab("tabPage3");
        Ui.Get<Control>(this.form, "txtdatasource").Text = "/tmp/none.accdb";
        Assert.Contains("Please chek the database name you specified is exist", Ui.Run(() => Ui.Click(this.form, "buttonX32"), texts => texts.Any()));
    }
}

/// <summary>
/// Runs each callback a worker posts on the form's thread and waits for it, as a form that keeps up handles
/// each report before the worker goes on. Forms opened meanwhile keep it: the tests' Dispose sets AutoInstall again.
/// </summary>
internal class Waiting : SynchronizationContext
{
    private readonly Control form;

    private Waiting(Control form)
    {
        this.form = form;
    }

    public static void Install(Control form)
    {
        // With AutoInstall off, a form created afterwards does not replace this context on the
        // thread.
        WindowsFormsSynchronizationContext.AutoInstall = false;
        SetSynchronizationContext(new Waiting(form));
    }

    public override void Post(SendOrPostCallback callback, object state)
    {
        // Invoke blocks the posting worker until the callback has run on the form's thread,
        // whereas a posted callback would normally be queued and return at once.
        this.form.Invoke(callback, state);
    }
}
