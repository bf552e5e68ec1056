/*
 * Each [Fact] passes a static method to ProgramRun.InNewProgram, which queues steps on a
 * ProgramRun through MachineDlgTests.Load, Browse, Create and End or through Click, Do, Then,
 * ChooseFile and WaitForMessage. Only run.Run executes those steps, so values captured inside Do
 * lambdas are set by the time the asserts after Run read them. Ini, Dsf and Mcf build archives
 * under run.Folder + "archive/" and read back the machine file Create writes beside the archive.
 * The asserts compare run.Messages, the program's messages in the order shown, and the SPF, ini,
 * log and MCF files in the archive folder.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Xunit;

namespace ARC2MCF.Tests
{
    /// <summary>
    /// MachineDlg's other jobs with the Default builder: .arc and .dsf archives, the refusals, the
    /// axis and channel boxes, the CCF list, Protection Modes, Show Geo Axes, View Folder and Exit.
    /// </summary>
    public class MachineDlgJobTests
    {
        /// <summary>
        /// data/TWOCHAN.ini's lines, which the .arc and .dsf archives below wrap.
        /// </summary>
        static string Ini()
        {
            // Read from the data folder beside the test binaries, so the .arc and .dsf archives
            // below hold the same two channels as MachineDlgTests.Archive's copy.
            return File.ReadAllText(Path.Combine(Application.StartupPath, "data", "TWOCHAN.ini"));
        }

        /// <summary>
        /// A .dsf (a zip) in the run's archive folder: NCU_1/NCK/info/ncdata.inf with TWOCHAN.ini's
        /// lines when withNcData, and NCU_1/NCK/cfg/def.dir with one GUD file.
        /// </summary>
        static string Dsf(ProgramRun run, string name, bool withNcData)
        {
            string path = run.Folder + "archive/" + name;
            Directory.CreateDirectory(run.Folder + "archive");
            // Disposing the ZipArchive writes the zip's directory, so the file is complete before
            // any step of the run opens it.
            using (ZipArchive zip = ZipFile.Open(path, ZipArchiveMode.Create))
            {
                // With withNcData false, the zip holds only the def.dir GUD file, which Refusals
                // uses to draw "does not contain nc data".
                if (withNcData)
                    using (StreamWriter w = new StreamWriter(zip.CreateEntry("NCU_1/NCK/info/ncdata.inf").Open()))
                        w.Write(Ini());
                using (StreamWriter w = new StreamWriter(zip.CreateEntry("NCU_1/NCK/cfg/def.dir/GUD7.DEF").Open()))
                    w.Write("DEF NCK INT TESTVAR\nM30\n");
            }
            return path;
        }

        static string Mcf(string archive, string machine)
        {
            // The MCF is looked for beside the archive, named after the machine name given to
            // Create.
            return File.ReadAllText(Path.GetDirectoryName(archive) + "/" + machine + ".MCF");
        }

        static Control Find(string name)
        {
            // Single() throws on zero or several matches, so a duplicated or missing control name
            // fails the test.
            return ProgramRun.Open<MachineDlg>().Controls.Find(name, true).Single();
        }

        [Fact]
        public void ArcArchiveReadsOnlyItsInitialIniBlock()
        {
            ProgramRun.InNewProgram(ArcArchive);
        }

        static void ArcArchive()
        {
            ProgramRun run = new ProgramRun();
            string archive = run.Folder + "archive/MACH.arc";
            Directory.CreateDirectory(run.Folder + "archive");
            // Blocks before and after INITIAL.INI hold a third and a fourth channel, which must not be read.
            File.WriteAllText(archive, "%_N_COMMENT_TXT\nCOMMENT.TXT _N_COMMENT_TXT _NC_ACT.DIR\nCHANDATA(3)\nM17\n"
                + "INITIAL.INI _N_INITIAL_INI _NC_ACT.DIR\n" + Ini()
                + "GUD.INI _N_GUD_INI _NC_ACT.DIR\nCHANDATA(4)\nM17\n");
            // The asserts run inside a step because they read MachineDlg's statics while the form
            // is open.
            MachineDlgTests.Load(run, archive)
                .Do(() =>
                {
                    // cbChannel is indexed by channel number: [2] holds channel 2's box, while [3]
                    // being null shows that the CHANDATA(3) block before INITIAL.INI was not read.
                    Assert.Equal("Channel 2", MachineDlg.cbChannel[2].Text);
                    Assert.Null(MachineDlg.cbChannel[3]);
                    // Index 0 is skipped; the ninth label is empty, so exactly eight axes were
                    // read, with Z2 at 8.
                    Assert.Equal(new[] { "X1", "Y1", "Z1", "B1", "C1", "SP1", "X2", "Z2", "" }, MachineDlg.LabelArray.Skip(1).Take(9).Select(l => l.Text));
                    // Axes 1, 4, 5 and 6 (X1, B1, C1, SP1) show one of each type the archive uses.
                    Assert.Equal(new[] { "Linear", "Rot", "InfRot", "Spindle" }, new[] { 1, 4, 5, 6 }.Select(k => MachineDlg.LabelArrayType[k].Text));
                });
            MachineDlgTests.End(MachineDlgTests.Create(run, "M1"));
            run.Run("Default", 120);

            Assert.Equal(new[] { "Execution was successful!" }, run.Messages);
            Assert.Contains("<Name>Z2</Name>", Mcf(archive, "M1"));
            // Channel 2's second machine axis is axis 8, the Z2 seen at LabelArray[8].
            Assert.Contains("N20070 $MC_AXCONF_MACHAX_USED[1]=8", File.ReadAllText(run.Folder + "archive/subprog/CHANDATA_2.SPF"));
        }

        [Fact]
        public void ArcArchiveEndingInsideItsInitialIniBlockIsConverted()
        {
            ProgramRun.InNewProgram(ArcArchiveWithoutM17);
        }

        static void ArcArchiveWithoutM17()
        {
            ProgramRun run = new ProgramRun();
            string archive = run.Folder + "archive/MACH.arc";
            Directory.CreateDirectory(run.Folder + "archive");
            // Replace removes every "M17", so INITIAL.INI's block runs to the end of the file with
            // no end marker, and the output must still match the complete archive's.
            File.WriteAllText(archive, "INITIAL.INI _N_INITIAL_INI _NC_ACT.DIR\n" + Ini().Replace("M17", ""));
            MachineDlgTests.End(MachineDlgTests.Create(MachineDlgTests.Load(run, archive), "M1"));
            run.Run("Default", 120);

            Assert.Equal(new[] { "Execution was successful!" }, run.Messages);
            Assert.Contains("N20070 $MC_AXCONF_MACHAX_USED[1]=8", File.ReadAllText(run.Folder + "archive/subprog/CHANDATA_2.SPF"));
        }

        [Fact]
        public void DsfArchiveIsUnpackedIntoTmpAndOnlyThatFolderIsRemoved()
        {
            ProgramRun.InNewProgram(DsfArchive);
        }

        static void DsfArchive()
        {
            ProgramRun run = new ProgramRun();
            string archive = Dsf(run, "MACH1.dsf", true);
            // A file beside the unpacked folder, used at the end to check that cleanup removes
            // only the unpacked folder.
            File.WriteAllText(run.Folder + "keep.txt", "");
            MachineDlgTests.Load(run, archive)
                .Do(() =>
                {
                    // While MachineDlg is open, the .dsf is unpacked into run.Folder under the
                    // archive's name without its extension, MACH1.
                    Assert.True(File.Exists(run.Folder + "MACH1/NCU_1/NCK/info/ncdata.inf"));
                    Assert.Equal("Channel 2", MachineDlg.cbChannel[2].Text);
                    Assert.Equal("Z2", MachineDlg.LabelArray[8].Text);
                });
            MachineDlgTests.End(MachineDlgTests.Create(run, "M1"));
            run.Run("Default", 120);

            Assert.Equal(new[] { "Execution was successful!" }, run.Messages);
            Assert.Contains("<Name>Z2</Name>", Mcf(archive, "M1"));
            // def.dir's GUD file is copied to subprog and called from each channel's ini.
            Assert.True(File.Exists(run.Folder + "archive/subprog/GUD7.DEF"));
            // Each channel ini begins with the GUD file's name, as the comment above says.
            Assert.StartsWith("GUD7", File.ReadAllText(run.Folder + "archive/M1-1.ini"));
            // After End, neither the unpacked folder nor a MACH1.zip may remain, while keep.txt
            // must.
            Assert.False(Directory.Exists(run.Folder + "MACH1"));
            Assert.False(File.Exists(run.Folder + "MACH1.zip"));
            Assert.True(File.Exists(run.Folder + "keep.txt"));
        }

        /// <summary>
        /// Done when Browse has shown data/ONECHAN.ini's one channel.
        /// </summary>
        static ProgramRun OneChannelShown(ProgramRun run)
        {
            // Browse shows a channel count in lblAvailableChannels; "1" means ONECHAN.ini has
            // replaced TWOCHAN.ini.
            return run.Then(() => ProgramRun.Open<MachineDlg>().lblAvailableChannels.Text == "1");
        }

        [Fact]
        public void SecondArchiveReplacesTheFirst()
        {
            ProgramRun.InNewProgram(SecondArchive);
        }

        static void SecondArchive()
        {
            ProgramRun run = new ProgramRun();
            string first = MachineDlgTests.Archive(run, "TWOCHAN.ini");
            string second = MachineDlgTests.Archive(run, "ONECHAN.ini");
            // The first archive is loaded and then replaced by Browse, so any leftovers of the
            // first would show up as extra boxes or labels.
            OneChannelShown(MachineDlgTests.Browse(MachineDlgTests.Load(run, first), second))
                .Do(() =>
                {
                    MachineDlg dlg = ProgramRun.Open<MachineDlg>();
                    // Only cbChannel1 may remain among gbAvailableAxes' controls; TWOCHAN's
                    // cbChannel2 must be gone.
                    Assert.Equal(new[] { "cbChannel1" }, ProgramRun.All(dlg.gbAvailableAxes).Where(c => c.Name.StartsWith("cbChannel")).Select(c => c.Name));
                    Assert.Equal(new[] { "X1", "Z1", "C1", "", "" }, MachineDlg.LabelArray.Skip(1).Take(5).Select(l => l.Text));
                });
            MachineDlgTests.End(MachineDlgTests.Create(run, "M1"));
            run.Run("Default", 120);

            Assert.Contains("Execution was successful!", run.Messages);
            string xml = Mcf(second, "M1");
            Assert.Contains("createAxis(\"C1\")", xml);
            Assert.DoesNotContain("B1", xml);
            Assert.DoesNotContain("Z2", xml);
            // No second channel ini is written, since the second archive has one channel.
            Assert.False(File.Exists(Path.GetDirectoryName(second) + "/M1-2.ini"));
        }

        [Fact]
        public void ArchiveWithoutScalingSystemKeepsItsLimitsAndTurretPlaces()
        {
            ProgramRun.InNewProgram(WithoutScalingSystem);
        }

        static void WithoutScalingSystem()
        {
            ProgramRun run = new ProgramRun();
            string archive = MachineDlgTests.Archive(run, "ONECHAN.ini");
            string folder = Path.GetDirectoryName(archive);
            string log = null;
            OneChannelShown(MachineDlgTests.Load(run, archive))
                .Do(() => log = File.ReadAllText(folder + "/debug/KinematicVariables.log"));
            MachineDlgTests.End(MachineDlgTests.Create(run, "M1"));
            run.Run("Default", 120);

            // Taken as metric: the values as in the archive, velocity per second.
            Assert.Contains("SoftLimitMin: -500", log);
            // The soft limits must equal the archive's own values.
            Assert.Contains("SoftLimitMax: 500", log);
            Assert.Contains("Velocity:     500.016666666667", log);
            Assert.Contains("Execution was successful!", run.Messages);
            // $TC_MAP7[1]=12: the turret's 12 places.
            Assert.Contains("$NX_NUMBEROFSLOTS=12", File.ReadAllText(folder + "/subprog/CHANDATA_1.SPF"));
        }

        [Fact]
        public void ArchiveWithoutNcDataAndEmptyMachineNameAreRefused()
        {
            ProgramRun.InNewProgram(Refusals);
        }

        static void Refusals()
        {
            ProgramRun run = new ProgramRun();
            string archive = MachineDlgTests.Archive(run, "TWOCHAN.ini");
            string empty = Dsf(run, "EMPTY.dsf", false);
            // A zip with only README.TXT, so it has no NCU_ folder at all.
            string noNcu = run.Folder + "archive/NONCU.dsf";
            using (ZipArchive zip = ZipFile.Open(noNcu, ZipArchiveMode.Create))
                zip.CreateEntry("README.TXT");
            run.Click(() => run.Oem.btOK)
                .WaitFor<MachineDlg>()
                .Click(() => ProgramRun.Open<MachineDlg>().btBrowse)
                .ChooseFile(empty)
                .WaitForMessage("This archive does not contain nc data!")
                .Do(() =>
                {
                    Assert.Equal("", ProgramRun.Open<MachineDlg>().tbARC_FILE.Text);
                    Assert.False(ProgramRun.Open<MachineDlg>().gbAvailableAxes.Visible);
                })
                // A .dsf without an NCU_ folder.
                .Click(() => ProgramRun.Open<MachineDlg>().btBrowse)
                .ChooseFile(noNcu)
                .Then(() => run.Messages.Count == 2)
                .Do(() => Assert.Equal("", ProgramRun.Open<MachineDlg>().tbARC_FILE.Text));
            // An empty machine name is refused at Create and gives the third message.
            MachineDlgTests.End(MachineDlgTests.Create(MachineDlgTests.Browse(run, archive), ""));
            run.Run("Default", 120);

            Assert.Equal(new[] { "This archive does not contain nc data!", "This archive does not contain nc data!", "Machine name is not defined!" }, run.Messages);
            // Create is refused, so no MCF is written.
            Assert.Empty(Directory.GetFiles(Path.GetDirectoryName(archive), "*.MCF"));
        }

        [Fact]
        public void AxisAndChannelBoxesChangeWhatCreateWrites()
        {
            ProgramRun.InNewProgram(AxisAndChannelBoxes);
        }

        static void AxisAndChannelBoxes()
        {
            ProgramRun run = new ProgramRun();
            string archive = MachineDlgTests.Archive(run, "TWOCHAN.ini");
            MachineDlgTests.Load(run, archive)
                .Do(() =>
                {
                    // Axis 4 (B1) is left out, axis 1 is renamed in channel 1's row, channel 2 is left out.
                    ((CheckBox)Find("Checkbox4")).Checked = false;
                    Find("tb_1_101").Text = "XA";
                    // Focusing the box and then tbMachineName makes it lose focus, so whatever the
                    // program does when the box is left sees "XA" before Create.
                    Find("tb_1_101").Focus();
                    ProgramRun.Open<MachineDlg>().tbMachineName.Focus();
                    ((CheckBox)Find("cbChannel2")).Checked = false;
                });
            MachineDlgTests.End(MachineDlgTests.Create(run, "M1"));
            run.Run("Default", 120);

            Assert.Equal(new[] { "Execution was successful!" }, run.Messages);
            string xml = Mcf(archive, "M1");
            Assert.Contains("<Name>XA</Name><Type>linear</Type><Number>1</Number>", xml);
            Assert.Contains("createAxis(\"XA\")", xml);
            Assert.DoesNotContain("<Name>B1</Name>", xml);
            Assert.DoesNotContain("createAxis(\"B1\")", xml);
            string folder = Path.GetDirectoryName(archive);
            string spf = File.ReadAllText(folder + "/subprog/CHANDATA_1.SPF");
            // Axis 1's name goes to index 0 of the name table, replacing X1 with XA.
            Assert.Contains("$MN_AXCONF_MACHAX_NAME_TAB[0]=\"XA\"", spf);
            Assert.DoesNotContain("\"B1\"", spf);
            // With cbChannel2 cleared, only channel 1's ini is written.
            Assert.True(File.Exists(folder + "/M1-1.ini"));
            Assert.False(File.Exists(folder + "/M1-2.ini"));
        }

        [Fact]
        public void AxisNameInTheLastChannelsRowReachesTheMcf()
        {
            ProgramRun.InNewProgram(LastChannelsAxisName);
        }

        static void LastChannelsAxisName()
        {
            ProgramRun run = new ProgramRun();
            string archive = MachineDlgTests.Archive(run, "SEVENCHAN.ini");
            MachineDlgTests.Load(run, archive)
                .Do(() =>
                {
                    // Axis 7 is channel 7's, in the seventh and last row.
                    Find("tb_7_707").Text = "XB";
                    // As above, the focus moves away so the new name is taken; the seventh row
                    // shows that the last channel's row is also read.
                    Find("tb_7_707").Focus();
                    ProgramRun.Open<MachineDlg>().tbMachineName.Focus();
                });
            MachineDlgTests.End(MachineDlgTests.Create(run, "M1"));
            run.Run("Default", 120);

            Assert.Equal(new[] { "Execution was successful!" }, run.Messages);
            string xml = Mcf(archive, "M1");
            Assert.Contains("createAxis(\"XB\")", xml);
            // The archive's own name for that axis must be gone from the MCF.
            Assert.DoesNotContain("createAxis(\"A7\")", xml);
        }

        [Fact]
        public void CcfListSetsExternalDatInListOrder()
        {
            ProgramRun.InNewProgram(CcfList);
        }

        static void CcfList()
        {
            ProgramRun run = new ProgramRun();
            string archive = MachineDlgTests.Archive(run, "TWOCHAN.ini");
            Directory.CreateDirectory(run.Folder + "ccf");
            // Three CCF files whose names sort A, B, C, each holding its own letter.
            foreach (string name in new[] { "A", "B", "C" })
                File.WriteAllText(run.Folder + "ccf/" + name + ".CCF", name);
            MachineDlgTests.Load(run, archive);
            // The foreach variable is new on each pass in C#, so each queued step sees its own
            // name; the Then waits for the count 'A'-'A'+1 = 1, then 2, then 3.
            foreach (string name in new[] { "A", "B", "C" })
                run.Click(() => ProgramRun.Open<MachineDlg>().btAddCCF)
                    .ChooseFile(run.Folder + "ccf/" + name + ".CCF")
                    .Then(() => ProgramRun.Open<MachineDlg>().listBox1.Items.Count == name[0] - 'A' + 1);
            // C up (A C B), A down (C A B), A removed (C B).
            run.Do(() => ProgramRun.Open<MachineDlg>().listBox1.SelectedIndex = 2)
                .Do(() => ProgramRun.Open<MachineDlg>().btUp.PerformClick())
                .Do(() => ProgramRun.Open<MachineDlg>().listBox1.SelectedIndex = 0)
                .Do(() => ProgramRun.Open<MachineDlg>().btDown.PerformClick())
                .Do(() => ProgramRun.Open<MachineDlg>().btRemoveCFF.PerformClick())
                .Do(() => ProgramRun.Open<MachineDlg>().cbCopyCCF.Checked = true);
            // After Up, Down and Remove the list is C then B, and cbCopyCCF asks Create to copy
            // the listed files.
            MachineDlgTests.End(MachineDlgTests.Create(run, "M1"));
            run.Run("Default", 120);

            Assert.Equal(new[] { "Execution was successful!" }, run.Messages);
            // Under Mono the dialog's paths hold '/', which the program does not cut off.
            Assert.Equal(new[] { "C.CCF", "B.CCF" }, Regex.Matches(Mcf(archive, "M1"), "<DATFileName>(.*?)</DATFileName>").Cast<Match>().Select(m => Path.GetFileName(m.Groups[1].Value)));
            // Only the two files still listed are copied beside the archive; they are sorted here
            // because directory order is not fixed.
            Assert.Equal(new[] { "B.CCF", "C.CCF" }, Directory.GetFiles(Path.GetDirectoryName(archive), "*.CCF").Select(Path.GetFileName).OrderBy(f => f));
        }

        [Fact]
        public void ProtectionModesAddTheLicenceMethod()
        {
            ProgramRun.InNewProgram(ProtectionModes);
        }

        static void ProtectionModes()
        {
            ProgramRun run = new ProgramRun();
            string archive = MachineDlgTests.Archive(run, "TWOCHAN.ini");
            string before = null;
            MachineDlgTests.Load(run, archive);
            // The first Create makes an MCF without the licence check and saves it as before; the
            // second Create, after Protection Modes, must add it.
            MachineDlgTests.Create(run, "M1")
                .Do(() => before = Mcf(archive, "M1"))
                .Click(() => ProgramRun.Open<MachineDlg>().btLicense)
                .Then(() => Application.OpenForms["Authentication"] != null && Application.OpenForms["Authentication"].Visible)
                .Do(() =>
                {
                    Form authentication = Application.OpenForms["Authentication"];
                    ((CheckBox)authentication.Controls.Find("cbSoldToID", true).Single()).Checked = true;
                    // Two IDs separated by a comma become two checkCredentials calls joined with
                    // OR.
                    authentication.Controls.Find("TextBox1", true).Single().Text = "S1, S2";
                    ((Button)authentication.Controls.Find("Button1", true).Single()).PerformClick();
                    // Button1 must hide the Authentication form again.
                    Assert.False(authentication.Visible);
                });
            MachineDlgTests.End(MachineDlgTests.Create(run, "M1"));
            run.Run("Default", 120);

            Assert.Equal(new[] { "Execution was successful!", "Execution was successful!" }, run.Messages);
            Assert.DoesNotContain("CSECheckLicense", before);
            Assert.Contains("<Method Accessibility=\"ReadName\"><Name>CSECheckLicense</Name>", Mcf(archive, "M1"));
            Assert.Contains("<Condition>(checkCredentials(\"SoldToID\", \"S1\") OR checkCredentials(\"SoldToID\", \"S2\"))</Condition>", Mcf(archive, "M1"));
        }

        [Fact]
        public void ShowGeoAxesListsEachChannelsGeometryAxes()
        {
            ProgramRun.InNewProgram(ShowGeoAxes);
        }

        static void ShowGeoAxes()
        {
            ProgramRun run = new ProgramRun();
            string archive = MachineDlgTests.Archive(run, "TWOCHAN.ini");
            MachineDlgTests.Load(run, archive)
                .Click(() => ProgramRun.Open<MachineDlg>().btGeoAxes)
                .WaitFor<GeoAxes>()
                .Do(() =>
                {
                    TabControl tabs = ProgramRun.Open<GeoAxes>().tabControl1;
                    Assert.Equal(new[] { "Channel 1", "Channel 2" }, tabs.TabPages.Cast<TabPage>().Select(p => p.Text));
                    // Each tab alternates a label and a value; the value is the axis name with its
                    // number, e.g. Z1 [3].
                    Assert.Equal(new[] { "FirstGeoAxis", "X1 [1]", "SecondGeoAxis", "Y1 [2]", "ThirdGeoAxis", "Z1 [3]" }, tabs.TabPages[0].Controls.Cast<Control>().Select(c => c.Text));
                    // Channel 2 has no second geometry axis, shown as "---"; X2 and Z2 carry
                    // machine axis numbers 7 and 8.
                    Assert.Equal(new[] { "FirstGeoAxis", "X2 [7]", "SecondGeoAxis", "---", "ThirdGeoAxis", "Z2 [8]" }, tabs.TabPages[1].Controls.Cast<Control>().Select(c => c.Text));
                });
            // End alone closes GeoAxes and MachineDlg.
            MachineDlgTests.End(run);
            run.Run("Default", 120);
        }

        [Fact]
        public void ViewFolderStartsExplorerOnTheArchiveFolder()
        {
            ProgramRun.InNewProgram(ViewFolder);
        }

        static void ViewFolder()
        {
            ProgramRun run = new ProgramRun();
            string archive = MachineDlgTests.Archive(run, "TWOCHAN.ini");
            string folder = Path.GetDirectoryName(archive);
            Process explorer = null;
            // View Folder before any archive is chosen is refused with the one message this test
            // expects.
            run.Click(() => run.Oem.btOK)
                .WaitFor<MachineDlg>()
                .Click(() => ProgramRun.Open<MachineDlg>().btViewFolder)
                .WaitForMessage("No ARC file selected or file does not exist!");
            // The assignment inside the condition keeps the found process so the finally block can
            // end it.
            MachineDlgTests.Browse(run, archive)
                .Click(() => ProgramRun.Open<MachineDlg>().btViewFolder)
                .Then(() => (explorer = Explorer(folder)) != null);
            MachineDlgTests.End(run);
            try
            {
                run.Run("Default", 120);
            }
            finally
            {
                if (explorer != null)
                    explorer.Kill();
            }
            Assert.Equal(new[] { "No ARC file selected or file does not exist!" }, run.Messages);
        }

        /// <summary>
        /// The process running the explorer stand-in from windir/ on folder, if one was started.
        /// </summary>
        static Process Explorer(string folder)
        {
            string exe = Path.Combine(Application.StartupPath, "windir");
            // Reads Linux's /proc, where every numeric directory is a process id and cmdline holds
            // its arguments separated by NUL bytes.
            foreach (string proc in Directory.GetDirectories("/proc"))
            {
                int pid;
                string cmdline;
                try
                {
                    if (!int.TryParse(Path.GetFileName(proc), out pid))
                        continue;
                    cmdline = File.ReadAllText(proc + "/cmdline").Replace('\0', ' ');
                }
                catch (IOException)
                {
                    // A process can end between the listing and the read; it is skipped.
                    continue;
                }
                // Converted NULs leave a trailing space, so TrimEnd is needed before EndsWith
                // compares against the folder.
                if (cmdline.Contains(exe) && cmdline.Contains("explorer.exe") && cmdline.TrimEnd().EndsWith(folder))
                    return Process.GetProcessById(pid);
            }
            // Null makes the Then above try again.
            return null;
        }

        [Fact]
        public void ExitEndsTheProgram()
        {
            ProgramRun.InNewProgram(Exit);
        }

        static void Exit()
        {
            ProgramRun run = new ProgramRun();
            // Nothing but Exit can end the run before the last step's deadline.
            MachineDlgTests.End(run.Click(() => run.Oem.btOK).WaitFor<MachineDlg>())
                .Then(() => false);
            // If Exit failed, the never-true Then would keep the run going until the deadline.
            run.Run("Default", 60);

            // After Exit, no form of the program may still be visible.
            Assert.DoesNotContain(Application.OpenForms.Cast<Form>(), f => f.Visible);
        }
    }
}
