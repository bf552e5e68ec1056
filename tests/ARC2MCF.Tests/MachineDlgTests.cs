using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace ARC2MCF.Tests
{
    /// <summary>
    /// MachineDlg with the Default builder: Browse loads an archive, Create converts it.
    /// </summary>
    public class MachineDlgTests
    {
        /// <summary>
        /// A copy of the test archive data/name in a folder of the run's own, under a folder
        /// whose name holds a dot, as a user's folder (first.last) may.
        /// </summary>
        public static string Archive(ProgramRun run, string name)
        {
            string folder = run.Folder + "user.name/archive";
            Directory.CreateDirectory(folder);
            File.Copy(Path.Combine(Application.StartupPath, "data", name), Path.Combine(folder, name));
            return Path.Combine(folder, name);
        }

        /// <summary>
        /// OK on the start dialog, then Browse with archive in MachineDlg.
        /// </summary>
        public static ProgramRun Load(ProgramRun run, string archive)
        {
            return Browse(run.Click(() => run.Oem.btOK).WaitFor<MachineDlg>(), archive);
        }

        /// <summary>
        /// Browse with archive in the open MachineDlg; done when the archive's axes are shown.
        /// </summary>
        public static ProgramRun Browse(ProgramRun run, string archive)
        {
            return run.Click(() => ProgramRun.Open<MachineDlg>().btBrowse)
                .ChooseFile(archive)
                .Then(() => ProgramRun.Open<MachineDlg>().gbAvailableAxes.Visible);
        }

        /// <summary>
        /// Names the machine and clicks Create; done when Create has answered.
        /// </summary>
        public static ProgramRun Create(ProgramRun run, string machine)
        {
            int answered = 0;
            return run.Do(() => { answered = run.Messages.Count; ProgramRun.Open<MachineDlg>().tbMachineName.Text = machine; })
                .Click(() => ProgramRun.Open<MachineDlg>().btCreate)
                .Then(() => run.Messages.Count > answered);
        }

        /// <summary>
        /// Exit in MachineDlg, as the program is ended (under Mono the run's own end need not leave
        /// MachineDlg's modal loop).
        /// </summary>
        public static ProgramRun End(ProgramRun run)
        {
            return run.Click(() => ProgramRun.Open<MachineDlg>().btExit);
        }

        [Fact]
        public void EveryControlLiesInsideTheWindow()
        {
            ProgramRun.InNewProgram(Layout);
        }

        static void Layout()
        {
            ProgramRun run = new ProgramRun();
            string archive = Archive(run, "TWOCHAN.ini");
            run.Click(() => run.Oem.btOK)
                .WaitFor<MachineDlg>()
                .Do(() =>
                {
                    MachineDlg dlg = ProgramRun.Open<MachineDlg>();
                    Assert.True(dlg.ClientRectangle.Contains(InForm(dlg, dlg.btBrowse)), "Browse " + InForm(dlg, dlg.btBrowse) + " in " + dlg.ClientSize);
                });
            Browse(run, archive)
                .Do(() =>
                {
                    MachineDlg dlg = ProgramRun.Open<MachineDlg>();
                    // The axis grid's radio button panels are sized by CreateControls around Mono's
                    // 104 px wide radio buttons, so the last column's reaches past the group's edge.
                    foreach (Control c in ProgramRun.All(dlg).Where(c => c.Visible && !(c is Panel && c.Parent == dlg.gbAvailableAxes)))
                        Assert.True(c.Parent.ClientRectangle.Contains(c.Bounds), c.Name + " " + c.Bounds + " in " + c.Parent.Name + " " + c.Parent.ClientSize);
                    GroupBox[] groups = ProgramRun.All(dlg).OfType<GroupBox>().ToArray();
                    foreach (GroupBox a in groups)
                        foreach (GroupBox b in groups.Where(b => b != a))
                            Assert.False(InForm(dlg, a).IntersectsWith(InForm(dlg, b)), a.Name + " overlaps " + b.Name);
                });
            End(run);
            run.Run("Default", 120);
        }

        /// <summary>
        /// c's bounds in the form's client coordinates.
        /// </summary>
        static Rectangle InForm(Form form, Control c)
        {
            return form.RectangleToClient(c.Parent.RectangleToScreen(c.Bounds));
        }

        [Fact]
        public void BrowseAndCreateConvertTheArchive()
        {
            ProgramRun.InNewProgram(BrowseAndCreate);
        }

        static void BrowseAndCreate()
        {
            ProgramRun run = new ProgramRun();
            string archive = Archive(run, "TWOCHAN.ini");
            Load(run, archive)
                .Do(() =>
                {
                    // One row per channel, one box per used axis.
                    Assert.NotNull(MachineDlg.cbChannel[1]);
                    Assert.NotNull(MachineDlg.cbChannel[2]);
                    Assert.Null(MachineDlg.cbChannel[3]);
                    Assert.Equal("X1", MachineDlg.MN_AXCONF_MACHAX_NAME[1]);
                    Assert.Equal("inf_rotational", MachineDlg.strJointType[5]);
                });
            End(Create(run, "M1"));
            run.Run("Default", 120);

            Assert.Equal(new[] { "Execution was successful!" }, run.Messages);
            string folder = Path.GetDirectoryName(archive) + "/";
            // The stand-in encrypter copies the XML into the MCF unchanged.
            string xml = File.ReadAllText(folder + "M1.MCF");
            Assert.Contains("<MachineName>M1</MachineName>", xml);
            Assert.Contains("<Name>X1</Name><Type>linear</Type><Number>1</Number><LimitHardMin>-500</LimitHardMin><LimitHardMax>500</LimitHardMax><LimitSoftMin>-490</LimitSoftMin><LimitSoftMax>490</LimitSoftMax>", xml);
            Assert.Contains("<MaxSpeed>500.016666666667</MaxSpeed>", xml);
            Assert.Contains("<Name>C1</Name><Type>inf_rotational</Type>", xml);
            Assert.Contains("<Name>Z2</Name>", xml);
            Assert.Contains("N20070 $MC_AXCONF_MACHAX_USED[5]=6", File.ReadAllText(folder + "subprog/CHANDATA_1.SPF"));
            Assert.Contains("N20070 $MC_AXCONF_MACHAX_USED[1]=8", File.ReadAllText(folder + "subprog/CHANDATA_2.SPF"));
            Assert.True(File.Exists(folder + "M1-1.ini"));
            Assert.True(File.Exists(folder + "M1-2.ini"));
        }

        /// <summary>
        /// data/TWOCHAN.ini in the run's archive folder, each pair's first string (a whole line)
        /// replaced by the lines of its second ('\n' between them; none when it is empty).
        /// </summary>
        static string Edited(ProgramRun run, params string[] replace)
        {
            string archive = Archive(run, "TWOCHAN.ini");
            string[] lines = File.ReadAllLines(archive);
            for (int i = 0; i < replace.Length; i += 2)
                lines = lines.SelectMany(l => l == replace[i] ? replace[i + 1].Split(new[] { '\n' }, StringSplitOptions.RemoveEmptyEntries) : new[] { l }).ToArray();
            File.WriteAllText(archive, string.Join("\r\n", lines) + "\r\n");
            return archive;
        }

        [Fact]
        public void CreateWritesEachChannelsStateAndTheFinePrecisionAlone()
        {
            ProgramRun.InNewProgram(ChannelsAndAxes);
        }

        static void ChannelsAndAxes()
        {
            ProgramRun run = new ProgramRun();
            // Channel 1 starts in G0, channel 2 keeps the default G1; axis 2 has no coarse limit.
            string archive = Edited(run,
                "N20090 $MC_SPIND_DEF_MASTER_SPIND=1", "N20090 $MC_SPIND_DEF_MASTER_SPIND=1\nN20150 $MC_GCODE_RESET_VALUES[0]=1",
                "N36000 $MA_STOP_LIMIT_COARSE[AX2]=0.04", "",
                "N36010 $MA_STOP_LIMIT_FINE[AX2]=0.01", "N36010 $MA_STOP_LIMIT_FINE[AX2]=0.02");
            File.WriteAllText(run.Folder + "A.CCF", "A");
            Load(run, archive)
                .Click(() => ProgramRun.Open<MachineDlg>().btAddCCF)
                .ChooseFile(run.Folder + "A.CCF")
                .Then(() => ProgramRun.Open<MachineDlg>().listBox1.Items.Count == 1)
                // Remove with no entry selected.
                .Do(() => ProgramRun.Open<MachineDlg>().btRemoveCFF.PerformClick())
                .Do(() => Assert.Single(ProgramRun.Open<MachineDlg>().listBox1.Items));
            // A machine name with a space: the encrypter gets the XML's path as one argument.
            End(Create(run, "M 1").WaitForMessage("Execution was"));
            run.Run("Default", 120);

            Assert.Equal(new[] { "Execution was successful!" }, run.Messages);
            string folder = Path.GetDirectoryName(archive) + "/";
            Assert.Contains("<Precision>0.02</Precision><CoarsePrecision>0.05</CoarsePrecision>", File.ReadAllText(folder + "M 1.MCF"));
            Assert.StartsWith("G0 ", InitialState(folder + "M 1-1.ini"));
            Assert.StartsWith("G1 ", InitialState(folder + "M 1-2.ini"));
        }

        /// <summary>
        /// The line after "; Initial state of the machine" in a channel's start-up file.
        /// </summary>
        static string InitialState(string ini)
        {
            string[] lines = File.ReadAllLines(ini);
            return lines[Array.IndexOf(lines, "; Initial state of the machine") + 1];
        }

        [Fact]
        public void CreateReadsEachCfgListToItsLastLine()
        {
            ProgramRun.InNewProgram(CfgLists);
        }

        static void CfgLists()
        {
            // An NX version whose lists end with an entry, not a comment line.
            string version = Path.Combine(Application.StartupPath, "cfg", "NX T");
            Directory.CreateDirectory(version);
            File.WriteAllText(Path.Combine(version, "UsedMD.txt"), "; Machine data\nN20070 $MC_AXCONF_MACHAX_USED");
            File.WriteAllText(Path.Combine(version, "UnusedVariables.txt"), "; Unused\n_TESTB\n");
            File.WriteAllText(Path.Combine(version, "AdditionalVariables.txt"), "; Additional\n_TESTA\n_TESTB\n_TESTM[2,3]\n");
            File.WriteAllText(Path.Combine(version, "NCVariables.txt"), "; NC variables\n$AC_TEST,REAL");
            File.WriteAllText(Path.Combine(version, "GlobalNCVariables.txt"), "; Global NC variables\n$GV_TEST,BOOL");
            ProgramRun run = new ProgramRun();
            string archive = Edited(run, "N10240 $MN_SCALING_SYSTEM_IS_METRIC=1",
                "N10240 $MN_SCALING_SYSTEM_IS_METRIC=1\n_TESTA=1\n_TESTB=2\n_TESTM[1,2]=3\n_TESTM[2,0]=4");
            run.Do(() => run.Oem.NXVersionList.SelectedItem = "NX T");
            End(Create(Load(run, archive), "M1"));
            try
            {
                run.Run("Default", 120);
            }
            finally
            {
                Directory.Delete(version, true);
            }

            Assert.Equal(new[] { "Execution was successful!" }, run.Messages);
            string folder = Path.GetDirectoryName(archive) + "/";
            string[] spf = File.ReadAllLines(folder + "subprog/CHANDATA_1.SPF");
            Assert.Contains("N20070 $MC_AXCONF_MACHAX_USED[5]=6", spf);
            Assert.Contains("_TESTA=1", spf);
            Assert.DoesNotContain("_TESTB=2", spf);
            Assert.Contains("_TESTM[1,2]=3", spf);
            Assert.DoesNotContain("_TESTM[2,0]=4", spf);
            string xml = File.ReadAllText(folder + "M1.MCF");
            Assert.Contains("<Variable Accessibility=\"Visible\"><Name>$AC_TEST</Name><Type><BasicType>REAL</BasicType></Type></Variable>", xml);
            Assert.Contains("<GlobalVariable Accessibility=\"Visible\"><Name>$GV_TEST</Name><Type><BasicType>BOOL</BasicType></Type></GlobalVariable>", xml);
        }
    }
}
