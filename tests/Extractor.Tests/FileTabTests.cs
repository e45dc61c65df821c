/*
 * Tests the file tab's extraction and the Excel imports of the website and verify tabs, each on a
 * freshly shown Form1. Every input is written into a temp folder unique to the test, which Dispose
 * deletes after closing all forms. Write produces plain text files or minimal .xlsx packages. Pick
 * fills and confirms a file dialog from a timer while the click that opened it is still running.
 * Extract and the tests read results through Grid and the texts returned by Ui.Run. Write, Pick
 * and Grid are internal so other test classes can call them.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Windows.Forms;
using design;
using DevComponents.DotNetBar;
using Xunit;

// Every test class drives a Form1 and answers the message boxes of the whole program: one at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

/// <summary>The file tab (backgroundWorker3) and the Excel imports of the website and verify tabs; Form1 runs as the free version.</summary>
public class FileTabTests : IDisposable
{
    private readonly Form1 form = new Form1();
    /// <summary>
    /// A GUID in the name keeps each test's folder apart, so files left by one test can never feed
    /// another.
    /// </summary>
    private readonly string folder = Path.Combine(Path.GetTempPath(), "filetabtests-" + Guid.NewGuid().ToString("N"));

    public FileTabTests()
    {
        Directory.CreateDirectory(this.folder);
        this.form.Show();
    }

    public void Dispose()
    {
        foreach (Form open in Application.OpenForms.Cast<Form>().Where(f => f != this.form).ToList())
        {
            open.Dispose();
        }
        this.form.Dispose();
        // The recursive delete removes every file the test wrote, including workbooks.
        Directory.Delete(this.folder, true);
    }

    /// <summary>Writes a text file, or an .xlsx workbook with one sheet per string (rows split by '\n', cells by '|').</summary>
    internal static string Write(string path, params string[] sheets)
    {
        // Any path not ending in .xlsx becomes a text file holding only the first string; any
        // further strings are ignored.
        if (!path.EndsWith(".xlsx"))
        {
            File.WriteAllText(path, sheets[0]);
            return path;
        }
        // The package holds only content types, the root relationship to xl/workbook.xml, a
        // workbook listing sheets S0, S1 and so on with ids s0, s1, and one relationship per sheet
        // pointing at xl/sN.xml.
        const string Main = "http://schemas.openxmlformats.org/spreadsheetml/2006/main", Rel = "http://schemas.openxmlformats.org/officeDocument/2006/relationships";
        var parts = new Dictionary<string, string>
        {
            ["[Content_Types].xml"] = "<Types xmlns=\"http://schemas.openxmlformats.org/package/2006/content-types\"><Default Extension=\"rels\" ContentType=\"application/vnd.openxmlformats-package.relationships+xml\"/><Default Extension=\"xml\" ContentType=\"application/xml\"/></Types>",
            ["_rels/.rels"] = "<Relationships xmlns=\"http://schemas.openxmlformats.org/package/2006/relationships\"><Relationship Id=\"r\" Type=\"" + Rel + "/officeDocument\" Target=\"xl/workbook.xml\"/></Relationships>",
            ["xl/workbook.xml"] = "<workbook xmlns=\"" + Main + "\" xmlns:r=\"" + Rel + "\"><sheets>" + string.Concat(sheets.Select((s, i) => "<sheet name=\"S" + i + "\" sheetId=\"" + (i + 1) + "\" r:id=\"s" + i + "\"/>")) + "</sheets></workbook>",
            ["xl/_rels/workbook.xml.rels"] = "<Relationships xmlns=\"http://schemas.openxmlformats.org/package/2006/relationships\">" + string.Concat(sheets.Select((s, i) => "<Relationship Id=\"s" + i + "\" Type=\"" + Rel + "/worksheet\" Target=\"s" + i + ".xml\"/>")) + "</Relationships>",
        };
        for (int i = 0; i < sheets.Length; i++)
        {
            // Each line becomes a row numbered from 1, and each '|' piece becomes an inline-string
            // cell lettered from A: "a|b\nc" gives A1=a, B1=b and A2=c. An empty piece gives an
            // empty cell. Letters come from 'A' + c, so this covers at most 26 columns.
            parts["xl/s" + i + ".xml"] = "<worksheet xmlns=\"" + Main + "\"><sheetData>" + string.Concat(sheets[i].Split('\n').Select((row, r) => "<row r=\"" + (r + 1) + "\">"
                + string.Concat(row.Split('|').Select((cell, c) => "<c r=\"" + (char)('A' + c) + (r + 1) + "\" t=\"inlineStr\"><is><t>" + cell + "</t></is></c>")) + "</row>")) + "</sheetData></worksheet>";
        }
        // Disposing the archive writes the zip directory and closes the file, so the path can be
        // read as soon as Write returns.
        using (var zip = new ZipArchive(File.Create(path), ZipArchiveMode.Create))
        {
            foreach (var part in parts)
            {
                using (var writer = new StreamWriter(zip.CreateEntry(part.Key).Open()))
                {
                    writer.Write(part.Value);
                }
            }
        }
        return path;
    }

    /// <summary>Clicks a button whose handler opens a file dialog, and picks path in it.</summary>
    internal static void Pick(Form form, string button, string path)
    {
        // The timer is started before the click because the click does not return while the dialog
        // is open; the timer's ticks run from the dialog's own message loop.
        var timer = new Timer { Interval = 100 };
        timer.Tick += (s, e) =>
        {
            // The file dialog is recognised by its form type name, DialogForm, and by being
            // visible.
            Form dialog = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.GetType().Name == "DialogForm" && f.Visible);
            if (dialog != null)
            {
                // The timer is disposed as soon as the dialog is found, so the dialog is filled
                // only once.
                timer.Dispose();
                Func<Control, IEnumerable<Control>> all = null;
                // all returns every descendant of a control depth first, so fields nested inside
                // panels are found too.
                all = c => c.Controls.Cast<Control>().SelectMany(x => new[] { x }.Concat(all(x)));
                // The first editable combo box takes the path, and the first button with Open or
                // Save in its text confirms it.
                all(dialog).OfType<ComboBox>().First(c => c.DropDownStyle == ComboBoxStyle.DropDown).Text = path;
                all(dialog).OfType<Button>().First(b => b.Text.Contains("Open") || b.Text.Contains("Save")).PerformClick();
            }
        };
        timer.Start();
        Ui.Click(form, button);
    }

    internal static string[][] Grid(Form1 form, string name)
    {
        return Ui.Get<DataGridView>(form, name).Rows.Cast<DataGridViewRow>().Where(r => !r.IsNewRow)
            .Select(r => r.Cells.Cast<DataGridViewCell>().Select(c => Convert.ToString(c.Value)).ToArray()).ToArray();
    }

    private List<string> Extract(string file)
    {
        Ui.Get<RibbonTabItem>(this.form, "ribbonTabItem2").Select();
        Ui.Get<TextBox>(this.form, "textBoxX3").Text = file;
        // The condition needs both a text that has appeared and backgroundWorker3 having stopped.
        return Ui.Run(() => Ui.Click(this.form, "buttonX6"), texts => texts.Any() && !Ui.Get<System.ComponentModel.BackgroundWorker>(this.form, "backgroundWorker3").IsBusy);
    }

    [Fact]
    public void TextFileFillsTheFileGridAndExportsIt()
    {
        var texts = this.Extract(Write(Path.Combine(this.folder, "list.txt"), "Ann <ann@shop.com>, bob@shop.net\nnothing here\ncy@corp.example.org"));
        // Only the lines with an address give rows, numbered from 1. The name in front of the
        // angle brackets is not kept.
        Assert.Equal(new[] { "1|ann@shop.com", "2|bob@shop.net", "3|cy@corp.example.org" }, Grid(this.form, "dataGridViewX2").Select(r => string.Join("|", r)));
        Assert.Contains("Email found  3\r\nDo you want to Save Results?", texts);
        Assert.Equal("No,Email\r\n1,ann@shop.com\r\n2,bob@shop.net\r\n3,cy@corp.example.org\r\n", Application.OpenForms.OfType<Form2>().Single().sb.ToString());
    }

    [Fact]
    public void WorkbookGivesTheFirstAddressOfEachCellOnEverySheet()
    {
        // The header row gives nothing and Bob's cell gives only its first address. The second
        // sheet is read too, and its empty second cell adds nothing.
        this.Extract(Write(Path.Combine(this.folder, "book.xlsx"), "name|mail\nAnn|ann@shop.com\nBob|bob@shop.net or b2@shop.net", "dee@other.org|"));
        Assert.Equal(new[] { "ann@shop.com", "bob@shop.net", "dee@other.org" }, Grid(this.form, "dataGridViewX2").Select(r => r[1]));
    }

    [Fact]
    public void FileWithoutAddressesOrMissingIsTold()
    {
        Assert.Contains("No emails found", this.Extract(Write(Path.Combine(this.folder, "none.txt"), "no address in here\n")));
        // A missing file gives the open-file message and leaves the grid empty.
        Assert.Contains("Check  the file is exists or close if the file is open  ", this.Extract(Path.Combine(this.folder, "missing.txt")));
        Assert.Empty(Grid(this.form, "dataGridViewX2"));
    }

    [Fact]
    public void FreeVersionStopsTheFileGridAtFifty()
    {
        // Sixty addresses, one per line.
        var texts = this.Extract(Write(Path.Combine(this.folder, "many.txt"), string.Join("\n", Enumerable.Range(1, 60).Select(i => "user" + i + "@many.com"))));
        Assert.Equal(50, Grid(this.form, "dataGridViewX2").Length);
        Assert.Contains("You can extract only 50 email ids in trial version \r\nDo you want to Save Results?", texts);
    }

    [Fact]
    public void UrlListImportsFromWorkbookAndText()
    {
        Ui.Get<RibbonTabItem>(this.form, "ribbonTabItem1").Select();
        Pick(this.form, "buttonX53", Write(Path.Combine(this.folder, "urls.xlsx"), "site|www.one.example\nhttps://two.example/contact|x", "three.example"));
        Pick(this.form, "buttonX53", Write(Path.Combine(this.folder, "urls.txt"), "http://four.example/a\nsee www.five.example\n"));
        Assert.Equal(new[] { "http://www.one.example", "https://two.example/contact", "http://three.example", "http://four.example/a", "http://www.five.example" },
            Ui.Get<ListBox>(this.form, "listBox4").Items.Cast<string>());
    }

    [Fact]
    public void VerifyListLoadsFromWorkbook()
    {
        string book = Write(Path.Combine(this.folder, "verify.xlsx"), "a@mx-one.test|b@nomx.test\nname|c@mx-two.test");
        bool released = false;
        // This extra DoWork handler opens the workbook with FileShare.None, which succeeds only if
        // no other handle on it is still open. If the open fails, it throws and released stays
        // false.
        Ui.Get<System.ComponentModel.BackgroundWorker>(this.form, "backgroundWorker5").DoWork += (s, e) => { File.Open(book, FileMode.Open, FileAccess.Read, FileShare.None).Close(); released = true; };
        Ui.Get<RibbonTabItem>(this.form, "ribbonTabItem5").Select();
        // The condition waits for a second text and for backgroundWorker6 to stop; the first text
        // is the count prompt.
        var texts = Ui.Run(() => Pick(this.form, "buttonX34", book),
            t => t.Count > 1 && !Ui.Get<System.ComponentModel.BackgroundWorker>(this.form, "backgroundWorker6").IsBusy);
        Assert.Equal("Email found  3.Start verification?", texts[0]);
        // Every address in the workbook is listed whatever cell it is in, and the name cell is
        // skipped.
        Assert.Equal(new[] { "a@mx-one.test", "b@nomx.test", "c@mx-two.test" }, Grid(this.form, "dataGridViewX5").Select(r => r[1]));
        Assert.True(released);
    }

    [Fact]
    public void DamagedWorkbookIsToldAndTheVerifyBrowseComesBack()
    {
        string damaged = Path.Combine(this.folder, "damaged.xlsx");
        // A plain text file with an .xlsx name cannot be opened as a zip package.
        File.WriteAllText(damaged, "not a workbook");
        Ui.Get<RibbonTabItem>(this.form, "ribbonTabItem1").Select();
        Assert.Equal(new[] { "Please check the file exist or open,if open ,please close the file and continue.." }, Ui.Run(() => Pick(this.form, "buttonX53", damaged), t => t.Any()));
        Ui.Get<RibbonTabItem>(this.form, "ribbonTabItem5").Select();
        Assert.Equal(new[] { "Please close the file if the file is open" }, Ui.Run(() => Pick(this.form, "buttonX34", damaged), t => t.Any()));
        // After the failure, the verify browse button must be enabled again and labelX28 hidden.
        Assert.True(Ui.Get<Button>(this.form, "buttonX34").Enabled);
        Assert.False(Ui.Get<Control>(this.form, "labelX28").Visible);
    }
}
