/*
 * Exercises Form1's verify (MX lookup) and POP3 tabs against name and mail servers reachable from
 * the test namespace. Each test gets a new Form1 and a temporary file of five addresses. Dispose
 * disposes every other open form, then Form1, and deletes the file. Verify and Pop select their
 * tab, fill its fields and start the run through Ui.Run, which answers each box, then wait for the
 * tab's background worker. Export clicks an export button and reads the CSV text of the newest
 * Form2.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using design;
using DevComponents.DotNetBar;
using Xunit;

/// <summary>
/// The verify tab (MX lookups) and the POP3 tab against the dnsmasq and dovecot that .ci/netns.sh
/// starts in the namespace "extractor"; Form1 runs as the free version.
/// </summary>
public class VerifyPopTests : IDisposable
{
    /// <summary>
    /// Commas, spaces and newlines separate the five addresses, and mx-one.test appears twice. The
    /// grid keeps them in file order.
    /// </summary>
    private const string Addresses = "a@mx-one.test, b@mx-two.test\nc@nomx.test d@nowhere.test\ne@mx-one.test";
    private readonly Form1 form = new Form1();
    private readonly string file = Path.Combine(Path.GetTempPath(), "verifypoptests-" + Guid.NewGuid().ToString("N") + ".txt");

    public VerifyPopTests()
    {
        File.WriteAllText(this.file, Addresses);
        this.form.Show();
    }

    public void Dispose()
    {
        WindowsFormsSynchronizationContext.AutoInstall = true;
        foreach (Form open in Application.OpenForms.Cast<Form>().Where(f => f != this.form).ToList())
        {
            open.Dispose();
        }
        this.form.Dispose();
        File.Delete(this.file);
    }

    private bool Busy(string worker)
    {
        return Ui.Get<BackgroundWorker>(this.form, worker).IsBusy;
    }

    /// <summary>Loads the address file on the verify tab and answers the prompts until done holds.</summary>
    private List<string> Verify(Func<List<string>, bool> done)
    {
        Ui.Get<RibbonTabItem>(this.form, "ribbonTabItem5").Select();
        return Ui.Run(() => FileTabTests.Pick(this.form, "buttonX34", this.file), done);
    }

    /// <summary>
    /// With an empty action, Ui.Run just pumps and answers boxes until the given number of
    /// milliseconds has passed.
    /// </summary>
    private static void Pump(int milliseconds)
    {
        var watch = Stopwatch.StartNew();
        Ui.Run(() => { }, t => watch.ElapsedMilliseconds > milliseconds);
    }

    private List<string> Pop(string user, string password)
    {
        Ui.Get<RibbonTabItem>(this.form, "ribbonTabItem6").Select();
        // This combo item loads the server settings the POP run uses.
        Ui.Get<ComboBox>(this.form, "comboBox2").SelectedItem = "Load Mail.com Settings";
        Ui.Get<TextBox>(this.form, "textBoxX10").Text = user;
        Ui.Get<TextBox>(this.form, "textBoxX11").Text = password;
        return Ui.Run(() => Ui.Click(this.form, "buttonX39"), texts => texts.Any() && !this.Busy("backgroundWorker7"));
    }

    private string Export(string button)
    {
        Ui.Click(this.form, button);
        // Last is used because each export opens another Form2 and earlier ones stay open.
        return Application.OpenForms.OfType<Form2>().Last().sb.ToString();
    }

    [Fact]
    public void VerifyShowsEachAddressMxAndExportsTheChosenRows()
    {
        var texts = this.Verify(t => t.Count > 1 && !this.Busy("backgroundWorker6"));
        // The count prompt, answered Yes, starts the checks. The trial notice follows and is
        // answered as well.
        Assert.Equal(new[] { "Email found  5.Start verification?", "You can verify only 50 emailids in trial version" }, texts);
        // Column 2 holds the MX host, and domains without one show Invalid.
        Assert.Equal(new[] { "a@mx-one.test mail.mx-one.test", "b@mx-two.test mx.mx-two.test", "c@nomx.test Invalid", "d@nowhere.test Invalid", "e@mx-one.test mail.mx-one.test" },
            FileTabTests.Grid(this.form, "dataGridViewX5").Select(r => r[1] + " " + r[2]));
        // By default only rows with an MX are exported: a, b and e.
        Assert.Equal("Email\r\na@mx-one.test\r\nb@mx-two.test\r\ne@mx-one.test\r\n", this.Export("buttonX37"));
        // Checking checkBoxX6 clears checkBoxX5, and the export then holds all five rows.
        Ui.Get<CheckBox>(this.form, "checkBoxX6").Checked = true;
        Assert.False(Ui.Get<CheckBox>(this.form, "checkBoxX5").Checked);
        Assert.Equal("Email\r\na@mx-one.test\r\nb@mx-two.test\r\nc@nomx.test\r\nd@nowhere.test\r\ne@mx-one.test\r\n", this.Export("buttonX37"));
    }

    [Fact]
    public void PauseHoldsTheChecksUntilResumeAndStopEndsThem()
    {
        Ui.Get<RibbonTabItem>(this.form, "ribbonTabItem5").Select();
        // Pause is clicked before loading, so after a second the worker is still busy and the grid
        // is empty.
        Ui.Click(this.form, "buttonX38");
        this.Verify(t => t.Count == 1);
        Pump(1000);
        Assert.True(this.Busy("backgroundWorker6"));
        Assert.Empty(FileTabTests.Grid(this.form, "dataGridViewX5"));
        // A second click resumes the run, which finishes all five rows and sets the button text
        // back to Pause.
        Ui.Run(() => Ui.Click(this.form, "buttonX38"), t => !this.Busy("backgroundWorker6"));
        Assert.Equal(5, FileTabTests.Grid(this.form, "dataGridViewX5").Length);
        Assert.Equal("Pause", Ui.Get<Button>(this.form, "buttonX38").Text);

        Ui.Click(this.form, "buttonX38");
        this.Verify(t => t.Count == 1);
        Pump(500);
        // Stopping a paused run raises no box, and the grid still holds five rows.
        var texts = Ui.Run(() => Ui.Click(this.form, "buttonX36"), t => !this.Busy("backgroundWorker6"));
        Assert.Empty(texts);
        Assert.Equal(5, FileTabTests.Grid(this.form, "dataGridViewX5").Length);
    }

    [Fact]
    public void PopPutsEachSenderInTheGridAndExportsIt()
    {
        Waiting.Install(this.form);
        Assert.Equal(new[] { "Extraction completed." }, this.Pop("several", "secret"));
        string[] senders = Enumerable.Range(1, 12).Select(i => "sender" + i + "@pop.test").ToArray();
        // Rows are numbered from 1 in sender order.
        Assert.Equal(senders.Select((s, i) => (i + 1) + " " + s), FileTabTests.Grid(this.form, "dataGridViewX6").Select(r => r[0] + " " + r[1]));
        // The header line is skipped, and the address is taken from the second CSV column.
        Assert.Equal(senders, this.Export("buttonX42").Split(new[] { "\r\n" }, StringSplitOptions.RemoveEmptyEntries).Skip(1).Select(l => l.Split(',')[1]));
    }

    [Fact]
    public void PopFreeVersionStopsAtFiftyAndOffersExport()
    {
        var texts = this.Pop("many", "secret");
        // The mailbox "many" holds more than 50 senders, so one box reports the limit and offers
        // an export. Answering Yes leaves one Form2 open.
        Assert.StartsWith("You can only extract 50 email ids", texts.Single());
        Assert.EndsWith("Do you want to Export?", texts.Single());
        Assert.Equal(50, FileTabTests.Grid(this.form, "dataGridViewX6").Length);
        Assert.Single(Application.OpenForms.OfType<Form2>());
    }

    [Fact]
    public void PopWrongPasswordIsTold()
    {
        Assert.Equal(new[] { "Error occured while connecting to the mail server." }, this.Pop("several", "wrong"));
        Assert.Empty(FileTabTests.Grid(this.form, "dataGridViewX6"));
    }

    [Fact]
    public void PopStopEndsTheRunAndResetClearsIt()
    {
        // On the first progress report after a row arrives, Stop (buttonX40) is clicked while it
        // is still enabled.
        Ui.Get<BackgroundWorker>(this.form, "backgroundWorker7").ProgressChanged += (s, e) =>
        {
            if (FileTabTests.Grid(this.form, "dataGridViewX6").Any() && Ui.Get<Button>(this.form, "buttonX40").Enabled)
            {
                Ui.Click(this.form, "buttonX40");
            }
        };
        Ui.Get<RibbonTabItem>(this.form, "ribbonTabItem6").Select();
        Ui.Get<ComboBox>(this.form, "comboBox2").SelectedItem = "Load Mail.com Settings";
        Ui.Get<TextBox>(this.form, "textBoxX10").Text = "many";
        Ui.Get<TextBox>(this.form, "textBoxX11").Text = "secret";
        // Requiring popemailcount above 0 ensures rows arrived before the test waits for idle. A
        // stopped run raises no box.
        Assert.Empty(Ui.Run(() => Ui.Click(this.form, "buttonX39"), t => Ui.Get<int>(this.form, "popemailcount") > 0 && !this.Busy("backgroundWorker7")));
        Assert.InRange(FileTabTests.Grid(this.form, "dataGridViewX6").Length, 10, 40);
        // Reset clears the grid, the counter and the password box.
        Ui.Click(this.form, "buttonX41");
        Assert.Empty(FileTabTests.Grid(this.form, "dataGridViewX6"));
        Assert.Equal(0, Ui.Get<int>(this.form, "popemailcount"));
        Assert.Equal("", Ui.Get<TextBox>(this.form, "textBoxX11").Text);
    }
}
