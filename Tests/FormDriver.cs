// Shared by the C# job tests of P1 and P3: drives a demo form on the board stand-in as a user would,
// pumping the form's messages while it waits, and never waiting without a bound.
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Xunit;

// The stand-in's boards live in the test process, so the tests that open them run one at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

static class FormDriver
{
    public const ushort Board = 1;
    static readonly string Inputs = Path.Combine(Path.GetTempPath(), "famio-inputs-" + Guid.NewGuid().ToString("N"));

    static FormDriver()
    {
        Environment.SetEnvironmentVariable("FAMIO_INPUTS", Inputs);
    }

    public static T Start<T>() where T : Form, new()
    {
        SetInputs(0);
        var form = new T();
        form.Show();
        Application.DoEvents();
        return form;
    }

    public static void Finish(Form form)
    {
        WaitFor(() => false, 100);
        CloseMessageBoxes();
        if (!form.IsDisposed) form.Close();
        WaitFor(() => false, 100);
        GC.FAMIO.iolb_board_close(Board);
        WaitFor(() => false, 100);
    }

    public static void SetInputs(uint word)
    {
        File.WriteAllText(Inputs, "0x" + word.ToString("X"));
    }

    public static Control Find(Form form, string name)
    {
        return form.Controls.Find(name, true).Single();
    }

    public static void Click(Form form, string name)
    {
        ((Button)Find(form, name)).PerformClick();
        Application.DoEvents();
    }

    public static bool Green(Form form, string name)
    {
        return Find(form, name).BackColor == Color.Green;
    }

    public static string Colours(Form form, string prefix)
    {
        return string.Concat(Enumerable.Range(1, 8).Select(n => Green(form, prefix + n) ? "G" : Find(form, prefix + n).BackColor == Color.Red ? "R" : "-"));
    }

    public static bool BoardOpen()
    {
        byte version, cardtype;
        return GC.FAMIO.iolb_board_getboardinfo(Board, out version, out cardtype) == GC.IOLBERROR.FAMIO_ERROR_SUCCESS;
    }

    public static bool Listening(Form form)
    {
        var th = (Thread)form.GetType().GetField("th", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(form);
        return th != null && th.IsAlive;
    }

    public static bool WaitFor(Func<bool> done, int ms = 5000)
    {
        var end = DateTime.UtcNow.AddMilliseconds(ms);
        bool ok;
        while (!(ok = done()) && DateTime.UtcNow < end)
        {
            Application.DoEvents();
            Thread.Sleep(10);
        }
        return ok;
    }

    // Under Mono a message box is a Form shown modally on the thread that called MessageBox.Show.
    public static int CloseMessageBoxes()
    {
        var boxes = Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name.Contains("MessageBox")).ToList();
        foreach (var box in boxes) box.BeginInvoke(new Action(box.Close));
        Application.DoEvents();
        return boxes.Count;
    }
}
