using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using design;
using Xunit;

/// <summary>The licence screen Form3, Form2 saving results to a file, Form5 refusing a bad time limit.</summary>
public class FormsTests
{
    /// <summary>Closes each dialog that click opens on this thread (a file dialog is cancelled).</summary>
    private static void WithDialogsClosed(Form form, Action click)
    {
        var timer = new Timer { Interval = 300 };
        timer.Tick += (s, e) =>
        {
            foreach (Form open in Application.OpenForms.Cast<Form>().Where(f => f != form && f.Modal && !f.InvokeRequired).ToList())
            {
                open.Close();
            }
        };
        timer.Start();
        try
        {
            click();
        }
        finally
        {
            timer.Dispose();
        }
    }

    private static object Field(object form, string name)
    {
        return form.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public).GetValue(form);
    }

    [Fact]
    public void Form2WritesItsTextToThePathPicked()
    {
        string path = Path.Combine(Path.GetTempPath(), "formstests-" + Guid.NewGuid().ToString("N") + ".csv");
        var form = new Form2();
        form.sb.Append("No,Email\r\n1,info@example.com\r\n");
        form.Show();
        Assert.Equal(new[] { "successfully saved the results" }, Ui.Run(() => FileTabTests.Pick(form, "buttonX1", path), t => form.IsDisposed));
        Assert.Equal("No,Email\r\n1,info@example.com\r\n", File.ReadAllText(path));
        File.Delete(path);
    }

    [Fact]
    public void Form5StaysOpenWhenTheTimeLimitIsNotANumber()
    {
        var form = new Form5();
        form.Show();
        form.textBoxX1.Text = "abc";
        WithDialogsClosed(form, () => ((Button)Field(form, "buttonX1")).PerformClick());
        Assert.True(form.Visible);
        form.Close();
    }

    [Fact]
    public void Form3ShowsTheFreeLicencePanelInsteadOfOpeningForm1()
    {
        // No licence database answers and no machine was registered, so Form1 stays shut and Form3 shown.
        var form = new Form3();
        form.Show();
        WithDialogsClosed(form, () => ((Button)Field(form, "buttonX1")).PerformClick());
        Assert.True(((Panel)Field(form, "panel1")).Visible);
        Assert.True(form.Visible);
        form.Close();
    }
}
