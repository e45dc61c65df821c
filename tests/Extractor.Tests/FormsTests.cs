using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using design;
using Xunit;

/// <summary>The licence screen Form3, registration Form4, Form2 saving results, Form5 settings.</summary>
public class FormsTests
{
    /// <summary>Answers every dialog the form opens (file dialog: cancel; message box: its default) while click runs.</summary>
    private static void WithDialogsClosed(Form form, Action click)
    {
        var timer = new Timer { Interval = 300 };
        timer.Tick += (s, e) =>
        {
            foreach (Form open in Application.OpenForms.Cast<Form>().Where(f => f != form && f.Modal).ToList())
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
    public void Form2WritesItsTextToThePathPickedEarlier()
    {
        string path = Path.GetTempFileName();
        var form = new Form2();
        form.sb.Append("No,Email\r\n1,info@example.com\r\n");
        // A path picked on an earlier click stays in fname; this click's file dialog is cancelled.
        typeof(Form2).GetField("fname", BindingFlags.Instance | BindingFlags.NonPublic).SetValue(form, path);
        form.Show();
        WithDialogsClosed(form, () => form.buttonX1.PerformClick());
        Assert.Equal("No,Email\r\n1,info@example.com\r\n", File.ReadAllText(path));
        Assert.True(form.IsDisposed);
        File.Delete(path);
    }

    [Fact]
    public void Form5MarksUncheckedEnginesAndKeepsSpeedBoosterAndTimeout()
    {
        var form = new Form5();
        form.Show();
        form.checkBoxX1.Checked = false;
        form.checkBoxX4.Checked = false;
        form.textBoxX1.Text = "20";
        ((Button)Field(form, "buttonX1")).PerformClick();
        // Read as Form1's Form00_VisibleChanged reads them once the form is hidden.
        Assert.False(form.Visible);
        Assert.Equal("t", form.fgoo);
        Assert.Null(form.fb);
        Assert.Null(form.fas);
        Assert.False(form.checkBoxX4.Checked);
        Assert.Equal(20, int.Parse(form.textBoxX1.Text));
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
    public void Form4RefusesAKeyWhenTheLicenceDatabaseDoesNotApproveIt()
    {
        // LicenceServer points at this machine, where no licence database answers.
        var form = new Form4();
        form.Show();
        ((TextBox)Field(form, "textBoxX1")).Text = "ABCD-1234";
        WithDialogsClosed(form, () => ((Button)Field(form, "buttonX1")).PerformClick());
        Assert.False(form.regs);
        Assert.Equal("", design.Properties.Settings.Default.FullVersionSerial);
        form.Close();
    }

    [Fact]
    public void Form3ShowsTheFreeLicencePanelInsteadOfOpeningForm1()
    {
        // No licence database answers and no machine was registered, so the free edition stays shut.
        var form = new Form3();
        form.Show();
        WithDialogsClosed(form, () => ((Button)Field(form, "buttonX1")).PerformClick());
        Assert.Empty(Application.OpenForms.OfType<Form1>());
        Assert.True(((Panel)Field(form, "panel1")).Visible);
        Assert.True(form.Visible);
        form.Close();
    }
}
