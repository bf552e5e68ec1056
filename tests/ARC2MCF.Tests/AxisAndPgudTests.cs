using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace ARC2MCF.Tests
{
    /// <summary>
    /// MachineDlg's axis buttons open the axis windows; the SMAC/PGUD version chosen on the start
    /// dialog picks the built-in GUD table that Create adds to the GUD list, and an archive's GUD
    /// files add theirs.
    /// </summary>
    public class AxisAndPgudTests
    {
        [Fact]
        public void AxisButtonsOpenTheAxisWindowsWithTheArchiveValues()
        {
            ProgramRun.InNewProgram(AxisButtons);
        }

        static string[] Values(Form window)
        {
            return ProgramRun.All(window).OfType<TextBox>().Select(t => t.Text).ToArray();
        }

        static void AxisButtons()
        {
            ProgramRun run = new ProgramRun();
            string[] x1 = null, c1 = null, unnamed = null;
            MachineDlgTests.Load(run, MachineDlgTests.Archive(run, "TWOCHAN.ini"))
                .Later(() => MachineDlg.buttonArray[1].PerformClick())
                .WaitFor<AxisInformation>()
                .Do(() => x1 = Values(ProgramRun.Open<AxisInformation>()))
                .Click(() => ProgramRun.Open<AxisInformation>().btClose)
                .Then(() => ProgramRun.Open<AxisInformation>() == null)
                .Later(() => MachineDlg.buttonArray[5].PerformClick())
                .WaitFor<AxisInformation_Modulo>()
                .Do(() => c1 = Values(ProgramRun.Open<AxisInformation_Modulo>()))
                .Later(() => MachineDlg.buttonArray[9].PerformClick())
                .WaitFor<AxisInformation>()
                .Do(() => unnamed = Values(ProgramRun.Open<AxisInformation>()));
            run.Run("Default");

            // Name, type, master channel, spindle, limits -/+, limits 2 -/+, velocity,
            // acceleration, Kv, jerk, jump, exact stop fine and coarse.
            Assert.Equal(new[] { "X1", "linear", "1", "0", "-500", "500", "-490", "490", "500.016666666667", "3000", "2.5", "100000", "-12", "0.01", "0.04" }, x1);
            // The modulo window adds the modulo range and start.
            Assert.Equal(new[] { "C1", "inf_rotational", "1", "0" }, c1.Take(4));
            Assert.Equal(new[] { "360", "0" }, c1.Skip(15));
            Assert.All(unnamed, v => Assert.Equal("", v));
            Assert.Empty(run.Messages);
        }

        /// <summary>
        /// Each offered version and the prefix of its table's names (none for "None") in
        /// debug/Variables.log, the GUD list Create writes after ExpandVariablesList; the test
        /// archive has no GUD files of its own, so the list holds the table alone.
        /// </summary>
        [Theory]
        [InlineData("04.07.62 (NX11.0 and later)", "_PGUD040762")]
        [InlineData("04.04.23 (NX8.5 to NX11.0)", "_PGUD040423")]
        [InlineData("02.06.57 (NX8.0)", "_PGUD020657")]
        [InlineData("None", "")]
        public void CreateAddsTheChosenPgudVersionsVariables(string version, string prefix)
        {
            // The run's process inherits the environment.
            Environment.SetEnvironmentVariable("TEST_PGUD_VERSION", version);
            Environment.SetEnvironmentVariable("TEST_PGUD_PREFIX", prefix);
            ProgramRun.InNewProgram(CreateWithPgudVersion);
        }

        static void CreateWithPgudVersion()
        {
            string prefix = Environment.GetEnvironmentVariable("TEST_PGUD_PREFIX") ?? "";
            ProgramRun run = new ProgramRun();
            string archive = MachineDlgTests.Archive(run, "TWOCHAN.ini");
            run.Do(() => run.Oem.SMACPGUD_Version.SelectedItem = Environment.GetEnvironmentVariable("TEST_PGUD_VERSION"));
            MachineDlgTests.End(MachineDlgTests.Create(MachineDlgTests.Load(run, archive), "M1"));
            run.Run("Default", 120);

            Assert.Contains("Execution was successful!", run.Messages);
            string[] names = File.ReadAllLines(Path.GetDirectoryName(archive) + "/debug/Variables.log");
            // Cut at '=', arrays end in '[', STRING[32] is read as the type.
            Assert.Equal(prefix == "" ? new string[0] : new[] { prefix + "_VERSION", prefix + "_POS[", prefix + "_TAB[", prefix + "_NAME" }, names);
        }

        /// <summary>
        /// An .arc archive whose def.dir lists GUD7.DEF, with that file's block after INITIAL.INI:
        /// Create (no PGUD version) writes the block to subprog, its definitions make the GUD list
        /// in debug/Variables.log, and for BRARIVEL CTX/NTX a DEFINE TC AS line names the tool
        /// change subprogram.
        /// </summary>
        [Theory]
        // Three names with spaces after the commas.
        [InlineData("Default", "DEF NCK INT A, B, C\nM30\n", "A B C", "")]
        // The archive ends inside the block, with no end marker.
        [InlineData("Default", "DEF NCK INT D\n;end\n", "D", "")]
        // The tool change's name in lower case.
        [InlineData("BRARIVEL", "define tc as tc_wzw\nM30\n", "", "tc_wzw")]
        public void CreateReadsTheArchivesGudFile(string builder, string block, string names, string tc)
        {
            Environment.SetEnvironmentVariable("TEST_BUILDER", builder);
            Environment.SetEnvironmentVariable("TEST_GUD_BLOCK", block);
            Environment.SetEnvironmentVariable("TEST_GUD_NAMES", names);
            Environment.SetEnvironmentVariable("TEST_TC_NAME", tc);
            ProgramRun.InNewProgram(CreateWithArchiveGud);
        }

        static void CreateWithArchiveGud()
        {
            string builder = Environment.GetEnvironmentVariable("TEST_BUILDER");
            string block = Environment.GetEnvironmentVariable("TEST_GUD_BLOCK");
            ProgramRun run = new ProgramRun();
            string archive = run.Folder + "archive/MACH.arc";
            Directory.CreateDirectory(run.Folder + "archive");
            File.WriteAllText(archive, "\\DEF.DIR\\GUD7.DEF\nINITIAL.INI _N_INITIAL_INI _NC_ACT.DIR\n"
                + File.ReadAllText(Path.Combine(Application.StartupPath, "data", "TWOCHAN.ini"))
                + "GUD7.DEF _N_GUD7_DEF _N_DEF_DIR\n" + block);
            run.Do(() => run.Oem.SMACPGUD_Version.SelectedItem = "None")
                .Click(() => run.Oem.btOK);
            if (builder == "BRARIVEL")
                run.WaitFor<BRARIVEL>()
                    .Do(() => ProgramRun.Open<BRARIVEL>().rbCTX_NTX.Checked = true)
                    .Click(() => ProgramRun.Open<BRARIVEL>().Button1);
            string tc = null;
            // Read in a step: MachineDlg's statics need the forms open.
            MachineDlgTests.End(MachineDlgTests.Create(MachineDlgTests.Browse(run.WaitFor<MachineDlg>(), archive), "M1")
                .Do(() => tc = MachineDlg.strBRARIVEL_CTX_TC_Name));
            run.Run(builder, 120);

            Assert.Contains("Execution was successful!", run.Messages);
            Assert.Equal(block.TrimEnd('\n').Split('\n'), File.ReadAllLines(run.Folder + "archive/subprog/GUD7.DEF").Take(block.Count(c => c == '\n')));
            Assert.Equal((Environment.GetEnvironmentVariable("TEST_GUD_NAMES") ?? "").Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries), File.ReadAllLines(run.Folder + "archive/debug/Variables.log"));
            Assert.Equal(Environment.GetEnvironmentVariable("TEST_TC_NAME") ?? "", tc);
        }
    }
}
