/*
 * Drives PipeDll's AppRegister from xUnit: it registers and revokes a CATIA stub, and runs
 * SelectApp against throwaway apps.txt folders in the temp directory. SelectApp's dialog blocks
 * until it closes and holds the test thread in its message loop. The dialog is therefore operated
 * from Windows Forms timers, whose ticks run inside that loop, and the tests then assert on what
 * the ticks recorded.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using PipeDll;
using Xunit;

public class PipeDllTests
{
    private static string AppsFolder(params string[] lines)
    {
        // The GUID in N format gives each call its own folder, so no two tests share an apps.txt.
        string dir = Path.Combine(Path.GetTempPath(), "pipe_" + Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(dir);
        File.WriteAllLines(Path.Combine(dir, "apps.txt"), lines);
        return dir;
    }

    private static string Program(string dir, string name)
    {
        string file = Path.Combine(dir, name);
        // An empty file is enough, because the listing test only relies on the program existing.
        File.WriteAllText(file, "");
        return file;
    }

    [Fact]
    public void RegisterHoldsCatiaAndRevokeDropsTheRegistration()
    {
        var reg = new AppRegister();
        var catia = new INFITF.Application();
        reg.Register(catia);
        Assert.Same(catia, reg.getCatia());
        reg.Revoke();
        // Once revoked, neither a second Revoke nor Dispose asks the table again.
        reg.Revoke();
        reg.Dispose();
    }

    [Fact]
    public void SelectAppListsExistingProgramsAndReturnsTheChosenPath()
    {
        string dir = AppsFolder();
        string renamer = Program(dir, "renamer.exe");
        string viewer = Program(dir, "viewer.exe");
        // A blank line and a path to a file that was never created sit between the two real
        // programs. The expected combo items show that both are dropped and that only file names
        // are shown.
        File.WriteAllLines(Path.Combine(dir, "apps.txt"), new[] { renamer, "", Path.Combine(dir, "missing.exe"), viewer });

        var reg = new AppRegister();
        reg.setStartLocation(40, 60);
        var seen = new List<string>();
        string[] items = null;
        System.Drawing.Point location = default(System.Drawing.Point);
        bool busy = false;
        int step = 0;
        var timer = new Timer { Interval = 100 };
        timer.Tick += (s, e) =>
        {
            // OpenForms is copied first because a form closed during the loop would change the
            // collection being enumerated.
            foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
            {
                if (f is Form1)
                {
                    // The click opens a message box whose own loop keeps dispatching this timer's
                    // ticks. Without the flag, a nested tick would click again before the first
                    // click returns.
                    if (busy) continue;
                    busy = true;
                    var combo = f.Controls.OfType<ComboBox>().Single();
                    var start = f.Controls.OfType<Button>().Single();
                    if (step == 0)
                    {
                        items = combo.Items.Cast<string>().ToArray();
                        location = f.Location;
                        step = 1;
                        start.PerformClick(); // nothing chosen: asks and stays open
                    }
                    else if (step == 1)
                    {
                        seen.Add("still open");
                        // Index 1 is viewer.exe once the blank and missing lines are dropped, so
                        // the path returned must be the viewer's.
                        combo.SelectedIndex = 1;
                        step = 2;
                        start.PerformClick();
                    }
                    busy = false;
                }
            }
        };
        // A second timer answers the message box, which opens while the first is still in its tick.
        var answer = new Timer { Interval = 100 };
        answer.Tick += (s, e) =>
        {
            foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
            {
                if (!(f is Form1) && f.Modal)
                {
                    seen.Add("asked");
                    f.Close();
                }
            }
        };
        timer.Start();
        answer.Start();
        string chosen;
        try
        {
            chosen = reg.SelectApp(dir);
        }
        finally
        {
            timer.Dispose();
            answer.Dispose();
        }

        Assert.Equal(new[] { "renamer.exe", "viewer.exe" }, items);
        Assert.Equal(new System.Drawing.Point(40, 60), location);
        // The order asked, then still open, shows that the box was answered during the first click
        // and that the dialog survived it.
        Assert.Equal(new[] { "asked", "still open" }, seen.ToArray());
        Assert.Equal(viewer, chosen);
        reg.Revoke();
    }

    [Fact]
    public void SelectAppWithoutAppsFileThrowsBeforeAnyWindow()
    {
        string dir = Path.Combine(Path.GetTempPath(), "pipe_" + Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(dir);
        Assert.Throws<ArgumentException>(() => new AppRegister().SelectApp(dir));
        Assert.Empty(Application.OpenForms.Cast<Form>());
    }
}
