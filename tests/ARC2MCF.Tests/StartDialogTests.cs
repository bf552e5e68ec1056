/*
 * Tests of the OEM start dialog: each test passes a static body to ProgramRun.InNewProgram. Most
 * bodies queue steps on a ProgramRun (actions, clicks, waits for a condition, a message or a
 * form), call Run with "Default", and then assert on the collected messages or files. Editor
 * launches are observed through run.Folder + "editor.txt", where the tests expect one line per
 * opened file. Files added under the startup folder are removed in finally blocks so the cfg tree
 * stays as found. The licence test instead invokes the assembly's entry point directly.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace ARC2MCF.Tests
{
    /// <summary>
    /// The start dialog (OEM): the licence refusal, and what it does behind the licence check.
    /// </summary>
    public class StartDialogTests
    {
        [Fact]
        public void StartWithoutLicenceIsRefusedAndEnds()
        {
            ProgramRun.InNewProgram(StartWithoutLicence);
        }

        static void StartWithoutLicence()
        {
            ProgramRun run = new ProgramRun();
            // The program's own start; the timer only reads and closes the message boxes.
            System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 50 };
            timer.Tick += (s, e) => run.CloseMessageBoxes();
            timer.Start();
            // Invoke runs the program's Main on this thread and returns only when it ends; the
            // WinForms timer still ticks because message boxes pump messages meanwhile.
            typeof(OEM).Assembly.EntryPoint.Invoke(null, null);
            timer.Stop();

            Assert.Contains("You are not allowed to use this application any more!", run.Messages);
            // No visible form remains, so the refusal ended the program without leaving the dialog
            // open.
            Assert.DoesNotContain(Application.OpenForms.Cast<Form>(), f => f.Visible);
        }

        [Fact]
        public void VersionListHoldsCfgFoldersAndRefillsTheConfigList()
        {
            ProgramRun.InNewProgram(VersionListAndConfigList);
        }

        static void VersionListAndConfigList()
        {
            ProgramRun run = new ProgramRun();
            run.Do(() =>
            {
                string[] folders = Directory.GetDirectories(Path.Combine(Application.StartupPath, "cfg")).Select(Path.GetFileName).ToArray();
                // Both sides are sorted because directory listing order and list order need not
                // match.
                Assert.Equal(folders.OrderBy(f => f), run.Oem.NXVersionList.Items.Cast<string>().OrderBy(f => f));
                Assert.Contains("NX 12", folders);

                // The "stale" entry and the reset to -1 make selecting NX 12 a real change, and
                // the check below then proves the config list was cleared rather than appended to.
                run.Oem.ConfigList.Items.Add("stale");
                run.Oem.NXVersionList.SelectedIndex = -1;
                run.Oem.NXVersionList.SelectedIndex = run.Oem.NXVersionList.Items.IndexOf("NX 12");
                Assert.Equal(new[] { "Used MD's", "Unused Variables", "Add'l Variables (CHANDATA)" }, run.Oem.ConfigList.Items.Cast<string>());
                // Refilling also selects the first entry.
                Assert.Equal(0, run.Oem.ConfigList.SelectedIndex);
            });
            run.Run("Default");
        }

        [Fact]
        public void OpenStartsTheEditorOnTheChosenConfigFile()
        {
            ProgramRun.InNewProgram(OpenConfigFile);
        }

        static void OpenConfigFile()
        {
            ProgramRun run = new ProgramRun();
            // The first Then needs editor.txt to exist before the second selection; the last needs
            // both opens recorded.
            run.Do(() => run.Oem.NXVersionList.SelectedItem = "NX 12")
                .Do(() => run.Oem.ConfigList.SelectedItem = "Unused Variables")
                .Click(() => run.Oem.button3)
                .Then(() => File.Exists(run.Folder + "editor.txt"))
                .Do(() => run.Oem.ConfigList.SelectedItem = "Add'l Variables (CHANDATA)")
                .Click(() => run.Oem.button3)
                .Then(() => File.ReadAllLines(run.Folder + "editor.txt").Length == 2);
            run.Run("Default");

            string[] opened = File.ReadAllLines(run.Folder + "editor.txt");
            // Display names map to other file names, for example "Add'l Variables (CHANDATA)"
            // becomes AdditionalVariables.txt.
            Assert.EndsWith("cfg\\NX 12\\UnusedVariables.txt", opened[0]);
            Assert.EndsWith("cfg\\NX 12\\AdditionalVariables.txt", opened[1]);
        }

        [Fact]
        public void VersionAndDebugLogMenus()
        {
            ProgramRun.InNewProgram(Menus);
        }

        static void Menus()
        {
            string log = Path.Combine(Application.StartupPath, "ARC2MCF_Debug.log");
            ProgramRun run = new ProgramRun();
            ToolStripItem debugLog = null;
            // The version item shows a message containing "\r\nBuild "; queuing the click with
            // Later and waiting for that message lets the chain continue past it.
            run.Later(() => run.Oem.versionToolStripMenuItem.PerformClick())
                .WaitForMessage("\r\nBuild ")
                .Do(() => debugLog = run.Oem.optionToolStripMenuItem.DropDownItems[1])
                .Do(() => debugLog.PerformClick())
                .Do(() => File.WriteAllText(log, "x"))
                .Do(() => debugLog.PerformClick())
                .Then(() => File.Exists(run.Folder + "editor.txt"));
            try
            {
                run.Run("Default");
            }
            finally
            {
                // The log is removed even if the run fails, so other tests start without it.
                File.Delete(log);
            }

            Assert.Equal("Debug-Log", debugLog.Text);
            // Only the click made while the log existed started the editor.
            Assert.Equal(new[] { Application.StartupPath + "\\ARC2MCF_Debug.log" }, File.ReadAllLines(run.Folder + "editor.txt"));
        }

        [Fact]
        public void OkWithoutUsedMDSaysItDoesNotExist()
        {
            ProgramRun.InNewProgram(OkWithoutUsedMD);
        }

        static void OkWithoutUsedMD()
        {
            // The "NX 0" folder has UnusedVariables.txt but no UsedMD.txt, which is the case OK
            // must refuse.
            string version = Path.Combine(Application.StartupPath, "cfg", "NX 0");
            Directory.CreateDirectory(version);
            File.WriteAllText(Path.Combine(version, "UnusedVariables.txt"), "\n");
            ProgramRun run = new ProgramRun();
            run.Do(() => run.Oem.NXVersionList.SelectedItem = "NX 0")
                .Click(() => run.Oem.btOK)
                .WaitForMessage("does not exist!")
                .Do(() => Assert.True(run.Oem.Visible && ProgramRun.Open<MachineDlg>() == null));
            try
            {
                run.Run("Default");
            }
            finally
            {
                Directory.Delete(version, true);
            }

            // Exactly one message was shown, naming the full path of the missing UsedMD.txt.
            Assert.Equal(new[] { "File " + Application.StartupPath + "\\cfg\\NX 0\\UsedMD.txt does not exist!" }, run.Messages);
        }

        [Fact]
        public void OkWithTheDefaultBuilderOpensMachineDlg()
        {
            ProgramRun.InNewProgram(OkOpensMachineDlg);
        }

        static void OkOpensMachineDlg()
        {
            ProgramRun run = new ProgramRun();
            run.Click(() => run.Oem.btOK)
                .WaitFor<MachineDlg>()
                .Do(() =>
                {
                    // The title and strOEMName both carry the "Default" passed to Run below.
                    Assert.Equal("ARC2MCF - Default", ProgramRun.Open<MachineDlg>().Text);
                    Assert.Equal("Default", MachineDlg.strOEMName);
                    // The start dialog is hidden once MachineDlg is open.
                    Assert.False(run.Oem.Visible);
                });
            run.Run("Default");
        }
    }
}
