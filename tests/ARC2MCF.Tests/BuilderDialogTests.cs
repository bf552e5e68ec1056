/*
 * Each [Fact] passes a static method to ProgramRun.InNewProgram. That method queues steps on a
 * ProgramRun (Click, WaitFor, Do, Then) and calls run.Run with the builder's name. Once Run
 * returns, the asserts read run.Messages and the files written beside the test archive. Create<T>
 * is the path every writing test shares, and its returned folder is where the tests look for
 * subprog/CHANDATA_1.SPF and <name>.MCF. The Cancel and close tests queue their own steps and
 * check the start dialog through Then conditions.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace ARC2MCF.Tests
{
    /// <summary>
    /// The builder dialogs OEM opens for a licence's builder: their choices through MachineDlg's
    /// Create into CHANDATA_1.SPF and the XML (the MCF), and Cancel back to the start dialog.
    /// </summary>
    public class BuilderDialogTests
    {
        /// <summary>
        /// OK on the start dialog, choose on the builder's dialog, its OK (Button1), then Browse
        /// with the test archive, Create as machine name and Exit in MachineDlg. Returns the
        /// archive folder, where the MCF and subprog/ are written.
        /// </summary>
        static string Create<T>(ProgramRun run, Action<T> choose, string name) where T : Form
        {
            // Only the path is fixed here; like every step below, nothing acts on the dialogs
            // until the caller's run.Run.
            string archive = MachineDlgTests.Archive(run, "TWOCHAN.ini");
            // The builder dialog is found by type and its OK by name with a search of nested
            // controls; [0] throws if no Button1 exists, so a renamed button fails the test.
            // Waiting for MachineDlg matters because Browse needs that form open.
            run.Click(() => run.Oem.btOK)
                .WaitFor<T>()
                .Do(() => choose(ProgramRun.Open<T>()))
                .Click(() => (Button)ProgramRun.Open<T>().Controls.Find("Button1", true)[0])
                .WaitFor<MachineDlg>();
            // Browse, Create and End only add steps to run; the caller's Run executes them after
            // the choose lambda has been applied.
            MachineDlgTests.End(MachineDlgTests.Create(MachineDlgTests.Browse(run, archive), name));
            // The trailing slash lets callers append "subprog/..." or "<name>.MCF" directly, e.g.
            // ".../archive/MACH.arc" gives ".../archive/".
            return Path.GetDirectoryName(archive) + "/";
        }

        [Fact]
        public void IndexWritesMachineLineAndToolCarrierTypes()
        {
            ProgramRun.InNewProgram(IndexCreate);
        }

        static void IndexCreate()
        {
            ProgramRun run = new ProgramRun();
            // The lambda runs on the open Index dialog, between its appearance and its OK.
            string folder = Create<Index>(run, index =>
            {
                index.ComboBox1.SelectedItem = "Turret XYZ";
                index.RadioButton2.Checked = true;
                index.ComboBox2.SelectedItem = "Motorized Milling Spindle with Joints AB";
            }, "I1");
            run.Run("Index", 120);

            // Success is checked before any file is read, so a failed Create shows up as a missing
            // message rather than a missing file.
            Assert.Contains("Execution was successful!", run.Messages);
            // The shown dialog's choices; the boxes left alone keep their first item.
            string spf = File.ReadAllText(folder + "subprog/CHANDATA_1.SPF");
            Assert.Contains("$NX_MACHINE_LINE=\"\"", spf);
            Assert.Contains("$NX_TCTYPE1=\"TURRET_XYZ\"", spf);
            Assert.Contains("$NX_TCTYPE1_ORIENTATION=\"RIGHT\"", spf);
            Assert.Contains("$NX_TCTYPE2=\"MMS_AB\"", spf);
            // TCTYPE3 comes from a box the lambda never touches, so MMS_B is that box's first
            // item.
            Assert.Contains("$NX_TCTYPE3=\"MMS_B\"", spf);
        }

        [Fact]
        public void ChironWritesMachineTypeAndDistancesForMT()
        {
            ProgramRun.InNewProgram(ChironCreate);
        }

        static void ChironCreate()
        {
            ProgramRun run = new ProgramRun();
            string folder = Create<Chiron>(run, chiron =>
            {
                chiron.RadioButton3.Checked = true;
                // Checking RadioButton3 must clear RadioButton1, which shows that both sit in one
                // radio group; the MCF then carries "MT".
                Assert.False(chiron.RadioButton1.Checked);
                chiron.TextBox1.Text = "250";
                chiron.TextBox2.Text = "-40";
            }, "C1");
            run.Run("Chiron", 120);

            Assert.Contains("Execution was successful!", run.Messages);
            string xml = File.ReadAllText(folder + "C1.MCF");
            // The whole GlobalVariables block is matched as one string, so the variables' order
            // and the absence of any others are checked too; Chiron's values appear quoted, e.g.
            // "\"250\"".
            Assert.Contains("<GlobalVariables><Variable Accessibility=\"Editable\"><Name>GV_strMachineType</Name><DefaultValue>\"MT\"</DefaultValue></Variable>"
                + "<Variable Accessibility=\"Editable\"><Name>GV_dDistanceX</Name><DefaultValue>\"250\"</DefaultValue></Variable>"
                + "<Variable Accessibility=\"Editable\"><Name>GV_dDistanceZ</Name><DefaultValue>\"-40\"</DefaultValue></Variable></GlobalVariables>", xml);
        }

        [Fact]
        public void WeisserWritesToolCarrierLengthAndArtery()
        {
            ProgramRun.InNewProgram(WeisserCreate);
        }

        static void WeisserCreate()
        {
            ProgramRun run = new ProgramRun();
            string folder = Create<Weisser>(run, weisser =>
            {
                weisser.RadioButton.Checked = true;
                weisser.cbToolCarrierLength.Checked = true;
                // The length box is enabled only by the check box, so this asserts that link
                // before typing into it.
                Assert.True(weisser.tbToolCarrierLength.Enabled);
                weisser.tbToolCarrierLength.Text = "180.5";
            }, "W1");
            run.Run("Weisser", 120);

            Assert.Contains("Execution was successful!", run.Messages);
            // The same length reaches both outputs: the SPF line here and GV_ToolCarrierLength in
            // the MCF, where, unlike Chiron's values, it and ARTERY stay unquoted.
            Assert.Contains("$NX_TOOLCARRIERLENGTH=180.5", File.ReadAllText(folder + "subprog/CHANDATA_1.SPF"));
            Assert.Contains("<GlobalVariables><Variable Accessibility=\"Editable\"><Name>GV_strMachineType</Name><DefaultValue>ARTERY</DefaultValue></Variable>"
                + "<Variable Accessibility=\"Editable\"><Name>GV_ToolCarrierLength</Name><DefaultValue>180.5</DefaultValue></Variable></GlobalVariables>",
                File.ReadAllText(folder + "W1.MCF"));
        }

        [Fact]
        public void GrobWritesTheChosenTypeOptions()
        {
            ProgramRun.InNewProgram(GrobCreate);
        }

        static void GrobCreate()
        {
            ProgramRun run = new ProgramRun();
            // The option boxes are internal to the program: found by name as on screen.
            string folder = Create<Grob>(run, grob =>
            {
                // Radio buttons are checked in this order, but the expected SPF lines follow
                // another order, so the line order is the program's and not the click order.
                Check(grob, "DBNCI_typGxxxABxx");
                Check(grob, "DBNCI_TYPG55X");
                Check(grob, "DBNCI_typGx2xx4x");
                ((CheckBox)grob.Controls.Find("DBNCI_typGxxxB_Limitswitch", true)[0]).Checked = true;
            }, "G1");
            run.Run("Grob", 120);

            // GrobOptions keeps file order, so Assert.Equal checks which options were written and
            // also their sequence.
            Assert.Contains("Execution was successful!", run.Messages);
            // A series and a spindle/Z-axis layout are chosen apart: both stay.
            Assert.Equal(new[] { "DBNCI_typGxxxABxx=True", "DBNCI_typGx2xx4x=True", "DBNCI_TYPG55X=True", "DBNCI_typGxxxB_Limitswitch=True" }, GrobOptions(folder));
        }

        /// <summary>
        /// Throws IndexOutOfRangeException if no control has the name and InvalidCastException if
        /// it is not a RadioButton, which fails the test either way.
        /// </summary>
        static void Check(Grob grob, string name)
        {
            ((RadioButton)grob.Controls.Find(name, true)[0]).Checked = true;
        }

        static string[] GrobOptions(string folder)
        {
            // Only lines starting with "DBNCI_" are kept, in the order the file lists them.
            return File.ReadAllLines(folder + "subprog/CHANDATA_1.SPF").Where(l => l.StartsWith("DBNCI_")).ToArray();
        }

        [Fact]
        public void GrobOpenedAgainAfterCancelWritesWhatItShows()
        {
            ProgramRun.InNewProgram(GrobAgainAfterCancel);
        }

        static void GrobAgainAfterCancel()
        {
            ProgramRun run = new ProgramRun();
            // typGxxxBxx is chosen and then Cancel (Button2) is pressed; the Then waits until the
            // start dialog is shown again and no Grob form is open.
            run.Click(() => run.Oem.btOK)
                .WaitFor<Grob>()
                .Do(() => Check(ProgramRun.Open<Grob>(), "DBNCI_typGxxxBxx"))
                .Click(() => ProgramRun.Open<Grob>().Button2)
                .Then(() => run.Oem.Visible && ProgramRun.Open<Grob>() == null);
            // The new dialog shows its first choices again and is left so.
            string folder = Create<Grob>(run, grob => Assert.True(((RadioButton)grob.Controls.Find("DBNCI_typGxxxAxx", true)[0]).Checked), "G2");
            // No trace of typGxxxBxx may remain: only the defaults typGxxxAxx and typGx0xx1x are
            // expected below.
            run.Run("Grob", 120);

            Assert.Contains("Execution was successful!", run.Messages);
            Assert.Equal(new[] { "DBNCI_typGxxxAxx=True", "DBNCI_typGx0xx1x=True" }, GrobOptions(folder));
        }

        [Fact]
        public void ClosingGrobEndsTheProgram()
        {
            ProgramRun.InNewProgram(CloseGrob);
        }

        static void CloseGrob()
        {
            ProgramRun run = new ProgramRun();
            // Close as the window's close box does.
            run.Click(() => run.Oem.btOK)
                .WaitFor<Grob>()
                .Later(() => ProgramRun.Open<Grob>().Close())
                .Then(() => run.Oem.IsDisposed);
            // No asserts follow Run: the only check is the queued Then on run.Oem.IsDisposed.
            run.Run("Grob", 20);
        }

        [Fact]
        public void BrarivelWritesTraoriTransmitAndMachineType()
        {
            ProgramRun.InNewProgram(BrarivelCreate);
        }

        static void BrarivelCreate()
        {
            ProgramRun run = new ProgramRun();
            string folder = Create<BRARIVEL>(run, brarivel =>
            {
                // CTX/NTX replaces the default Duoblock HTxC choice; with TRAORI cleared, the SPF
                // should show TRAORI False and TRANSMIT True.
                brarivel.rbCTX_NTX.Checked = true;
                brarivel.TRAORI_Supported.Checked = false;
            }, "B1");
            run.Run("BRARIVEL", 120);

            Assert.Contains("Execution was successful!", run.Messages);
            string spf = File.ReadAllText(folder + "subprog/CHANDATA_1.SPF");
            Assert.Contains("$NX_TRAORI=False", spf);
            Assert.Contains("$NX_TRANSMIT=True", spf);
            // The default Duoblock HTxC's lines are gone.
            Assert.DoesNotContain("$A_DBB[70]=1", spf);
            string xml = File.ReadAllText(folder + "B1.MCF");
            // The MCF names the CTX machine type and holds the C-to-Y transformation built on the
            // CALLAVIK_dTRACYLRadius variable.
            Assert.Contains("<Name>GV_MachineType</Name><DefaultValue>\"CTX\"</DefaultValue>", xml);
            Assert.Contains("<MachineToPiece>PI*getVariable(\"CALLAVIK_dTRACYLRadius\")*C/180.0</MachineToPiece>", xml);
            Assert.Contains("<PieceToMachine>Y*180.0/(PI*getVariable(\"CALLAVIK_dTRACYLRadius\"))</PieceToMachine>", xml);
        }

        [Fact]
        public void BrarivelYAxisTurningCycleWritesToolSelection()
        {
            ProgramRun.InNewProgram(BrarivelTurnCycle);
        }

        static void BrarivelTurnCycle()
        {
            ProgramRun run = new ProgramRun();
            string folder = Create<BRARIVEL>(run, brarivel =>
            {
                // Duoblock HTxC is checked on opening; the test keeps it and adds only the turning
                // cycle.
                Assert.True(brarivel.rbDuoblockHTxC.Checked);
                brarivel.TurnCycle800.Checked = true;
            }, "B1");
            run.Run("BRARIVEL", 120);

            Assert.Contains("Execution was successful!", run.Messages);
            // ReadAllLines makes Contains compare whole lines, so "$P_TFAST=0" must be a line of
            // its own and not part of a longer one.
            Assert.Contains("$P_TFAST=0", File.ReadAllLines(folder + "subprog/CHANDATA_1.SPF"));
        }

        [Fact]
        public void CancelInABuilderDialogBringsTheStartDialogBack()
        {
            ProgramRun.InNewProgram(Cancel);
        }

        static void Cancel()
        {
            ProgramRun run = new ProgramRun();
            // As a licence whose MODE line names these four builders.
            run.Do(() => run.Oem.MachineToolBuilder.Items.AddRange(new object[] { "Index", "Chiron", "Weisser" }));
            // Each CancelIn ends only once the start dialog is visible again, so the next one can
            // select its builder and press OK.
            CancelIn<Grob>(run, "Grob");
            CancelIn<Index>(run, "Index");
            CancelIn<Chiron>(run, "Chiron");
            CancelIn<Weisser>(run, "Weisser");
            run.Run("Grob");
        }

        static void CancelIn<T>(ProgramRun run, string builder) where T : Form
        {
            // Selects the builder, presses OK and checks that the start dialog is hidden while T
            // is open. Then it presses T's Button2, found by name, and waits until the start
            // dialog shows and no T is open.
            run.Do(() => run.Oem.MachineToolBuilder.SelectedItem = builder)
                .Click(() => run.Oem.btOK)
                .WaitFor<T>()
                .Do(() => Assert.False(run.Oem.Visible))
                .Click(() => (Button)ProgramRun.Open<T>().Controls.Find("Button2", true)[0])
                .Then(() => run.Oem.Visible && ProgramRun.Open<T>() == null);
        }
    }
}
