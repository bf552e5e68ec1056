/*
 * Converts a controller archive into a machine configuration. The user picks an .arc, .ini/.inf or
 * .dsf file; a .dsf is treated as a zip and unpacked into TMP. The INITIAL.INI block is copied
 * into INIContent, and Read_NCArchive parses it into public static arrays indexed by axis number
 * 1..31 and channel number 1..8, then fills the per-axis grid that CreateControls built. On
 * Create, Write_XML writes <machine>.xml and per-channel .ini files, ReadArchive_for_SPF passes
 * filtered archive lines to Module_DEF.WriteChannel, EncodeXML runs external encoders to get the
 * .MCF, and WriteCHANDATA writes CHANDATA_n.SPF. All these methods share static state, including
 * the scratch counters m, n, a, b and c and the current line strZeile, so the call order set by
 * BtBrowse_Click and BtCreate_Click must be kept.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Text;
using System.IO;
using System.Linq;
using System.Management;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using System.Xml;

namespace ARC2MCF
{
    /// <summary>
    /// Main form. It holds the generated axis grid and, in static fields, every value parsed from
    /// the archive. Static state outlives a single Create run, so anything not cleared explicitly
    /// carries over to the next file or run.
    /// </summary>
    public class Machine : Form
    {
        /// <summary>
        /// Channel/axis name boxes. Row 1..8 and axis 1..31 give indices up to 831, which fits the
        /// 1000 slots. Slots outside the rows actually built stay null.
        /// </summary>
        private TextBox[] tbArray = new TextBox[1000];

        /// <summary>
        /// Per-axis "include" check boxes, index 1..31; index 0 is never created. BtCreate_Click
        /// copies their state into bResult before anything is written.
        /// </summary>
        private CheckBox[] cbArray = new CheckBox[32];

        public System.ComponentModel.IContainer components = null;

        /// <summary>
        /// These form references use `as` on the first open form. Each one is null unless that
        /// first form is exactly of the named type. They are evaluated once, when the Machine
        /// type's static fields are initialized.
        /// </summary>
        public static Machine MyMachine = Application.OpenForms[0] as Machine;

        public static OEM OEM = Application.OpenForms[0] as OEM;

        public static Chiron Chiron = Application.OpenForms[0] as Chiron;

        /// <summary>
        /// Unlike the other form references, this is a fresh instance. Its check boxes and radio
        /// buttons are read wherever strOEMName is "BRARIVEL".
        /// </summary>
        public static BRARIVEL BRARIVEL = new BRARIVEL();

        public static Index Index = Application.OpenForms[0] as Index;

        public static Grob Grob = Application.OpenForms[0] as Grob;

        public static Weisser Weisser = Application.OpenForms[0] as Weisser;

        public static Authentication MyAuthentication = Application.OpenForms[0] as Authentication;

        /// <summary>
        /// Taken from tbMachineName when Create is pressed. It names the .xml, the .MCF and the
        /// per-channel .ini files.
        /// </summary>
        public static string strMachineName;

        /// <summary>
        /// Path that is actually parsed. For a .dsf it is redirected to NCK\info\ncdata.inf inside
        /// the first NCU_* folder of the unpacked archive, so it can differ from tbARC_FILE.Text.
        /// </summary>
        public static string strARCFile;

        /// <summary>
        /// Compared with strARCFile. When the two differ, BtCreate_Click extracts GUD files,
        /// ReadArchive_for_SPF calls CreateARCINIFile, and the file is deleted after the run.
        /// </summary>
        public static string strARCINIFile;

        /// <summary>
        /// Current line shared by the parsing methods. FormatString edits it in place, so callers
        /// must reload it from INIContent before the next test.
        /// </summary>
        public static string strZeile;

        /// <summary>
        /// Output lines for the channel program of channel 1; lChannel2..lChannel8 serve channels
        /// 2..8 the same way. WriteCHANDATA writes list n to CHANDATA_n.SPF, and BtCreate_Click
        /// clears all eight at the end of each run.
        /// </summary>
        public static List<string> lChannel1 = new List<string>();

        public static List<string> lChannel2 = new List<string>();

        public static List<string> lChannel3 = new List<string>();

        public static List<string> lChannel4 = new List<string>();

        public static List<string> lChannel5 = new List<string>();

        public static List<string> lChannel6 = new List<string>();

        public static List<string> lChannel7 = new List<string>();

        public static List<string> lChannel8 = new List<string>();

        /// <summary>
        /// Machine axis names indexed by axis number 1..31. The archive's table index 0 is stored
        /// at 1, so slot 0 stays null. BtCreate_Click overwrites entries with names typed into the
        /// grid.
        /// </summary>
        public static string[] MN_AXCONF_MACHAX_NAME = new string[32];

        /// <summary>
        /// The per-axis string arrays hold raw archive values indexed by the number after "AX" in
        /// the machine data key. For example, "[AX4]" stores at index 4.
        /// </summary>
        public static string[] strJointNumber = new string[32];

        public static string[] strJointName_new = new string[32];

        public static string[] strJointType = new string[32];

        /// <summary>
        /// "1" in strJointType and strJointTypeIsModulo marks a rotary axis and a modulo rotary
        /// axis. btn_Click needs both, plus a zero spindle flag, to open the modulo axis dialog.
        /// </summary>
        public static string[] strJointTypeIsModulo = new string[32];

        public static string[] strModuloRange = new string[32];

        public static string[] strModuloStartValue = new string[32];

        /// <summary>
        /// Nonzero means the axis is a spindle. Write_XML compares the stored value with
        /// nMainspindle to find each channel's main spindle.
        /// </summary>
        public static int[] nAxisIsSpindle = new int[32];

        /// <summary>
        /// Position limits. For linear axes, Write_XML takes the outer of each pair as the hard
        /// limit and the inner as the soft limit. A rotary axis whose plus limit is at least 1E+08
        /// and whose minus limit is at most -1E+08 counts as endless.
        /// </summary>
        public static double[] nAxisLimitMinus = new double[32];

        public static double[] nAxisLimitMinus2 = new double[32];

        /// <summary>
        /// Plus-side limits. They are paired with the minus arrays above and handled by the same
        /// outer/inner rule.
        /// </summary>
        public static double[] nAxisLimitPlus = new double[32];

        public static double[] nAxisLimitPlus2 = new double[32];

        /// <summary>
        /// Velocity and acceleration are stored in archive units. Write_XML converts them per axis
        /// type and scaling factor.
        /// </summary>
        public static double[] nMaxVelo = new double[32];

        public static double[] nMaxAccel = new double[32];

        /// <summary>
        /// Read from the sysclock cycle time entry. Multiplied by the IPO ratio and by 1000, it
        /// gives the milliseconds shown in the dialog.
        /// </summary>
        public static double nCYCLE_TIME = 0.0;

        public static double nIPO_CYCLE_TIME = 0.0;

        /// <summary>
        /// IPO cycle time read directly from the archive. It is used only when the cycle time times
        /// the ratio is zero.
        /// </summary>
        public static double nIPO_CYCLE_TIME_MD = 0.0;

        public static double nIPO_SYSCLOCK_TIME_RATIO = 0.0;

        public static int nIPO_TIME_RATIO = 0;

        /// <summary>
        /// Scratch counters shared by many static and instance methods. No method may expect them
        /// to keep a value across a call to another method.
        /// </summary>
        public static int m = 0;

        public static int n = 0;

        public static int a = 0;

        public static int b = 0;

        public static int c = 0;

        public static string nIndex = null;

        public static string nAxisCounter = null;

        public static string strTest = null;

        /// <summary>
        /// Running axis number in Write_XML. It advances together with the loop index, so it always
        /// equals the axis being written.
        /// </summary>
        public static int nJointNumber = 0;

        public static int nNumberOfChannels = 0;

        public static int nLookAhead = 0;

        public static double nMotionPrecision = 0.0;

        public static double[] nLimitFine = new double[32];

        public static double[] nLimitCoarse = new double[32];

        public static double[] nKV = new double[32];

        /// <summary>
        /// 1 for metric and 0 for inch, read from the scaling system entry. It stays 1 when the
        /// archive has no such line.
        /// </summary>
        public static int nSCALING_SYSTEM_IS_METRIC = 1;

        public static double dResult = 0.0;

        /// <summary>
        /// 1.0 for metric and 25.4 for inch. If the archive does not set it, ReadArchive_for_XML
        /// forces 1.0 so that products never become zero.
        /// </summary>
        public static double nScalingFactor = 0.0;

        public static double[] nJerk = new double[32];

        public static string strTemp = null;

        public static double[] nJump = new double[32];

        public static int[] nAxisIsModulo = new int[32];

        /// <summary>
        /// Two-dimensional tables use the channel number itself as the first index. The first
        /// dimension of 9 lets channel numbers up to 8 be used directly, with no row mapping.
        /// </summary>
        public static int[,] nJointUsedInChannel = new int[9, 32];

        /// <summary>
        /// Channel axis names per [channel, channel slot], as read from the archive.
        /// </summary>
        public static string[,] MC_AXCONF_CHANAX_NAME = new string[9, 32];

        public static string[,] strJointUsedInChannelNew = new string[9, 32];

        /// <summary>
        /// Geometry axis entries per channel for X, Y and Z, each a 1-based channel slot. Write_XML
        /// subtracts 1 before looking up the machine axis; 0 means no geometry axis is set.
        /// </summary>
        public static int[,] nGeoAxes = new int[9, 3];

        /// <summary>
        /// Machine axis number for each [channel, channel slot]; 0 means unused. This table links
        /// channels to axis columns throughout the grid and the output.
        /// </summary>
        public static int[,] MC_AXCONF_MACHAX_USED = new int[9, 32];

        /// <summary>
        /// Axis usage code per [channel, slot]. Usage 1 marks the slot whose axis becomes that
        /// channel's tool carrier.
        /// </summary>
        public static int[,] MCS_AXIS_USAGE = new int[9, 32];

        /// <summary>
        /// G-code group reset values per [channel, group index], read from the archive.
        /// </summary>
        public static int[,] MC_GCODE_RESET_VALUES = new int[9, 70];

        /// <summary>
        /// User code name table per [channel, index], read in pairs at even indices. It turns into
        /// DEFINE lines in the per-channel .ini files.
        /// </summary>
        public static string[,] MN_NC_USER_CODE_CONF_NAME_TAB = new string[9, 400];

        /// <summary>
        /// Channel numbers in the order their first CHANDATA line appears. A channel's position
        /// plus one is its grid row, which is how row and channel number are mapped back and forth.
        /// </summary>
        public static List<int> nChannelName = new List<int>();

        /// <summary>
        /// Snapshot of the include check boxes, index 1..31, taken at Create. It decides which axes
        /// reach the XML and which axis-specific lines reach the channel programs.
        /// </summary>
        public static bool[] bResult = new bool[32];

        public static List<bool> bCheckbox = new List<bool>();

        public static List<Button> btAX = new List<Button>();

        public static CheckBox[] myAxisCheckbox = new CheckBox[1000];

        /// <summary>
        /// Radio buttons per [row, axis]. All radios of one axis share one panel, so at most one
        /// row can be selected per axis.
        /// </summary>
        public static RadioButton[,] rbArray = new RadioButton[9, 1000];

        /// <summary>
        /// Per-axis AX buttons, index 1..31. Their text "AXn" is parsed back in btn_Click, so the
        /// text must keep that form.
        /// </summary>
        public static Button[] buttonArray = new Button[32];

        public static Label[] LabelArray = new Label[32];

        public static Label[] LabelArrayType = new Label[32];

        public static List<Label> LblArray = new List<Label>();

        public static List<Panel> PanelArray = new List<Panel>();

        /// <summary>
        /// Master spindle number per channel. Write_XML matches it against nAxisIsSpindle to pick
        /// MainSpindle.
        /// </summary>
        public static int[] nMainspindle = new int[9];

        public static int[] nDisplayChanNum = new int[9];

        public static string strXMLCryptFile_TX = null;

        public static string strXMLCryptFile_NX = null;

        public static string strOEMName = null;

        public static string strDate = null;

        public static List<string> strMD = new List<string>();

        public static List<string> strUV = new List<string>();

        /// <summary>
        /// GUD variable patterns. Array entries end in "[" and carry their bounds in
        /// nGUDArrayVariables. Readers stop at the first null slot or at nGUDVariables.
        /// </summary>
        public static string[] strGUDVariables = new string[2000];

        /// <summary>
        /// Declared array bounds per GUD entry in columns 1..3. An index in the archive must be
        /// smaller than the bound for its line to be kept.
        /// </summary>
        public static int[,] nGUDArrayVariables = new int[2000, 9];

        public static List<string> strPGUD_040762 = new List<string>();

        public static List<string> strPGUD_040565 = new List<string>();

        public static List<string> strPGUD_040423 = new List<string>();

        public static List<string> strPGUD_020657 = new List<string>();

        /// <summary>
        /// Lines written at the top of every per-channel .ini. Only the first nGUD2INIFilesCount
        /// entries are used.
        /// </summary>
        public static string[] strGUD2INIFiles = new string[55];

        public static string strNXVersion = null;

        /// <summary>
        /// Master channel per axis number. Read_NCArchive uses it to put the axis name and radio
        /// selection into that channel's row.
        /// </summary>
        public static int[] nMasterChan = new int[32];

        public static int nChannelNumber = 0;

        public static int nMDCount = 0;

        public static int nUVCount = 0;

        public static string strVersion = null;

        /// <summary>
        /// Folder for &lt;machine&gt;.xml and the encoder's .MCF. Other paths in this class use the
        /// TMP variable instead.
        /// </summary>
        public static string strTempFolder = Environment.GetEnvironmentVariable("TEMP");

        public static bool bOEMFlag = false;

        public static string strAppVersion = null;

        public static string[] strCCFFiles = new string[10];

        public static List<string> strFileModeItem = new List<string>();

        public static List<string> strCCFList = new List<string>();

        public static string[] aSoldToID = new string[25];

        public static float dpiX;

        public static float dpiY;

        /// <summary>
        /// Scale from screen DPI to the 96-DPI layout. Every generated control position is
        /// multiplied by it.
        /// </summary>
        public static double GV_Factor = 0.0;

        public static int nGUDVariables = 0;

        public static int nPGUD040762Count = 0;

        public static int nPGUD040565Count = 0;

        public static int nPGUD040423Count = 0;

        public static int nPGUD020657Count = 0;

        public static int nGUD2INIFilesCount = 0;

        public static double dMT_DistanceX = 0.0;

        public static double dMT_DistanceZ = 0.0;

        public static string strLicenseFile = null;

        public static string strTargetPath = null;

        public static int nFileModeCount = 0;

        public static List<string> strINITIALINI = new List<string>();

        public static List<string> INIContent = new List<string>();

        public static int nCCFList = 0;

        public static bool bDebug = false;

        public static bool bError = false;

        /// <summary>
        /// Tool carrier axis name per channel, from the usage table. Only channel 1's entry decides
        /// the chain carrier line.
        /// </summary>
        public static string[] TOOLCARRIER = new string[9];

        /// <summary>
        /// Carrier type per magazine index, "CHAIN" or "TURRET". Slot counts for the same index are
        /// in NUMBEROFSLOTS.
        /// </summary>
        public static string[] TOOLCARRIERTYPE = new string[110];

        public static int[] NUMBEROFSLOTS = new int[110];

        public static string strNCKVersion = "";

        public static string strBRARIVEL_CTX_TC_Name = "";

        public static string strLicenseOption = null;

        public static int nDeltaHeight = 0;

        /// <summary>
        /// Channel row check boxes, index 1..8. An unchecked row drops that channel from the XML,
        /// the .ini files and CHANDATA output.
        /// </summary>
        public static CheckBox[] cbChannel = new CheckBox[9];

        public static List<Label> lblChannel = new List<Label>();

        public static int nCheckBoxOfChannel = 0;

        /// <summary>
        /// Channel numbers as trimmed strings, in the same order as nChannelName. Used for captions
        /// and for int.Parse lookups.
        /// </summary>
        public static List<string> strChannelName = new List<string>();

        public static string strAppPath = Application.StartupPath;

        public static List<string> strChannelNames = new List<string>();

        public static CheckBox myChannelsCheckbox = new CheckBox();

        public static string[] words = new string[10];

        /// <summary>
        /// Axis names filled by AssignVariables at index table index + 1, the same layout as
        /// MN_AXCONF_MACHAX_NAME.
        /// </summary>
        public static string[] MN_AXCONF_MACHAX_NAME_TAB = new string[32];

        /// <summary>
        /// File name of the .dsf without its four-character extension. It names both the zip copy
        /// and the extraction folder under TMP.
        /// </summary>
        public static string strBaseFileName = "";

        public static string strBasePathFileName = "";

        /// <summary>
        /// Files found in the unpacked archive's def.dir. Only .DEF files among them are copied
        /// into subprog.
        /// </summary>
        public static string[] strTempGUDPathFiles = new string[100];

        /// <summary>
        /// Path exactly as the user chose it. Debug logs written during parsing use its folder even
        /// when strARCFile points into TMP.
        /// </summary>
        public static string strSelectedFile = "";

        public Label lblAvailableChannels;

        public GroupBox gbMachineName;

        public GroupBox groupBox2;

        public GroupBox gbGeneralInformation;

        public GroupBox gbAuthorAuthentication;

        public GroupBox gbAdditionalOptions;

        public GroupBox gbAddCCF;

        public TextBox tbMachineName;

        public Button btBrowse;

        public TextBox tbARC_FILE;

        public ComboBox ImplementationType;

        public Label label1;

        public Button btGeoAxes;

        public Label lblMotionPrecision;

        public Label label9;

        public Label label8;

        public Label lblIPOCycleTime;

        public Label lblCycleTime;

        public Label label5;

        public Label label4;

        public Label lblMeasuringUnit;

        public Label label3;

        public Label label2;

        public CheckBox cbCopyCCF;

        public Button btRemoveCFF;

        public Button btAddCCF;

        public Button btDown;

        public Button btUp;

        public ListBox listBox1;

        public CheckBox cbToggle;

        public TextBox AuthorKey;

        public CheckBox cbAuthorKey;

        public CheckBox cbKvFactor;

        public CheckBox cbSynchronizedActions;

        public Button btLicense;

        public Button btCreate;

        public Button btExit;

        public Button btViewFolder;

        public Button btReset;

        public Label lblVersion;

        public GroupBox gbAvailableAxes;

        public OpenFileDialog openFileDialog1;

        /// <summary>
        /// Measures the screen DPI once through a temporary Graphics and maps 96, 120 and 144 to
        /// 1.0, 1.25 and 1.5, the ratios to the 96-DPI design size.
        /// </summary>
        public Machine()
        {
            InitializeComponent();
            Graphics graphics = CreateGraphics();
            dpiX = graphics.DpiX;
            dpiY = graphics.DpiY;
            graphics.Dispose();
            if (96f == dpiX)
            {
                GV_Factor = 1.0;
            }
            if (120f == dpiX)
            {
                GV_Factor = 1.25;
            }
            if (144f == dpiX)
            {
                GV_Factor = 1.5;
            }
        }

        /// <summary>
        /// Hides the result sections until a file is loaded; UpdateUI shows them again. With the
        /// designer width of 1272 the maximum size becomes 959 × 200, so the empty form stays small
        /// until CreateControls resizes it.
        /// </summary>
        public void Machine_Load(object sender, EventArgs e)
        {
            gbMachineName.Visible = false;
            gbAddCCF.Visible = false;
            gbAdditionalOptions.Visible = false;
            gbAuthorAuthentication.Visible = false;
            gbGeneralInformation.Visible = false;
            gbAvailableAxes.Visible = false;
            btLicense.Visible = false;
            ImplementationType.SelectedIndex = 0;
            MaximumSize = new Size(Width - 313, 200);
            lblVersion.Text = "Version: " + Application.ProductVersion;
            Vorbelegung();
        }

        /// <summary>
        /// For a .dsf, removes the TMP folder it was unpacked into before closing, so extracted
        /// archive data does not stay behind.
        /// </summary>
        public void BtExit_Click(object sender, EventArgs e)
        {
            if (tbARC_FILE.Text.Contains(".dsf"))
            {
                string fileNameWithoutExtension = Path.GetFileNameWithoutExtension(tbARC_FILE.Text);
                if (Directory.Exists(Environment.GetEnvironmentVariable("TMP") + "\\" + fileNameWithoutExtension))
                {
                    Directory.Delete(Environment.GetEnvironmentVariable("TMP") + "\\" + fileNameWithoutExtension, recursive: true);
                }
            }
            Close();
            Application.Exit();
        }

        /// <summary>
        /// Loads an archive and runs the whole read pipeline. Cancelling the dialog leaves every
        /// field unchanged.
        /// </summary>
        public void BtBrowse_Click(object sender, EventArgs e)
        {
            OpenFileDialog openFileDialog = new OpenFileDialog
            {
                Title = "Browse Text Files",
                Filter = "ARC/DSF File (*.arc, *.dsf)|*.arc;*.dsf|INI/INF File (*.ini, *.inf)|*.ini;*.inf",
                RestoreDirectory = true
            };
            if (openFileDialog.ShowDialog() == DialogResult.OK)
            {
                tbARC_FILE.Text = openFileDialog.FileName;
                strARCFile = tbARC_FILE.Text;
                strSelectedFile = tbARC_FILE.Text;
            }
            else
            {
                return;
            }
            if (strARCFile.ToLower().Contains(".arc") || strARCFile.ToLower().Contains(".ini") || strARCFile.ToLower().Contains(".inf"))
            {
                Refresh();
                strTargetPath = Directory.GetParent(tbARC_FILE.Text).ToString();
                string[] files = Directory.GetFiles(strTargetPath, ".ini");
                foreach (string file in files)
                {
                    if (file != "INITIAL.INI")
                    {
                        System.IO.File.Delete(strTargetPath + "\\" + file);
                    }
                }
            }
            else if (strARCFile.ToLower().Contains(".dsf"))
            {
                // A .dsf is handled as a zip. It is copied to %TMP%\<base>.zip, any earlier
                // extraction folder is removed so ExtractToDirectory does not meet existing files,
                // and then it is unpacked.
                strTargetPath = Directory.GetParent(tbARC_FILE.Text).ToString();
                // Removes the last four characters, ".dsf". For "C:\a\m1.dsf" this gives "m1", so
                // the work files become %TMP%\m1.zip and %TMP%\m1.
                strBaseFileName = Path.GetFileName(strARCFile).Substring(0, Path.GetFileName(strARCFile).Length - 4);
                strBasePathFileName = strARCFile.Substring(0, strARCFile.Length - 4);
                System.IO.File.Copy(strARCFile, Environment.GetEnvironmentVariable("TMP") + "\\" + strBaseFileName + ".zip", overwrite: true);
                if (Directory.Exists(Environment.GetEnvironmentVariable("TMP") + "\\" + strBaseFileName))
                {
                    Directory.Delete(Environment.GetEnvironmentVariable("TMP") + "\\" + strBaseFileName, recursive: true);
                }
                System.IO.Compression.ZipFile.ExtractToDirectory(Environment.GetEnvironmentVariable("TMP") + "\\" + strBaseFileName + ".zip", Environment.GetEnvironmentVariable("TMP") + "\\" + strBaseFileName);
                // Only the first NCU_* folder is used. If there is none, indexing the empty array
                // throws.
                string[] directories = Directory.GetDirectories(Environment.GetEnvironmentVariable("TMP") + "\\" + strBaseFileName + "\\", "NCU_*");
                strARCFile = directories[0] + "\\NCK\\info\\ncdata.inf";
            }
            // For a .dsf this checks the extracted ncdata.inf, so an archive without that file is
            // rejected here and the fields are reset.
            if (!System.IO.File.Exists(strARCFile))
            {
                MessageBox.Show("This archive does not contain nc data!", "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                tbARC_FILE.Text = "";
                strARCFile = "";
                strARCINIFile = "";
                return;
            }
            // Removes subprog from an earlier run so that old channel programs and copied sources
            // cannot mix with the new output.
            if (Directory.Exists(strTargetPath.ToString() + "\\subprog"))
            {
                Directory.Delete(strTargetPath.ToString() + "\\subprog", recursive: true);
            }
            // The order matters. INIContent must exist before channels are counted, the channel
            // count decides the grid, and the grid must exist before Read_NCArchive ticks boxes
            // and fills names. The kinematic log needs the parsed arrays.
            CreateINIContent();
            GetChannelNumber();
            CreateControls();
            UpdateUI();
            AssignVariables();
            FillMachineDialog();
            Read_NCArchive();
            WriteKinematicVariablesLog();
        }

        /// <summary>
        /// Builds INIContent from the selected file. Lines are stripped of trailing " '" comments,
        /// the terminating M17 line is kept, and a copy is written to debug\INITIAL.INI for
        /// inspection.
        /// </summary>
        public void CreateINIContent()
        {
            string strLine = "";
            StreamReader streamReader = null;
            INIContent.Clear();
            if (tbARC_FILE.Text.ToLower().Contains(".arc") || tbARC_FILE.Text.ToLower().Contains(".ini") || tbARC_FILE.Text.ToLower().Contains(".inf"))
            {
                // .arc, .ini and .inf are read from the path shown in the text box; a .dsf is read
                // from the redirected ncdata.inf. Both use the system ANSI code page.
                streamReader = new StreamReader(tbARC_FILE.Text, Encoding.Default);
            }
            if (tbARC_FILE.Text.ToLower().Contains(".dsf"))
            {
                streamReader = new StreamReader(strARCFile, Encoding.Default);
            }
            // For .ini/.inf input, and for a .dsf whose strARCFile ends in .inf, every non-empty
            // line is taken. Only .arc input is searched for the INITIAL.INI block.
            if (strARCFile.Substring(strARCFile.LastIndexOf(".") + 1).ToUpper() == "INI" || tbARC_FILE.Text.Substring(tbARC_FILE.Text.LastIndexOf(".") + 1).ToUpper() == "INF" || strARCFile.ToUpper().Contains(".INF"))
            {
                strLine = streamReader.ReadLine();
                while (!streamReader.EndOfStream)
                {
                    if (strLine != "")
                    {
                        if (strLine.Contains(" '"))
                        {
                            // Drops the comment after space-apostrophe. `N10000 $MN_X[0]="X1"
                            // 'axis` becomes `N10000 $MN_X[0]="X1"`.
                            strLine = strLine.Substring(0, strLine.IndexOf(" '")).Trim();
                        }
                        INIContent.Add(strLine);
                        Console.WriteLine(strLine);
                    }
                    strLine = streamReader.ReadLine();
                    // An M17 line is added at the moment it is read, so it is kept even as the
                    // last line of the file, where the loop exits before the regular add.
                    if (strLine.IndexOf("M17") == 0)
                    {
                        INIContent.Add(strLine);
                    }
                }
            }
            else
            {
                // In an .arc, the block starts after a header line naming INITIAL.INI,
                // _N_INITIAL_INI and _NC_ACT.DIR. Lines up to and including the first M17 are
                // collected, and the scan then goes on to the end of the file.
                while (!streamReader.EndOfStream)
                {
                    if (strLine.Contains("INITIAL.INI") && strLine.Contains("_N_INITIAL_INI") && strLine.Contains("_NC_ACT.DIR"))
                    {
                        strLine = streamReader.ReadLine();
                        // The stop test matches M17 anywhere in the line, while only a line
                        // starting with M17 is added as the terminator.
                        while (strLine.IndexOf("M17") < 0)
                        {
                            if (strLine.Contains(" '"))
                            {
                                strLine = strLine.Substring(0, strLine.IndexOf(" '")).Trim();
                            }
                            INIContent.Add(strLine);
                            strLine = streamReader.ReadLine();
                            if (strLine.IndexOf("M17") == 0)
                            {
                                INIContent.Add(strLine);
                            }
                        }
                    }
                    strLine = streamReader.ReadLine();
                }
            }
            streamReader.Close();
            streamReader.Dispose();
            if (!Directory.Exists(strTargetPath.ToString() + "\\debug"))
            {
                Directory.CreateDirectory(strTargetPath.ToString() + "\\debug");
            }
            // The copy goes to the debug folder next to the archive, which is created first if
            // missing.
            StreamWriter streamWriter = new StreamWriter(strTargetPath.ToString() + "\\debug\\INITIAL.INI");
            foreach (string strElem in INIContent)
            {
                streamWriter.WriteLine(strElem);
            }
            streamWriter.Close();
            streamWriter.Dispose();
        }

        /// <summary>
        /// Counts distinct channels from CHANDATA(n) lines and appends them in order of first
        /// appearance to strChannelName and nChannelName. An archive without any CHANDATA line is
        /// treated as one channel, "1".
        /// </summary>
        public void GetChannelNumber()
        {
            string[] strTest = new string[10];
            foreach (string strElem in INIContent)
            {
                if (strElem.IndexOf("CHANDATA(") == 0)
                {
                    char[] delimiterChars = new char[2] { '(', ')' };
                    // "CHANDATA(2)" splits on the parentheses into ["CHANDATA", "2"], so element 1
                    // is the channel number.
                    strTest = strElem.Split(delimiterChars, StringSplitOptions.RemoveEmptyEntries);
                    if (!strChannelName.Contains(strTest[1]))
                    {
                        strChannelName.Add(strTest[1].Trim());
                        nChannelName.Add(int.Parse(strTest[1].Trim()));
                        nChannelNumber++;
                    }
                }
            }
            // Fallback for archives without channel sections. Every later loop assumes at least
            // one channel exists.
            if (nChannelName.Count == 0)
            {
                strChannelName.Add("1");
                nChannelName.Add(1);
                nChannelNumber = 1;
            }
        }

        /// <summary>
        /// Makes the result sections visible once a file has been read.
        /// </summary>
        public void UpdateUI()
        {
            gbAddCCF.Visible = true;
            gbGeneralInformation.Visible = true;
            gbAvailableAxes.Visible = true;
            gbMachineName.Visible = true;
            gbAdditionalOptions.Visible = true;
            gbAuthorAuthentication.Visible = true;
            btLicense.Visible = true;
        }

        /// <summary>
        /// Builds the axis grid in gbAvailableAxes. AX1–AX16 form the upper block and AX17–AX31 the
        /// lower one. Each axis gets a button, a name label, a type label, an include box and a
        /// radio panel with one radio per channel. Each channel row gets a check box, a label and
        /// one name box per axis. All coordinates are multiplied by GV_Factor.
        /// </summary>
        public void CreateControls()
        {
            int ydim = 981;
            int xdim = 1272;
            int offset = 40;
            int stepsize = 70;
            int rowheight = 23;
            int ystart = 29;
            // The lower block starts below the upper block's channel rows at 145 + 23·n. For 2
            // channels that is 191.
            int zstart = 116 + nChannelNumber * rowheight + 29;
            AxisInformation axisInformation = new AxisInformation();
            for (int i = 1; i < 32; i++)
            {
                buttonArray[i] = new Button();
                buttonArray[i].Name = "btAX" + i;
                buttonArray[i].Parent = gbAvailableAxes;
                buttonArray[i].Size = new Size(42, 23);
                buttonArray[i].Text = "AX" + i;
                buttonArray[i].Click += btn_Click;
                if (i < 17)
                {
                    // Upper buttons sit at x = 40 + i·70, so AX1 is at 110 and AX16 at 1160. The
                    // lower block uses i − 16, which puts AX17 at 110 again.
                    buttonArray[i].Location = new Point(Convert.ToInt32((offset + i * stepsize) * GV_Factor), Convert.ToInt32(ystart * GV_Factor));
                }
                else
                {
                    buttonArray[i].Location = new Point(Convert.ToInt32((offset + (i - 16) * stepsize) * GV_Factor), Convert.ToInt32(zstart * GV_Factor));
                }
            }
            // The label, type and check box rows sit 25, 45 and 66 below each block's button row,
            // because ypos and zpos are stepped by 25, 20 and 21.
            int ypos = ystart + 25;
            int zpos = zstart + 25;
            for (int j = 1; j < 32; j++)
            {
                LabelArray[j] = new Label();
                LabelArray[j].Parent = gbAvailableAxes;
                LabelArray[j].Name = "AX" + j;
                LabelArray[j].Text = "AX" + j;
                LabelArray[j].AutoSize = true;
                if (j < 17)
                {
                    // Name labels sit at x = 110 + (j − 1)·70, the same column as the button above
                    // them. AX3 is at 250.
                    LabelArray[j].Location = new Point(Convert.ToInt32((110 + (j - 1) * stepsize) * GV_Factor), Convert.ToInt32(ypos * GV_Factor));
                }
                else
                {
                    LabelArray[j].Location = new Point(Convert.ToInt32((110 + (j - 17) * stepsize) * GV_Factor), Convert.ToInt32(zpos * GV_Factor));
                }
            }
            ypos += 20;
            zpos += 20;
            for (int k = 1; k < 32; k++)
            {
                LabelArrayType[k] = new Label();
                LabelArrayType[k].Parent = gbAvailableAxes;
                LabelArrayType[k].Name = "Type" + k;
                LabelArrayType[k].Text = "Type" + k;
                LabelArrayType[k].AutoSize = true;
                if (k < 17)
                {
                    LabelArrayType[k].Location = new Point(Convert.ToInt32((110 + (k - 1) * stepsize) * GV_Factor), Convert.ToInt32(ypos * GV_Factor));
                }
                else
                {
                    LabelArrayType[k].Location = new Point(Convert.ToInt32((110 + (k - 17) * stepsize) * GV_Factor), Convert.ToInt32(zpos * GV_Factor));
                }
            }
            // After this step ypos is the check box row. Channel rows, radio panels and name boxes
            // are all placed relative to it.
            ypos += 21;
            zpos += 21;
            for (int l = 1; l < 32; l++)
            {
                cbArray[l] = new CheckBox();
                cbArray[l].Parent = gbAvailableAxes;
                cbArray[l].Text = "";
                cbArray[l].Name = "Checkbox" + l;
                cbArray[l].AutoSize = true;
                if (l < 17)
                {
                    cbArray[l].Location = new Point(Convert.ToInt32((120 + (l - 1) * stepsize) * GV_Factor), Convert.ToInt32(ypos * GV_Factor));
                }
                else
                {
                    cbArray[l].Location = new Point(Convert.ToInt32((120 + (l - 17) * stepsize) * GV_Factor), Convert.ToInt32(zpos * GV_Factor));
                }
            }
            // Row n sits at ypos + 23·n + 2. The channel check box is in the upper block; the
            // lower block shows a plain label at the same offset from zpos.
            int nRow = 1;
            while (nRow < nChannelNumber + 1)
            {
                cbChannel[nRow] = new CheckBox();
                cbChannel[nRow].Name = "cbChannel" + nRow;
                cbChannel[nRow].Parent = gbAvailableAxes;
                cbChannel[nRow].Text = "Channel " + strChannelName[nRow - 1];
                cbChannel[nRow].Location = new Point(Convert.ToInt32(13.0 * GV_Factor), Convert.ToInt32((ypos + rowheight * nRow + 2) * GV_Factor));
                cbChannel[nRow].AutoSize = true;
                // Every channel starts included. Clearing a row later drops that channel
                // everywhere in the output.
                cbChannel[nRow].Checked = true;
                // The labels are kept in a local array, which hides the field of the same name.
                // Afterwards only the group box holds them.
                Label[] lblChannel = new Label[9];
                lblChannel[nRow] = new Label();
                lblChannel[nRow].Parent = gbAvailableAxes;
                lblChannel[nRow].Text = "Channel " + strChannelName[nRow - 1];
                lblChannel[nRow].Location = new Point(Convert.ToInt32(13.0 * GV_Factor), Convert.ToInt32((zpos + rowheight * nRow + 2) * GV_Factor));
                lblChannel[nRow].AutoSize = true;
                checked
                {
                    nRow++;
                }
            }
            // The loop variables m and n here hide the static fields of the same names. The static
            // counters are not touched by this layout code.
            for (int m = 1; m < 32; m++)
            {
                Panel panel = new Panel();
                panel.Parent = gbAvailableAxes;
                panel.Size = new Size(15, checked(rowheight * nChannelNumber));
                panel.AutoSize = true;
                panel.Name = "Panel" + m;
                if (m < 17)
                {
                    // Panel x = 20 + m·70, so AX1's panel is at 90. Radios inside sit at y = 3 +
                    // 23·(row). Because they share the panel, choosing one row for an axis clears
                    // the others.
                    panel.Location = new Point(Convert.ToInt32((20 + m * stepsize) * GV_Factor), Convert.ToInt32(ypos * GV_Factor));
                    for (int n = 0; n < nChannelNumber; n++)
                    {
                        rbArray[n + 1, m] = new RadioButton();
                        rbArray[n + 1, m].Parent = panel;
                        rbArray[n + 1, m].Name = "rb_" + (n + 1) + "_" + m;
                        rbArray[n + 1, m].Location = new Point(Convert.ToInt32(2.0 * GV_Factor), Convert.ToInt32((3 + rowheight * (n + 1)) * GV_Factor));
                        rbArray[n + 1, m].Visible = true;
                        rbArray[n + 1, m].AutoSize = true;
                        panel.Controls.Add(rbArray[n + 1, m]);
                    }
                }
                else
                {
                    panel.Location = new Point(Convert.ToInt32((20 + (m - 16) * stepsize) * GV_Factor), Convert.ToInt32(zpos * GV_Factor));
                    for (int n = 0; n < nChannelNumber; n++)
                    {
                        rbArray[n + 1, m] = new RadioButton();
                        rbArray[n + 1, m].Parent = panel;
                        rbArray[n + 1, m].Location = new Point(Convert.ToInt32(2.0 * GV_Factor), Convert.ToInt32((3 + rowheight * (n + 1)) * GV_Factor));
                        rbArray[n + 1, m].Visible = true;
                        rbArray[n + 1, m].AutoSize = true;
                        panel.Controls.Add(rbArray[n + 1, m]);
                    }
                }
            }
            // Name text boxes are stored at tbArray[row·100 + axis]. The first axis of each block
            // sits at x = 110 and each next axis 70 further on. Row 2 axis 18 is index 218, at x =
            // 110 + (218 − 217)·70 = 180 and y = zpos + 2·23.
            for (int k = 1; k < checked(nChannelNumber + 1); k++)
            {
                for (int i = checked(k * 100 + 1); i < k * 100 + 32; i++)
                {
                    // The first 16 indices of each row go to the upper block at that row's y. The
                    // remaining 15 use the same row offset under zpos.
                    if (i < checked(k * 100 + 17))
                    {
                        tbArray[i] = new TextBox();
                        tbArray[i].Size = new Size(40, 20);
                        tbArray[i].Name = "tb_" + k + "_" + i;
                        tbArray[i].TextAlign = HorizontalAlignment.Center;
                        tbArray[i].Parent = gbAvailableAxes;
                        tbArray[i].Location = new Point(Convert.ToInt32(checked(110 + (i - (k * 100 + 1)) * 70) * GV_Factor), Convert.ToInt32((ypos + rowheight * k) * GV_Factor));
                    }
                    else
                    {
                        tbArray[i] = new TextBox();
                        tbArray[i].Size = new Size(40, 20);
                        tbArray[i].Name = "tb_" + checked(k + 1) + "_" + i;
                        tbArray[i].TextAlign = HorizontalAlignment.Center;
                        tbArray[i].Parent = gbAvailableAxes;
                        tbArray[i].Location = new Point(Convert.ToInt32(checked(110 + (i - (k * 100 + 17)) * 70) * GV_Factor), Convert.ToInt32((zpos + rowheight * k) * GV_Factor));
                    }
                }
            }
            // The group box is resized to fit the actual channel count, and the form shrinks by
            // the same amount. The lower block starts at zpos = 211 + 23·n, so 2 channels give 211
            // + 46 + 46 + 30 = 333 instead of the designer's 530. The form height is then 981 −
            // (530 − 333) = 784.
            int height = gbAvailableAxes.Height;
            int newheight = zpos + nChannelNumber * rowheight + 30;
            gbAvailableAxes.Height = zpos + nChannelNumber * rowheight + 30;
            MaximumSize = new Size(xdim, ydim - (height - newheight));
            Height = checked(ydim - (height - newheight));
            Width = xdim;
        }

        /// <summary>
        /// Shows the name of the channel 1 row check box when it is found among the grid controls.
        /// </summary>
        public void test()
        {
            foreach (Control control in gbAvailableAxes.Controls)
            {
                if (control.GetType() == typeof(CheckBox))
                {
                    CheckBox checkBox = (CheckBox)control;
                    if (checkBox.Name == "cbChannel1")
                    {
                        MessageBox.Show(checkBox.Name);
                    }
                }
            }
        }

        /// <summary>
        /// Validates input, then runs the generation pipeline and cleans up. The order of the calls
        /// near the end matters: the XML and channel lists are built from the grid snapshot, the
        /// encoder needs the XML, and TidyUp removes the temporary files only after the .MCF has
        /// been copied.
        /// </summary>
        public void BtCreate_Click(object sender, EventArgs e)
        {
            if (strARCFile == "" && !System.IO.File.Exists(strARCFile))
            {
                MessageBox.Show("No INI ||  ARC file selected ||  file does not exist!", "ARC2MCF");
            }
            else if (!System.IO.File.Exists(strAppPath + "\\cfg\\" + strNXVersion + "\\UnusedVariables.txt"))
            {
                // UnusedVariables.txt and UsedMD.txt come from cfg\<strNXVersion> under the
                // executable folder. ReadArchive_for_SPF reads both to filter the archive.
                MessageBox.Show("File " + strAppPath + "\\cfg\\" + strNXVersion + "\\UnusedVariables.txt does not exist!", "ARC2MCF");
            }
            else if (!System.IO.File.Exists(strAppPath + "\\cfg\\" + strNXVersion + "\\UsedMD.txt"))
            {
                MessageBox.Show("File " + strAppPath + "\\cfg\\" + strNXVersion + "\\UsedMD.txt does not exist!", "ARC2MCF");
            }
            else if (tbMachineName.Text == "")
            {
                MessageBox.Show("Machine name is not defined!", "ARC2MCF");
            }
            else
            {
                strMachineName = tbMachineName.Text;
                // An old .MCF in the target folder is removed first because EncodeXML copies
                // without overwrite, and that copy throws if the file exists.
                if (System.IO.File.Exists(strTargetPath + "\\" + strMachineName + ".MCF"))
                {
                    System.IO.File.Delete(strTargetPath + "\\" + strMachineName + ".MCF");
                }
                // All eight possible channel programs are removed, so channels that are unchecked
                // or no longer present leave no outdated file.
                if (System.IO.File.Exists(strTargetPath + "\\subprog\\CHANDATA_1.SPF"))
                {
                    System.IO.File.Delete(strTargetPath + "\\subprog\\CHANDATA_1.SPF");
                }
                if (System.IO.File.Exists(strTargetPath + "\\subprog\\CHANDATA_2.SPF"))
                {
                    System.IO.File.Delete(strTargetPath + "\\subprog\\CHANDATA_2.SPF");
                }
                if (System.IO.File.Exists(strTargetPath + "\\subprog\\CHANDATA_3.SPF"))
                {
                    System.IO.File.Delete(strTargetPath + "\\subprog\\CHANDATA_3.SPF");
                }
                if (System.IO.File.Exists(strTargetPath + "\\subprog\\CHANDATA_4.SPF"))
                {
                    System.IO.File.Delete(strTargetPath + "\\subprog\\CHANDATA_4.SPF");
                }
                if (System.IO.File.Exists(strTargetPath + "\\subprog\\CHANDATA_5.SPF"))
                {
                    System.IO.File.Delete(strTargetPath + "\\subprog\\CHANDATA_5.SPF");
                }
                if (System.IO.File.Exists(strTargetPath + "\\subprog\\CHANDATA_6.SPF"))
                {
                    System.IO.File.Delete(strTargetPath + "\\subprog\\CHANDATA_6.SPF");
                }
                if (System.IO.File.Exists(strTargetPath + "\\subprog\\CHANDATA_7.SPF"))
                {
                    System.IO.File.Delete(strTargetPath + "\\subprog\\CHANDATA_7.SPF");
                }
                if (System.IO.File.Exists(strTargetPath + "\\subprog\\CHANDATA_8.SPF"))
                {
                    System.IO.File.Delete(strTargetPath + "\\subprog\\CHANDATA_8.SPF");
                }
                Authentication authentication = new Authentication();
                if (authentication.cbSoldToID.Checked || authentication.cbExpirationDate.Checked)
                {
                    if (!cbAuthorKey.Checked)
                    {
                        MessageBox.Show("It does not make sense to protect MCF with SoldToID or Expiration Date when no AuthorKey is set!!!", "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        return;
                    }
                    if (AuthorKey.Text == "")
                    {
                        MessageBox.Show("It does not make sense to protect MCF with SoldToID or Expiration Date when no AuthorKey is set!!!", "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        return;
                    }
                }
                // The encoders write their .MCF into TEMP. Removing the old one makes the
                // existence check in EncodeXML reflect only this run.
                if (System.IO.File.Exists(strTempFolder + "\\" + strMachineName + ".MCF"))
                {
                    System.IO.File.Delete(strTempFolder + "\\" + strMachineName + ".MCF");
                }
                // CCF files from the list are copied into the archive folder by file name. Files
                // already present there are left untouched.
                if (cbCopyCCF.Checked)
                {
                    n = 0;
                    a = listBox1.Items.Count;
                    for (m = 0; m < a; m = checked(m + 1))
                    {
                        if (!System.IO.File.Exists(strTargetPath.ToString() + "\\" + Path.GetFileName(listBox1.Items[m].ToString())))
                        {
                            System.IO.File.Copy(listBox1.Items[m].ToString(), strTargetPath.ToString() + "\\" + Path.GetFileName(listBox1.Items[m].ToString()));
                        }
                    }
                }
                // At the end of each run the extraction folder is deleted, so a second Create on
                // the same .dsf unpacks the archive again here.
                if (tbARC_FILE.Text.ToUpper().Contains(".DSF"))
                {
                    if (!Directory.Exists(Environment.GetEnvironmentVariable("TMP") + "\\" + strBaseFileName))
                    {
                        System.IO.File.Copy(tbARC_FILE.Text, Environment.GetEnvironmentVariable("TMP") + "\\" + strBaseFileName + ".zip", overwrite: true);
                        System.IO.Compression.ZipFile.ExtractToDirectory(Environment.GetEnvironmentVariable("TMP") + "\\" + strBaseFileName + ".zip", Environment.GetEnvironmentVariable("TMP") + "\\" + strBaseFileName);
                    }
                    string targetFolder = strTargetPath.ToString() + "\\subprog\\";
                    string[] directories = Directory.GetDirectories(Environment.GetEnvironmentVariable("TMP") + "\\" + strBaseFileName, "NCU_*");
                    // The GUD definition files are taken from NCK\cfg\def.dir of the first NCU_*
                    // folder.
                    strTempGUDPathFiles = Directory.GetFiles(directories[0] + "\\NCK\\cfg\\def.dir");
                    if (!Directory.Exists(targetFolder))
                    {
                        Directory.CreateDirectory(targetFolder);
                    }
                    foreach (string strTemp in strTempGUDPathFiles)
                    {
                        // Only files whose extension is ".DEF" in any case are copied. They get
                        // upper-case names in subprog and are registered in
                        // Module_DEF.strGUDFiles.
                        if (strTemp != "" && strTemp.ToUpper().Substring(strTemp.LastIndexOf("."), 4) == ".DEF")
                        {
                            System.IO.File.Copy(strTemp, targetFolder + "\\" + Path.GetFileName(strTemp).ToUpper(), overwrite: true);
                            Module_DEF.strGUDFiles.Add(Path.GetFileName(strTemp).ToUpper());
                        }
                    }
                }
                else if (strARCFile != strARCINIFile)
                {
                    // For a non-.dsf archive, the GUD files are obtained through Module_DEF
                    // instead.
                    Module_DEF.Extract_GUD_Files();
                }
                // Builds and expands strGUDVariables through Module_DEF. The entries are then
                // logged to debug\Variables.log up to the first null slot.
                Module_DEF.CreateVariablesList();
                Module_DEF.ExpandVariablesList();
                Directory.CreateDirectory(strTargetPath + "\\debug");
                StreamWriter streamWriter = new StreamWriter(strTargetPath + "\\debug\\Variables.log");
                n = 0;
                while (strGUDVariables[n] != null)
                {
                    streamWriter.WriteLine(strGUDVariables[n]);
                    n = checked(n + 1);
                }
                streamWriter.Close();
                if (!System.IO.File.Exists(strARCFile))
                {
                    MessageBox.Show("File " + strARCFile + " does not exist!", "ARC2MCF");
                    return;
                }
                // Names typed into the grid replace archive names. An axis takes the text of the
                // row whose radio is selected and whose channel is checked. The radio group allows
                // only one selected row per axis.
                for (int i = 1; i <= nChannelNumber; i = checked(i + 1))
                {
                    if (cbChannel[i].Checked)
                    {
                        for (int j = 1; j < 32; j = checked(j + 1))
                        {
                            if (rbArray[i, j].Checked && tbArray[i * 100 + j].Text != "")
                            {
                                MN_AXCONF_MACHAX_NAME[j] = tbArray[i * 100 + j].Text;
                            }
                        }
                    }
                }
                nJointNumber = 1;
                if (strMachineName == "")
                {
                    MessageBox.Show("Machine name is not defined!", "ARC2MCF");
                    return;
                }
                // Snapshot of the include boxes used by every later step of this run, index 1..31.
                for (int k = 1; k < 32; k = checked(k + 1))
                {
                    if (cbArray[k].Checked)
                    {
                        bResult[k] = true;
                    }
                    else
                    {
                        bResult[k] = false;
                    }
                }
                // Write_XML needs bResult and the names above. ReadArchive_for_SPF fills the
                // channel lists, EncodeXML turns the XML into the .MCF, WriteCHANDATA writes the
                // lists, and TidyUp removes the work files.
                Write_XML();
                ReadArchive_for_SPF();
                EncodeXML();
                CopySourceFiles();
                WriteCHANDATA();
                TidyUp();
                // The INI extract made for a non-matching archive is deleted once it has been
                // used.
                if (strARCFile != strARCINIFile && System.IO.File.Exists(strARCINIFile))
                {
                    System.IO.File.Delete(strARCINIFile);
                }
                // Copies the cycle file chosen by strNCKVersion, plus OEM subprograms, into
                // subprog. The selection is the same as in CopySourceFiles.
                if (Directory.Exists(strAppPath + "\\source"))
                {
                    if (strNCKVersion.Contains("02.06.57"))
                    {
                        System.IO.File.Copy(strAppPath + "\\source\\general\\SinumerikSL_Cycles_26.cyc", strTargetPath + "\\subprog\\SinumerikSL_Cycles.cyc", overwrite: true);
                    }
                    if (strNCKVersion.Contains("04.04.23"))
                    {
                        System.IO.File.Copy(strAppPath + "\\source\\general\\SinumerikSL_Cycles_44.cyc", strTargetPath + "\\subprog\\SinumerikSL_Cycles.cyc", overwrite: true);
                    }
                    if (strNCKVersion.Contains("04.07.62"))
                    {
                        System.IO.File.Copy(strAppPath + "\\source\\general\\SinumerikSL_Cycles_47_SP2_HF1.cyc", strTargetPath + "\\subprog\\SinumerikSL_Cycles_47_SP2_HF1.cyc", overwrite: true);
                    }
                    if (strOEMName == "BRARIVEL")
                    {
                        // RL_POS_M and RL_INIT are copied in both branches and again after them.
                        // LUETFAHR and REITFAHR are added only when rbRL_POS_M is not selected.
                        if (BRARIVEL.cbSteadyRest.Checked)
                        {
                            if (BRARIVEL.rbRL_POS_M.Checked)
                            {
                                System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\RL_POS_M.SPF", strTargetPath + "\\subprog\\RL_POS_M.SPF", overwrite: true);
                                System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\RL_INIT.SPF", strTargetPath + "\\subprog\\RL_INIT.SPF", overwrite: true);
                            }
                            else
                            {
                                System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\LUETFAHR.SPF", strTargetPath + "\\subprog\\LUETFAHR.SPF", overwrite: true);
                                System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\REITFAHR.SPF", strTargetPath + "\\subprog\\REITFAHR.SPF", overwrite: true);
                            }
                            System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\RL_POS_M.SPF", strTargetPath + "\\subprog\\RL_POS_M.SPF", overwrite: true);
                            System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\RL_INIT.SPF", strTargetPath + "\\subprog\\RL_INIT.SPF", overwrite: true);
                        }
                        if (BRARIVEL.rbCTX_NTX.Checked)
                        {
                            // With the additional magazine, TC_AddMag.SPF is installed under the
                            // name in strBRARIVEL_CTX_TC_Name together with the CSE_* helpers.
                            // Otherwise TC.SPF is installed under that name, but only when a name
                            // is set.
                            if (BRARIVEL.cbAddMag.Checked)
                            {
                                System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\TC_AddMag.SPF", strTargetPath + "\\subprog\\" + strBRARIVEL_CTX_TC_Name + ".SPF", overwrite: true);
                                System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\CSE_GIVE_TOOL_MAG1.SPF", strTargetPath + "\\subprog\\CSE_GIVE_TOOL_MAG1.SPF", overwrite: true);
                                System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\CSE_TAKE_TOOL_MAG1.SPF", strTargetPath + "\\subprog\\CSE_TAKE_TOOL_MAG1.SPF", overwrite: true);
                                System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\CSE_GIVE_TOOL_MAG6.SPF", strTargetPath + "\\subprog\\CSE_GIVE_TOOL_MAG6.SPF", overwrite: true);
                                System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\CSE_TAKE_TOOL_MAG6.SPF", strTargetPath + "\\subprog\\CSE_TAKE_TOOL_MAG6.SPF", overwrite: true);
                                System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\CSE_MOUNT_TOOL.SPF", strTargetPath + "\\subprog\\CSE_MOUNT_TOOL.SPF", overwrite: true);
                            }
                            else if (strBRARIVEL_CTX_TC_Name != "")
                            {
                                System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\TC.SPF", strTargetPath + "\\subprog\\" + strBRARIVEL_CTX_TC_Name + ".SPF", overwrite: true);
                            }
                            System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\TC_BC_POS.SPF", strTargetPath + "\\subprog\\TC_BC_POS.SPF", overwrite: true);
                            System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\ActivateCurrentTool.PRG", strTargetPath + "\\subprog\\ActivateCurrentTool.PRG", overwrite: true);
                        }
                        // The three block-type machines get DM_WWMAG.SPF from either the laser or
                        // the default variant.
                        if (BRARIVEL.rbMonoblockTTxC.Checked || BRARIVEL.rbDuoblockHTxC.Checked || BRARIVEL.rbDuoblockTTxC.Checked)
                        {
                            if (BRARIVEL.cbLaser.Checked)
                            {
                                System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\DM_WWMAG_LASER.SPF", strTargetPath + "\\subprog\\DM_WWMAG.SPF", overwrite: true);
                            }
                            else
                            {
                                System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\DM_WWMAG_DEFAULT.SPF", strTargetPath + "\\subprog\\DM_WWMAG.SPF", overwrite: true);
                            }
                        }
                    }
                }
                // Removes the .dsf extraction folder. If that fails, only the zip copy is deleted
                // and the folder is left.
                if (Directory.Exists(Environment.GetEnvironmentVariable("TMP") + "\\" + strBaseFileName))
                {
                    try
                    {
                        Directory.Delete(Environment.GetEnvironmentVariable("TMP") + "\\" + strBaseFileName, recursive: true);
                    }
                    catch (Exception)
                    {
                        System.IO.File.Delete(Environment.GetEnvironmentVariable("TMP") + "\\" + strBaseFileName + ".zip");
                    }
                }
                // bError is raised by ReadArchive_for_SPF when UsedMD.txt is rejected and by
                // EncodeXML when no MCF was made. Here it only suppresses the success message, and
                // it is reset for the next run.
                if (!bError)
                {
                    MessageBox.Show("Execution was successful!", "ARC2MCF");
                }
                else
                {
                    bError = false;
                }
                // Resets the per-run lists so that the next Create starts from empty GUD file,
                // machine data and channel lists.
                Module_DEF.IgnoreKeywordDEF.Clear();
                Module_DEF.strGUDFiles.Clear();
                strMD.Clear();
                lChannel1.Clear();
                lChannel2.Clear();
                lChannel3.Clear();
                lChannel4.Clear();
                lChannel5.Clear();
                lChannel6.Clear();
                lChannel7.Clear();
                lChannel8.Clear();
            }
        }

        /// <summary>
        /// Copies axis names from the N10000 axis name table in INIContent into
        /// MN_AXCONF_MACHAX_NAME_TAB.
        /// </summary>
        public void AssignVariables()
        {
            int nChannel = 0;
            foreach (string strLine in INIContent)
            {
                char[] separator = new char[8] { ' ', '[', ']', '=', '(', ')', ',', '"' };
                // The separators turn `N10000 $MN_AXCONF_MACHAX_NAME_TAB[0]="X1"` into N10000,
                // $MN_AXCONF_MACHAX_NAME_TAB, 0, X1.
                words = strLine.Split(separator, StringSplitOptions.RemoveEmptyEntries);
                if (strLine.IndexOf("CHANDATA") == 0)
                {
                    nChannel = int.Parse(words[1].Trim());
                }
                // An empty name `=""` leaves only three words, so the count check skips entries
                // with no name.
                if (strLine.IndexOf("N10000 $MN_AXCONF_MACHAX_NAME_TAB") == 0 && words.Count() > 3)
                {
                    // Table index 0 is stored at 1, keeping axis numbers 1-based as in the grid.
                    MN_AXCONF_MACHAX_NAME_TAB[int.Parse(words[2].Trim()) + 1] = words[3].Trim();
                }
            }
        }

        public void FillMachineDialog()
        {
            int cnt = 1;
            Panel panel = new Panel();
            foreach (Control control in panel.Controls)
            {
                if (control.GetType() == typeof(TextBox))
                {
                    TextBox textBox = (TextBox)control;
                    while (cnt < 32)
                    {
                        Console.WriteLine(textBox.Name + "  ;  tb_1_" + cnt);
                        if (textBox.Name == "tb_1_" + cnt && MN_AXCONF_MACHAX_NAME_TAB[cnt] != null)
                        {
                            textBox.Text = MN_AXCONF_MACHAX_NAME_TAB[cnt];
                        }
                        cbArray[cnt].Checked = true;
                        cnt++;
                    }
                }
                cnt = 1;
                if (!(control.GetType() == typeof(Label)))
                {
                    continue;
                }
                Label label = (Label)control;
                while (cnt < 32)
                {
                    if (label.Name == "AX" + cnt)
                    {
                        if (MN_AXCONF_MACHAX_NAME_TAB[cnt] != null)
                        {
                            label.Text = MN_AXCONF_MACHAX_NAME_TAB[cnt];
                        }
                        else
                        {
                            label.Text = "";
                        }
                    }
                    cnt++;
                }
                cnt = 1;
            }
        }

        /// <summary>
        /// Moves the selected CCF entry one place up and keeps it selected. The first entry cannot
        /// move further.
        /// </summary>
        public void BtUp_Click(object sender, EventArgs e)
        {
            if (listBox1.Items.Count == 0)
            {
                return;
            }
            int indx = listBox1.SelectedIndex;
            string strItem = listBox1.SelectedItem.ToString();
            if (indx > 0)
            {
                listBox1.Items.RemoveAt(indx);
                listBox1.Items.Insert(indx - 1, strItem);
                listBox1.Items.IndexOf(indx - 1);
                listBox1.SelectedIndex = indx - 1;
            }
        }

        /// <summary>
        /// Moves the selected CCF entry one place down. The last entry stays where it is.
        /// </summary>
        public void BtDown_Click(object sender, EventArgs e)
        {
            if (listBox1.Items.Count == 0)
            {
                return;
            }
            int indx = listBox1.SelectedIndex;
            string strItem = listBox1.SelectedItem.ToString();
            if (indx >= 0 && indx < listBox1.Items.Count - 1)
            {
                checked
                {
                    listBox1.Items.RemoveAt(indx);
                    listBox1.Items.Insert(indx + 1, strItem);
                    listBox1.Items.IndexOf(indx + 1);
                    listBox1.SelectedIndex = indx + 1;
                }
            }
        }

        /// <summary>
        /// Parses the archive through ReadArchive_for_XML, then shows the general values and fills
        /// the grid: axis labels and types, include boxes, radio selections and name boxes.
        /// </summary>
        public void Read_NCArchive()
        {
            int i = 0;
            int j = 1;
            int k;
            ReadArchive_for_XML();
            // nChannelNumber is at least 1 after GetChannelNumber, so this message appears only if
            // the channel count was never set.
            if (nChannelNumber == 0)
            {
                MessageBox.Show("There are no channels defined within the nc archive!", "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                return;
            }
            // The cycle time is stored in seconds and shown in milliseconds: 0.002 shows as 2.
            lblCycleTime.Text = (nCYCLE_TIME * 1000.0).ToString();
            // The IPO time is cycle time × ratio × 1000. For 0.002 and ratio 2 that is 4.
            lblIPOCycleTime.Text = (nCYCLE_TIME * nIPO_TIME_RATIO * 1000.0).ToString();
            if (nSCALING_SYSTEM_IS_METRIC == 0)
            {
                lblMeasuringUnit.Text = "Inch";
            }
            if (nSCALING_SYSTEM_IS_METRIC == 1)
            {
                lblMeasuringUnit.Text = "Metric";
            }
            // Shown in mm. An inch archive value of 0.0004 × 25.4 shows as about 0.01016.
            lblMotionPrecision.Text = (nMotionPrecision * nScalingFactor).ToString();
            // Joins channel names with ";". Channels 1 and 2 appear as "1;2".
            string strChaN = strChannelName[0];
            checked
            {
                for (; i + 1 < nChannelNumber; i++)
                {
                    strChaN = strChaN + ";" + strChannelName[i + 1];
                }
                lblAvailableChannels.Text = strChaN;
                Console.WriteLine("ChannelName: " + strChannelName[0]);
                // i runs from 101 to 131 so that i − 100 is the axis number 1..31. j steps
                // through the same axis numbers alongside it.
                i = 101;
                while (i < 132)
                {
                    // Any machine axis used by any channel gets its include box ticked. The check
                    // is repeated for every named axis with the same result.
                    if (MN_AXCONF_MACHAX_NAME[j] != null)
                    {
                        k = 0;
                        while (k < 32)
                        {
                            for (int n = 1; n <= nChannelNumber; n++)
                            {
                                Console.WriteLine("Index: " + n + Environment.NewLine + "ChannelName: " + GetChannelNameFromIndex(n));
                                if (MC_AXCONF_MACHAX_USED[GetChannelNameFromIndex(n), k] != 0)
                                {
                                    Console.WriteLine();
                                    cbArray[MC_AXCONF_MACHAX_USED[GetChannelNameFromIndex(n), k]].Checked = true;
                                }
                            }
                            k++;
                        }
                        // The label is widened to 40 so that axis names are not clipped.
                        LabelArray[i - 100].Width = 40;
                        LabelArray[i - 100].Text = MN_AXCONF_MACHAX_NAME[j];
                        // "1" means rotary. A rotary axis with both limits beyond ±1E+08 shows
                        // Spindle when it has a spindle number and InfRot otherwise. Finite rotary
                        // axes show Rot and all others Linear.
                        if (strJointType[i - 100] == "1")
                        {
                            if (nAxisLimitPlus[i - 100] >= 1E+08 && nAxisLimitMinus[i - 100] <= -1E+08)
                            {
                                if (nAxisIsSpindle[i - 100] != 0)
                                {
                                    LabelArrayType[i - 100].Text = "Spindle";
                                }
                                else
                                {
                                    LabelArrayType[i - 100].Text = "InfRot";
                                }
                            }
                            else
                            {
                                LabelArrayType[i - 100].Text = "Rot";
                            }
                        }
                        else
                        {
                            LabelArrayType[i - 100].Text = "Linear";
                        }
                    }
                    else
                    {
                        LabelArray[i - 100].Text = "";
                        LabelArrayType[i - 100].Text = "";
                    }
                    j++;
                    i++;
                }
                // Selects, for each axis, the radio of a row whose channel uses that axis in any
                // slot. Radios of one axis exclude each other, so when several channels use the
                // axis, the last assignment in this loop order stays selected.
                j = 0;
                int nAxis = 1;
                k = nChannelNumber;
                while (nAxis < 32)
                {
                    while (j < 32)
                    {
                        while (k > 0)
                        {
                            // nChannelName[k − 1] converts row k to the channel number that the
                            // usage table is indexed by.
                            if (MC_AXCONF_MACHAX_USED[nChannelName[k - 1], j] == nAxis)
                            {
                                rbArray[k, nAxis].Checked = true;
                            }
                            k--;
                        }
                        k = nChannelNumber;
                        j++;
                    }
                    nAxis++;
                    j = 0;
                    k = nChannelNumber;
                }
                // Fills each row's name boxes. Slot i of channel l that uses machine axis a puts
                // that axis's name into tbArray[l·100 + a]. For example, channel 1 slot 0 using
                // axis 3 fills box 103.
                i = 0;
                int l = 1;
                while (l <= nChannelNumber)
                {
                    while (i < 32)
                    {
                        if (MC_AXCONF_MACHAX_USED[int.Parse(strChannelName[l - 1]), i] != 0)
                        {
                            tbArray[l * 100 + MC_AXCONF_MACHAX_USED[int.Parse(strChannelName[l - 1]), i]].Text = MN_AXCONF_MACHAX_NAME[MC_AXCONF_MACHAX_USED[int.Parse(strChannelName[l - 1]), i]];
                        }
                        // An axis whose master channel is this row's channel also gets its name
                        // here, and its radio moves to this row, overriding the selection made
                        // above.
                        if (nMasterChan[i] != 0 && nMasterChan[i] == int.Parse(strChannelName[l - 1]))
                        {
                            tbArray[l * 100 + i].Text = MN_AXCONF_MACHAX_NAME[i];
                            rbArray[l, i].Checked = true;
                        }
                        Console.WriteLine(MN_AXCONF_MACHAX_NAME[i]);
                        i++;
                    }
                    l++;
                    i = 0;
                }
            }
        }

        /// <summary>
        /// Parses INIContent into the static machine data arrays. Each line is matched by its
        /// machine data prefix, split into words, and stored under the current channel or under the
        /// number taken from "AXn". A parse error shows the offending name and ends the parse,
        /// leaving later values at their defaults. Afterwards it derives the IPO time, fills
        /// defaults and tool carriers, and writes the internal variables log.
        /// </summary>
        public static void ReadArchive_for_XML()
        {
            // These labels belong to no form and only hold text. The dialog shows the values set
            // by Read_NCArchive.
            Label mainMachineControllerCycleTime = new Label();
            Label mainMachineIpoCycleTime = new Label();
            Label mainMachineUnitOfMeasurement = new Label();
            Label mainMachineMotionPrecision = new Label();
            int nActual_Channel = 1;
            int j = 0;
            int i = 0;
            // An empty INIContent leaves every array unchanged, and the caller goes on with
            // defaults.
            if (INIContent.Count == 0)
            {
                return;
            }
            strZeile = INIContent[j];
            if (strZeile.Contains("CHANDATA("))
            {
                nActual_Channel = GetActiveChannel(strZeile);
            }
            checked
            {
                if (strZeile.Trim().LastIndexOf(" ") != 0)
                {
                    a = strZeile.LastIndexOf(" ");
                    if (a > 10)
                    {
                        strZeile = strZeile.Substring(0, a);
                    }
                    n = strZeile.Trim().Length;
                }
                foreach (string strElem in INIContent)
                {
                    strZeile = strElem.ToString();
                    if (strZeile != null)
                    {
                        // The split removes brackets, quotes, commas and "=".
                        // `$MA_POS_LIMIT_MINUS[AX1]=-500` gives words[2] = "AX1" and words[3] =
                        // "-500".
                        words = strZeile.Split(new char[] { ' ', '[', ']', '=', '(', ')', ',', '"' }, StringSplitOptions.RemoveEmptyEntries);
                    }
                    // A CHANDATA line sets the channel used for every following channel-specific
                    // entry, until the next CHANDATA line.
                    if (strZeile.Contains("CHANDATA("))
                    {
                        nActual_Channel = int.Parse(words[1]);
                    }
                    // Axis names go to index + 1. A value that still contains an apostrophe is not
                    // stored. On error, words[1], the machine data name, is reported.
                    if (strZeile.IndexOf("N10000 $MN_AXCONF_MACHAX_NAME_TAB") == 0)
                    {
                        try
                        {
                            if (words.Count() > 3 && !words[3].Contains("'"))
                            {
                                MN_AXCONF_MACHAX_NAME[int.Parse(words[2]) + 1] = words[3];
                            }
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    // Stored under the current channel and table index. Write_XML emits these
                    // entries in pairs.
                    if (strZeile.IndexOf("N10712 $MN_NC_USER_CODE_CONF_NAME_TAB") == 0 && words.Length > 3)
                    {
                        MN_NC_USER_CODE_CONF_NAME_TAB[nActual_Channel, int.Parse(words[2])] = words[3];
                    }
                    // Any value other than 'H0' marks a partial export. The user is warned, and
                    // parsing continues.
                    if (strZeile.IndexOf("N11210 $MN_UPLOAD_MD_CHANGES_ONLY") == 0 && words[2] != "'H0'")
                    {
                        MessageBox.Show("This nc archive is not a complete archive, it is an incremental export of the machine tool!", "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    }
                    // Master spindle number of the current channel. Write_XML matches it against
                    // spindle numbers.
                    if (strZeile.IndexOf("N20090 $MC_SPIND_DEF_MASTER_SPIND") == 0)
                    {
                        try
                        {
                            nMainspindle[nActual_Channel] = int.Parse(words[2]);
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    // Stored under the current channel and G-code group index.
                    if (strZeile.IndexOf("N20150 $MC_GCODE_RESET_VALUES") == 0)
                    {
                        MC_GCODE_RESET_VALUES[nActual_Channel, int.Parse(words[2])] = int.Parse(words[3]);
                    }
                    if (strZeile.IndexOf("N30300 $MA_IS_ROT_AX") == 0)
                    {
                        try
                        {
                            // words[2] is "AXn"; Substring(2) leaves the axis number. "AX12"
                            // stores at index 12.
                            strJointType[int.Parse(words[2].Substring(2))] = words[3];
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    // Stored as text; btn_Click compares it with "1".
                    if (strZeile.IndexOf("N30310 $MA_ROT_IS_MODULO") == 0)
                    {
                        strJointTypeIsModulo[int.Parse(words[2].Substring(2))] = words[3];
                    }
                    if (strZeile.IndexOf("N30330 $MA_MODULO_RANGE") == 0)
                    {
                        strModuloRange[int.Parse(words[2].Substring(2))] = words[3];
                    }
                    if (strZeile.IndexOf("N30340 $MA_MODULO_RANGE_START") == 0)
                    {
                        strModuloStartValue[int.Parse(words[2].Substring(2))] = words[3];
                    }
                    // Master channel of each axis. It places axis names into the matching grid
                    // row.
                    if (strZeile.IndexOf("N30550 $MA_AXCONF_ASSIGN_MASTER_CHAN") == 0)
                    {
                        try
                        {
                            nMasterChan[int.Parse(words[2].Substring(2))] = int.Parse(words[3]);
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    // Spindle number assigned to the axis; 0 means the axis is not a spindle.
                    if (strZeile.IndexOf("N35000 $MA_SPIND_ASSIGN_TO_MACHAX") == 0)
                    {
                        try
                        {
                            nAxisIsSpindle[int.Parse(words[2].Substring(2))] = int.Parse(words[3]);
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    // Each limit is stored raw. Write_XML later chooses hard and soft values per
                    // pair.
                    if (strZeile.IndexOf("N36100 $MA_POS_LIMIT_MINUS[") == 0)
                    {
                        try
                        {
                            nAxisLimitMinus[int.Parse(words[2].Substring(2))] = double.Parse(words[3]);
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    if (strZeile.IndexOf("N36110 $MA_POS_LIMIT_PLUS[") == 0)
                    {
                        try
                        {
                            nAxisLimitPlus[int.Parse(words[2].Substring(2))] = double.Parse(words[3]);
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    // Second limit pair. It is compared with the first to choose the outer and
                    // inner values.
                    if (strZeile.IndexOf("N36120 $MA_POS_LIMIT_MINUS2[") == 0)
                    {
                        try
                        {
                            nAxisLimitMinus2[int.Parse(words[2].Substring(2))] = double.Parse(words[3]);
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    if (strZeile.IndexOf("N36130 $MA_POS_LIMIT_PLUS2") == 0)
                    {
                        try
                        {
                            nAxisLimitPlus2[int.Parse(words[2].Substring(2))] = double.Parse(words[3]);
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    // Stored raw. For linear axes Write_XML divides by 60 and applies the scaling
                    // factor.
                    if (strZeile.IndexOf("N32000 $MA_MAX_AX_VELO") == 0)
                    {
                        try
                        {
                            nMaxVelo[int.Parse(words[2].Substring(2))] = double.Parse(words[3]);
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    // Two forms exist. `[0,AX3]=2` splits into the number, the axis in words[3]
                    // and the value in words[4], while `[AX3]=2` uses words[2] and words[3]. Only
                    // index 0 of the first form is read.
                    if (strZeile.IndexOf("N32300 $MA_MAX_AX_ACCEL[0") == 0)
                    {
                        try
                        {
                            nMaxAccel[int.Parse(words[3].Substring(2))] = double.Parse(words[4]);
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    if (strZeile.IndexOf("N32300 $MA_MAX_AX_ACCEL[AX") == 0)
                    {
                        try
                        {
                            nMaxAccel[int.Parse(words[2].Substring(2))] = double.Parse(words[3]);
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    // Only the [0,AXn] form is read. It goes to the Kv value of the axis.
                    if (strZeile.IndexOf("N32200 $MA_POSCTRL_GAIN[0") == 0)
                    {
                        try
                        {
                            nKV[int.Parse(words[3].Substring(2))] = double.Parse(words[4]);
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    // The fine and coarse stop limits become Precision and CoarsePrecision in the
                    // XML.
                    if (strZeile.IndexOf("N36010 $MA_STOP_LIMIT_FINE") == 0)
                    {
                        try
                        {
                            nLimitFine[int.Parse(words[2].Substring(2))] = double.Parse(words[3]);
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    if (strZeile.IndexOf("N36000 $MA_STOP_LIMIT_COARSE") == 0)
                    {
                        try
                        {
                            nLimitCoarse[int.Parse(words[2].Substring(2))] = double.Parse(words[3]);
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    // Jerk uses the same two key forms as acceleration.
                    if (strZeile.IndexOf("N32431 $MA_MAX_AX_JERK[0") == 0)
                    {
                        try
                        {
                            nJerk[int.Parse(words[3].Substring(2))] = double.Parse(words[4]);
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    if (strZeile.IndexOf("N32431 $MA_MAX_AX_JERK[AX") == 0)
                    {
                        try
                        {
                            nJerk[int.Parse(words[2].Substring(2))] = double.Parse(words[3]);
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    // Stored in nJump. Write_XML derives the jump from (factor − 1) × IPO time ×
                    // acceleration.
                    if (strZeile.IndexOf("N32310 $MA_MAX_ACCEL_OVL_FACTOR[0") == 0)
                    {
                        try
                        {
                            nJump[int.Parse(words[3].Substring(2))] = double.Parse(words[4]);
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    if (strZeile.IndexOf("N32310 $MA_MAX_ACCEL_OVL_FACTOR[AX") == 0)
                    {
                        try
                        {
                            nJump[int.Parse(words[2].Substring(2))] = double.Parse(words[3]);
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    // The cycle time is read before the ratio, and the IPO value below is only
                    // final after the loop.
                    if (strZeile.IndexOf("N10050 $MN_SYSCLOCK_CYCLE_TIME") == 0)
                    {
                        try
                        {
                            nCYCLE_TIME = double.Parse(words[2]);
                            mainMachineControllerCycleTime.Text = (nCYCLE_TIME * 1000.0).ToString();
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    // The interim IPO time in seconds is cycle × ratio. If this line comes before
                    // the cycle time, the product uses the old cycle value until the loop ends.
                    if (strZeile.IndexOf("N10070 $MN_IPO_SYSCLOCK_TIME_RATIO") == 0)
                    {
                        try
                        {
                            nIPO_TIME_RATIO = int.Parse(words[2]);
                            nIPO_CYCLE_TIME = nCYCLE_TIME * nIPO_TIME_RATIO;
                            mainMachineIpoCycleTime.Text = (nCYCLE_TIME * nIPO_TIME_RATIO * 1000.0).ToString();
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    // The directly configured IPO time is kept in nIPO_CYCLE_TIME_MD. It is used
                    // after the loop only when cycle × ratio is zero.
                    if (strZeile.IndexOf("N10071 $MN_IPO_CYCLE_TIME") == 0)
                    {
                        try
                        {
                            nIPO_CYCLE_TIME = double.Parse(words[2]);
                            nIPO_CYCLE_TIME_MD = nIPO_CYCLE_TIME;
                            mainMachineIpoCycleTime.Text = (nCYCLE_TIME * 1000.0).ToString();
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    // The circle error constant becomes the motion precision, which is shown and
                    // written multiplied by the scaling factor.
                    if (strZeile.IndexOf("N21000 $MC_CIRCLE_ERROR_CONST") == 0)
                    {
                        try
                        {
                            nMotionPrecision = double.Parse(words[2]);
                            mainMachineMotionPrecision.Text = (nMotionPrecision * nScalingFactor).ToString();
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    // Look-ahead block count. It goes only to the internal variables log.
                    if (strZeile.IndexOf("N29000 $OC_LOOKAH_NUM_CHECKED_BLOCKS") == 0)
                    {
                        try
                        {
                            nLookAhead = int.Parse(words[2]);
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    // Channel slot to machine axis number for the current channel. Almost every
                    // later channel/axis lookup goes through this table.
                    if (strZeile.IndexOf("N20070 $MC_AXCONF_MACHAX_USED[") == 0)
                    {
                        try
                        {
                            MC_AXCONF_MACHAX_USED[nActual_Channel, int.Parse(words[2])] = int.Parse(words[3]);
                            Console.WriteLine("MC_AXCONF_MACHAX_USED[" + nActual_Channel + ", " + words[2] + "] = " + words[3]);
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    // A parse error here is reported but does not end the parse, unlike the other
                    // entries.
                    if (strZeile.IndexOf("N52206 $MCS_AXIS_USAGE[") == 0)
                    {
                        try
                        {
                            MCS_AXIS_USAGE[nActual_Channel, int.Parse(words[2])] = int.Parse(words[3]);
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                        }
                    }
                    // For carrier indices below 9998, value 1 marks CHAIN and 3 marks TURRET.
                    // Other values leave the type unset.
                    if (strZeile.IndexOf("$TC_MAP1[") == 0)
                    {
                        try
                        {
                            nIndex = words[1];
                            // nIndex keeps the magazine index as text and is parsed again for each
                            // access.
                            if (int.Parse(nIndex) < 9998)
                            {
                                if (words[2] == "1")
                                {
                                    TOOLCARRIERTYPE[int.Parse(nIndex)] = "CHAIN";
                                }
                                if (words[2] == "3")
                                {
                                    TOOLCARRIERTYPE[int.Parse(nIndex)] = "TURRET";
                                }
                            }
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    // Slot counts are read for indices below 30. The carrier type must already be
                    // known, so the $TC_MAP1 line has to come first.
                    if (strZeile.IndexOf("$TC_MAP7[") == 0)
                    {
                        try
                        {
                            nIndex = words[1];
                            if (int.Parse(nIndex) < 30)
                            {
                                n = int.Parse(words[2]);
                                if (TOOLCARRIERTYPE[int.Parse(nIndex)] == "TURRET")
                                {
                                    // A turret with more than 20 places stores half the number: 24
                                    // becomes 12, while 16 stays 16.
                                    if (n > 20)
                                    {
                                        NUMBEROFSLOTS[int.Parse(nIndex)] = n / 2;
                                    }
                                    else
                                    {
                                        NUMBEROFSLOTS[int.Parse(nIndex)] = n;
                                    }
                                }
                                else
                                {
                                    NUMBEROFSLOTS[int.Parse(nIndex)] = n;
                                }
                            }
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    // Geometry axis entry [channel, 0..2], holding a 1-based channel slot.
                    if (strZeile.Contains("N20050 $MC_AXCONF_GEOAX_ASSIGN_TAB["))
                    {
                        try
                        {
                            nGeoAxes[nActual_Channel, int.Parse(words[2])] = int.Parse(words[3]);
                            Console.WriteLine("nGeoAxes=" + nActual_Channel + " , " + words[2] + " ; " + words[3]);
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    // Channel axis names are stored only when a name is present.
                    if (strZeile.Contains("N20080 $MC_AXCONF_CHANAX_NAME_TAB["))
                    {
                        try
                        {
                            if (words.Count() > 3)
                            {
                                MC_AXCONF_CHANAX_NAME[nActual_Channel, int.Parse(words[2])] = words[3];
                            }
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    // "1" gives metric with factor 1 and "0" gives inch with factor 25.4. Other
                    // values leave both unchanged.
                    if (strZeile.IndexOf("N10240 $MN_SCALING_SYSTEM_IS_METRIC") == 0)
                    {
                        try
                        {
                            if (words[2] == "1")
                            {
                                nScalingFactor = 1.0;
                                mainMachineUnitOfMeasurement.Text = "Metric";
                                nSCALING_SYSTEM_IS_METRIC = 1;
                            }
                            if (words[2] == "0")
                            {
                                nScalingFactor = 25.4;
                                mainMachineUnitOfMeasurement.Text = "Inch";
                                nSCALING_SYSTEM_IS_METRIC = 0;
                            }
                        }
                        catch (Exception)
                        {
                            ShowErrorMessage(words[1]);
                            return;
                        }
                    }
                    // A second channel update through GetActiveChannel, which also overwrites the
                    // shared words array.
                    if (strZeile.Contains("CHANDATA("))
                    {
                        nActual_Channel = GetActiveChannel(strZeile);
                    }
                }
                // Logs the parsed values to debug\CheckInternalVariables.log before defaults are
                // applied.
                WriteInternalVariables();
                // From here on nIPO_CYCLE_TIME is in milliseconds: 0.002 × 2 × 1000 = 4. When the
                // product is zero, the directly configured value is used as it stands.
                if (0.0 == nCYCLE_TIME * nIPO_TIME_RATIO)
                {
                    nIPO_CYCLE_TIME = nIPO_CYCLE_TIME_MD;
                    mainMachineIpoCycleTime.Text = nIPO_CYCLE_TIME.ToString();
                }
                else
                {
                    nIPO_CYCLE_TIME = nCYCLE_TIME * nIPO_TIME_RATIO * 1000.0;
                    mainMachineIpoCycleTime.Text = nIPO_CYCLE_TIME.ToString();
                }
                // Missing motion precision falls back to 0.01 after a warning.
                if (0.0 == nMotionPrecision)
                {
                    MessageBox.Show("This is not an entire nc archive! Motion precision will be set to default value 0.01 mm.");
                    nMotionPrecision = 0.01;
                    mainMachineMotionPrecision.Text = (nMotionPrecision * nScalingFactor).ToString();
                }
                // For each channel, the slot whose usage is 1 names the tool carrier axis. The
                // last such slot wins.
                n = 0;
                for (j = 1; j < nChannelNumber + 1; j++)
                {
                    while (n < 32)
                    {
                        if (MCS_AXIS_USAGE[j, n] == 1)
                        {
                            TOOLCARRIER[j] = MN_AXCONF_MACHAX_NAME[MC_AXCONF_MACHAX_USED[j, n]];
                            Console.WriteLine("ToolCarrier(" + j + ")=" + TOOLCARRIER[j]);
                        }
                        n++;
                    }
                    n = 0;
                }
                // Guarantees a non-zero factor for all later multiplications when the archive set
                // no unit.
                if (nScalingFactor == 0.0)
                {
                    nScalingFactor = 1.0;
                }
                string[] strUnknown_MD = new string[10];
                string strMessage = "";
                int nCounter = 0;
                if (nMotionPrecision == 0.0)
                {
                    strUnknown_MD[nCounter] = "Motion Precision (default of 0.01 will be set)";
                    nCounter = nCounter + 1;
                }
                if (mainMachineUnitOfMeasurement.Text == "Unknown")
                {
                    strUnknown_MD[nCounter] = "Measuring Unit (default metric will be set)";
                    mainMachineUnitOfMeasurement.Text = "Metric";
                    mainMachineUnitOfMeasurement.BackColor = Color.White;
                    nCounter = nCounter + 1;
                }
                if (nCounter != 0)
                {
                    while (i < nCounter)
                    {
                        strMessage = strMessage + Environment.NewLine + strUnknown_MD[i];
                        i = i + 1;
                    }
                    MessageBox.Show("No information available about:" + strMessage);
                }
            }
        }

        /// <summary>
        /// Shows the machine data name that failed to parse. Callers return after it, except for
        /// the axis usage entry.
        /// </summary>
        public static void ShowErrorMessage(string strMD)
        {
            MessageBox.Show("Check your ARC file!" + Environment.NewLine + strMD);
        }

        /// <summary>
        /// "CHANDATA(3)" splits on the parentheses into ["CHANDATA", "3", ""], giving 3. It
        /// overwrites the shared words array.
        /// </summary>
        public static int GetActiveChannel(string strZeile)
        {
            words = strZeile.Split(new char[] { '(', ')' });
            return int.Parse(words[1]);
        }

        /// <summary>
        /// Writes &lt;machine&gt;.xml to TEMP, then one &lt;machine&gt;-&lt;channel&gt;.ini per
        /// checked channel into the archive folder. The XML holds common settings, system and OEM
        /// variables, transformations, the axes chosen by bResult, channels from the grid, methods
        /// and linked CCF names. It relies on Read_NCArchive having filled the arrays and on
        /// BtCreate_Click having set bResult and the grid names.
        /// </summary>
        public void Write_XML()
        {
            int j = 1;
            c = 1;
            // EncodeXML passes this file to the encoders, and TidyUp deletes it afterwards.
            XmlWriter xmlWriter = XmlWriter.Create(strTempFolder + "\\" + strMachineName + ".xml");
            xmlWriter.WriteStartDocument();
            xmlWriter.WriteStartElement("DAT");
            // With the author key enabled, its trimmed text is added as the OwnerKey attribute on
            // the root element.
            if (cbAuthorKey.Checked)
            {
                xmlWriter.WriteAttributeString("OwnerKey", AuthorKey.Text.Trim());
            }
            xmlWriter.WriteElementString("Version", "1.0");
            xmlWriter.WriteElementString("Controller", "S840D");
            xmlWriter.WriteElementString("Implementation", ImplementationType.Text);
            xmlWriter.WriteElementString("MachineName", tbMachineName.Text);
            xmlWriter.WriteStartElement("CommonConfiguration");
            checked
            {
                // T is written in seconds from the millisecond value: 4 becomes 0.004.
                xmlWriter.WriteElementString("T", (nIPO_CYCLE_TIME / 1000.0).ToString());
                // A zero precision is written as the fixed default; otherwise the value is
                // multiplied by the scaling factor.
                if (nMotionPrecision == 0.0)
                {
                    xmlWriter.WriteElementString("MotionPrecision", "0.01");
                }
                else
                {
                    xmlWriter.WriteElementString("MotionPrecision", (nMotionPrecision * nScalingFactor).ToString());
                }
                // Each line of the variable files has the form "NAME, TYPE[, dim, ...]". Lines
                // starting with ";" are skipped, and reading stops at M17 or end of file. Lines
                // are upper-cased, so names arrive in capitals.
                if (System.IO.File.Exists(strAppPath + "\\cfg\\" + strNXVersion + "\\NCVariables.txt") || System.IO.File.Exists(strAppPath + "\\cfg\\" + strNXVersion + "\\GlobalNCVariables.txt"))
                {
                    xmlWriter.WriteStartElement("SystemVariables");
                    if (System.IO.File.Exists(strAppPath + "\\cfg\\" + strNXVersion + "\\NCVariables.txt"))
                    {
                        StreamReader streamReader = new StreamReader(strAppPath + "\\cfg\\" + strNXVersion + "\\NCVariables.txt");
                        strZeile = streamReader.ReadLine().ToUpper();
                        while (strZeile != null && strZeile != "M17")
                        {
                            if (strZeile.IndexOf(";") != 0 && strZeile.Length > 0)
                            {
                                words = strZeile.Split(',');
                                string strVariable = words[0].Trim();
                                string strVarType = words[1].Trim();
                                xmlWriter.WriteStartElement("Variable");
                                xmlWriter.WriteAttributeString("Accessibility", "Visible");
                                xmlWriter.WriteElementString("Name", strVariable);
                                xmlWriter.WriteStartElement("Type");
                                // With dimensions, "R, REAL, 10" nests Type/SmartArray/Dim
                                // 10/Type/BasicType REAL. The first end closes the inner Type, two
                                // more close SmartArray and the outer Type, and the last closes
                                // Variable.
                                if (words.Count() > 2)
                                {
                                    xmlWriter.WriteStartElement("SmartArray");
                                    j = 2;
                                    while (j < words.Count())
                                    {
                                        xmlWriter.WriteElementString("Dim", words[j].Trim());
                                        j++;
                                    }
                                    xmlWriter.WriteStartElement("Type");
                                }
                                xmlWriter.WriteElementString("BasicType", strVarType);
                                xmlWriter.WriteEndElement();
                                if (words.Count() > 2)
                                {
                                    xmlWriter.WriteEndElement();
                                    xmlWriter.WriteEndElement();
                                }
                                xmlWriter.WriteEndElement();
                                strZeile = "";
                                strVarType = "";
                            }
                            strZeile = streamReader.ReadLine()?.ToUpper();
                        }
                        streamReader.Close();
                    }
                    // Same format and nesting as the file above, written as GlobalVariable
                    // elements.
                    if (System.IO.File.Exists(strAppPath + "\\cfg\\" + strNXVersion + "\\GlobalNCVariables.txt"))
                    {
                        StreamReader streamReader2 = new StreamReader(strAppPath + "\\cfg\\" + strNXVersion + "\\GlobalNCVariables.txt");
                        strZeile = streamReader2.ReadLine().ToUpper();
                        while (strZeile != null && strZeile != "M17")
                        {
                            if (strZeile.IndexOf(";") != 0 && strZeile.Length > 0)
                            {
                                words = strZeile.Split(',');
                                string strVariable = words[0].Trim();
                                string strVarType = words[1].Trim();
                                xmlWriter.WriteStartElement("GlobalVariable");
                                xmlWriter.WriteAttributeString("Accessibility", "Visible");
                                xmlWriter.WriteElementString("Name", strVariable);
                                xmlWriter.WriteStartElement("Type");
                                if (words.Count() > 2)
                                {
                                    xmlWriter.WriteStartElement("SmartArray");
                                    j = 2;
                                    while (j < words.Count())
                                    {
                                        xmlWriter.WriteElementString("Dim", words[j].Trim());
                                        j++;
                                    }
                                    xmlWriter.WriteStartElement("Type");
                                }
                                xmlWriter.WriteElementString("BasicType", strVarType);
                                xmlWriter.WriteEndElement();
                                if (words.Count() > 2)
                                {
                                    xmlWriter.WriteEndElement();
                                    xmlWriter.WriteEndElement();
                                }
                                xmlWriter.WriteEndElement();
                                strZeile = "";
                                strVarType = "";
                            }
                            strZeile = streamReader2.ReadLine()?.ToUpper();
                        }
                        streamReader2.Close();
                    }
                    xmlWriter.WriteEndElement();
                }
                // Writes GV_strMachineType from the selected machine kind. The MT kind also writes
                // the two distances as quoted strings.
                if (strOEMName == "Chiron")
                {
                    xmlWriter.WriteStartElement("GlobalVariables");
                    xmlWriter.WriteStartElement("Variable");
                    xmlWriter.WriteAttributeString("Accessibility", "Editable");
                    xmlWriter.WriteElementString("Name", "GV_strMachineType");
                    if (Chiron.RadioButton1.Checked)
                    {
                        xmlWriter.WriteElementString("DefaultValue", "\"FZ\"");
                    }
                    if (Chiron.RadioButton2.Checked)
                    {
                        xmlWriter.WriteElementString("DefaultValue", "\"DZ\"");
                    }
                    if (Chiron.RadioButton3.Checked)
                    {
                        xmlWriter.WriteElementString("DefaultValue", "\"MT\"");
                    }
                    xmlWriter.WriteEndElement();
                    // The distance variables exist only for the MT kind.
                    if (Chiron.RadioButton3.Checked)
                    {
                        xmlWriter.WriteStartElement("Variable");
                        xmlWriter.WriteAttributeString("Accessibility", "Editable");
                        xmlWriter.WriteElementString("Name", "GV_dDistanceX");
                        xmlWriter.WriteElementString("DefaultValue", "\"" + Chiron.TextBox1.Text + "\"");
                        xmlWriter.WriteEndElement();
                        xmlWriter.WriteStartElement("Variable");
                        xmlWriter.WriteAttributeString("Accessibility", "Editable");
                        xmlWriter.WriteElementString("Name", "GV_dDistanceZ");
                        xmlWriter.WriteElementString("DefaultValue", "\"" + Chiron.TextBox2.Text + "\"");
                        xmlWriter.WriteEndElement();
                    }
                    xmlWriter.WriteEndElement();
                }
                // Global variables for the listed BRARIVEL machine types: the version string, the
                // machine type, and optional orientation, transformation flags and tool carrier
                // length.
                if (strOEMName == "BRARIVEL" && (BRARIVEL.rbCTX_NTX.Checked || BRARIVEL.rbDuoblockHTxC.Checked || BRARIVEL.rbDuoblockTTxC.Checked || BRARIVEL.rbMonoblockTTxC.Checked))
                {
                    xmlWriter.WriteStartElement("GlobalVariables");
                    xmlWriter.WriteStartElement("Variable");
                    xmlWriter.WriteAttributeString("Accessibility", "Editable");
                    xmlWriter.WriteElementString("Name", "GV_strNXVersion");
                    xmlWriter.WriteElementString("DefaultValue", "\"" + strNXVersion + "\"");
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteStartElement("Variable");
                    xmlWriter.WriteAttributeString("Accessibility", "Editable");
                    xmlWriter.WriteElementString("Name", "GV_MachineType");
                    if (BRARIVEL.rbCTX_NTX.Checked)
                    {
                        xmlWriter.WriteElementString("DefaultValue", "\"CTX\"");
                    }
                    if (BRARIVEL.rbDuoblockHTxC.Checked)
                    {
                        xmlWriter.WriteElementString("DefaultValue", "\"dB_HTxC\"");
                    }
                    if (BRARIVEL.rbDuoblockTTxC.Checked)
                    {
                        xmlWriter.WriteElementString("DefaultValue", "\"dB_TTxC\"");
                    }
                    if (BRARIVEL.rbMonoblockTTxC.Checked)
                    {
                        xmlWriter.WriteElementString("DefaultValue", "\"mB_TTxC\"");
                    }
                    xmlWriter.WriteEndElement();
                    // Added only when the option is ticked; otherwise the variable is left out.
                    if (BRARIVEL.cbRev1ToolOrientation.Checked)
                    {
                        xmlWriter.WriteStartElement("Variable");
                        xmlWriter.WriteAttributeString("Accessibility", "Editable");
                        xmlWriter.WriteElementString("Name", "GV_Rev1ToolOrientation");
                        xmlWriter.WriteElementString("DefaultValue", "\"Horizontal\"");
                        xmlWriter.WriteEndElement();
                    }
                    if (BRARIVEL.rbCTX_NTX.Checked && BRARIVEL.cbTrans45Trafo.Checked)
                    {
                        xmlWriter.WriteStartElement("Variable");
                        xmlWriter.WriteAttributeString("Accessibility", "Editable");
                        xmlWriter.WriteElementString("Name", "GV_ActivateTransY_45");
                        xmlWriter.WriteElementString("DefaultValue", "TRUE");
                        xmlWriter.WriteEndElement();
                    }
                    if (BRARIVEL.rbCTX_NTX.Checked && BRARIVEL.cbTrans60Trafo.Checked)
                    {
                        xmlWriter.WriteStartElement("Variable");
                        xmlWriter.WriteAttributeString("Accessibility", "Editable");
                        xmlWriter.WriteElementString("Name", "GV_ActivateTransY_60");
                        xmlWriter.WriteElementString("DefaultValue", "TRUE");
                        xmlWriter.WriteEndElement();
                    }
                    if (BRARIVEL.rbCTX_NTX.Checked && BRARIVEL.cbToolCarrierLength.Checked)
                    {
                        xmlWriter.WriteStartElement("Variable");
                        xmlWriter.WriteAttributeString("Accessibility", "Editable");
                        xmlWriter.WriteElementString("Name", "GV_ToolCarrierLength");
                        xmlWriter.WriteElementString("DefaultValue", BRARIVEL.tbToolCarrierLength.Text);
                        xmlWriter.WriteEndElement();
                    }
                    xmlWriter.WriteEndElement();
                }
                // Fixed transformation list for the CTX/NTX type. The expression strings are
                // written verbatim, in this order, with the optional TRANSY trafos placed between
                // the frame entries.
                if (strOEMName == "BRARIVEL" && BRARIVEL.rbCTX_NTX.Checked)
                {
                    xmlWriter.WriteStartElement("Transformations");
                    xmlWriter.WriteElementString("LinearTrafo", "$TOOL");
                    xmlWriter.WriteElementString("LinearTrafo", "B-HEAD");
                    xmlWriter.WriteElementString("LinearTrafo", "PARTFRAME");
                    xmlWriter.WriteElementString("LinearTrafo", "SETFRAME");
                    xmlWriter.WriteElementString("LinearTrafo", "BASE");
                    xmlWriter.WriteElementString("LinearTrafo", "FIXED");
                    xmlWriter.WriteElementString("LinearTrafo", "TOOLFRAME");
                    xmlWriter.WriteElementString("LinearTrafo", "WPFRAME");
                    // The optional trafos are included only when their check boxes are ticked.
                    if (BRARIVEL.cbTrans45Trafo.Checked)
                    {
                        xmlWriter.WriteStartElement("Trafo");
                        xmlWriter.WriteElementString("Name", "TRANSY_45");
                        xmlWriter.WriteStartElement("Joint");
                        xmlWriter.WriteElementString("Name", "X1");
                        xmlWriter.WriteElementString("PieceToMachine", "X1+Y1*TAN(45)");
                        xmlWriter.WriteElementString("MachineToPiece", "X1-Y1*SIN(45)");
                        xmlWriter.WriteEndElement();
                        xmlWriter.WriteStartElement("Joint");
                        xmlWriter.WriteElementString("Name", "Y1");
                        xmlWriter.WriteElementString("PieceToMachine", "Y1/SIN(45)");
                        xmlWriter.WriteElementString("MachineToPiece", "Y1*SIN(45)");
                        xmlWriter.WriteEndElement();
                        xmlWriter.WriteStartElement("Joint");
                        xmlWriter.WriteElementString("Name", "Z1");
                        xmlWriter.WriteElementString("PieceToMachine", "Z1");
                        xmlWriter.WriteElementString("MachineToPiece", "Z1");
                        xmlWriter.WriteEndElement();
                        xmlWriter.WriteEndElement();
                    }
                    if (BRARIVEL.cbTrans60Trafo.Checked)
                    {
                        xmlWriter.WriteStartElement("Trafo");
                        xmlWriter.WriteElementString("Name", "TRANSY_60");
                        xmlWriter.WriteStartElement("Joint");
                        xmlWriter.WriteElementString("Name", "X1");
                        xmlWriter.WriteElementString("PieceToMachine", "X1+Y1*TAN(30);");
                        xmlWriter.WriteElementString("MachineToPiece", "X1-Y1*SIN(30);");
                        xmlWriter.WriteEndElement();
                        xmlWriter.WriteStartElement("Joint");
                        xmlWriter.WriteElementString("Name", "Y1");
                        xmlWriter.WriteElementString("PieceToMachine", "Y1/SIN(60);");
                        xmlWriter.WriteElementString("MachineToPiece", "Y1*SIN(60);");
                        xmlWriter.WriteEndElement();
                        xmlWriter.WriteStartElement("Joint");
                        xmlWriter.WriteElementString("Name", "Z1");
                        xmlWriter.WriteElementString("PieceToMachine", "Z1");
                        xmlWriter.WriteElementString("MachineToPiece", "Z1");
                        xmlWriter.WriteEndElement();
                        xmlWriter.WriteEndElement();
                    }
                    xmlWriter.WriteElementString("LinearTrafo", "TRANS");
                    xmlWriter.WriteElementString("LinearTrafo", "CYCFRAME");
                    xmlWriter.WriteStartElement("Trafo");
                    xmlWriter.WriteElementString("Name", "TRANSMIT1");
                    xmlWriter.WriteStartElement("Joint");
                    xmlWriter.WriteElementString("Name", "C4");
                    xmlWriter.WriteElementString("PieceToMachine", "ATAN2(Y1,X1);");
                    xmlWriter.WriteElementString("MachineToPiece", "0.0");
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteStartElement("Joint");
                    xmlWriter.WriteElementString("Name", "X1");
                    xmlWriter.WriteElementString("PieceToMachine", "SQRT(X1*X1+Y1*Y1);");
                    xmlWriter.WriteElementString("MachineToPiece", "X1*COS(C4);");
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteStartElement("Joint");
                    xmlWriter.WriteElementString("Name", "Y1");
                    xmlWriter.WriteElementString("PieceToMachine", "0.0");
                    xmlWriter.WriteElementString("MachineToPiece", "X1*SIN(C4);");
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteStartElement("Trafo");
                    xmlWriter.WriteElementString("Name", "TRANSMIT2");
                    xmlWriter.WriteStartElement("Joint");
                    xmlWriter.WriteElementString("Name", "C3");
                    xmlWriter.WriteElementString("PieceToMachine", "ATAN2(Y1,X1);");
                    xmlWriter.WriteElementString("MachineToPiece", "0.0");
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteStartElement("Joint");
                    xmlWriter.WriteElementString("Name", "X1");
                    xmlWriter.WriteElementString("PieceToMachine", "SQRT(X1*X1+Y1*Y1);");
                    xmlWriter.WriteElementString("MachineToPiece", "X1*COS(C3);");
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteStartElement("Joint");
                    xmlWriter.WriteElementString("Name", "Y1");
                    xmlWriter.WriteElementString("PieceToMachine", "0.0");
                    xmlWriter.WriteElementString("MachineToPiece", "X1*SIN(C3);");
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteStartElement("Trafo");
                    xmlWriter.WriteElementString("Name", "TRANSMIT3");
                    xmlWriter.WriteStartElement("Joint");
                    xmlWriter.WriteElementString("Name", "C4");
                    xmlWriter.WriteElementString("PieceToMachine", "ATAN2(Y2,X2);");
                    xmlWriter.WriteElementString("MachineToPiece", "0.0");
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteStartElement("Joint");
                    xmlWriter.WriteElementString("Name", "X2");
                    xmlWriter.WriteElementString("PieceToMachine", "SQRT(X2*X2+Y2*Y2);");
                    xmlWriter.WriteElementString("MachineToPiece", "X2*COS(C4);");
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteStartElement("Joint");
                    xmlWriter.WriteElementString("Name", "Y2");
                    xmlWriter.WriteElementString("PieceToMachine", "0.0");
                    xmlWriter.WriteElementString("MachineToPiece", "X2*SIN(C4)");
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteStartElement("Trafo");
                    xmlWriter.WriteElementString("Name", "TRANSMIT4");
                    xmlWriter.WriteStartElement("Joint");
                    xmlWriter.WriteElementString("Name", "C3");
                    xmlWriter.WriteElementString("PieceToMachine", "ATAN2(Y2,X2)");
                    xmlWriter.WriteElementString("MachineToPiece", "0.0");
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteStartElement("Joint");
                    xmlWriter.WriteElementString("Name", "X2");
                    xmlWriter.WriteElementString("PieceToMachine", "SQRT(X2*X2+Y2*Y2)");
                    xmlWriter.WriteElementString("MachineToPiece", "X2*COS(C3)");
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteStartElement("Joint");
                    xmlWriter.WriteElementString("Name", "Y2");
                    xmlWriter.WriteElementString("PieceToMachine", "0.0");
                    xmlWriter.WriteElementString("MachineToPiece", "X2*SIN(C3)");
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteStartElement("Trafo");
                    xmlWriter.WriteElementString("Name", "TRACYL");
                    xmlWriter.WriteStartElement("Joint");
                    xmlWriter.WriteElementString("Name", "Y");
                    xmlWriter.WriteElementString("PieceToMachine", "0.0");
                    xmlWriter.WriteElementString("MachineToPiece", "PI*getVariable(\"SPLM_dTRACYLRadius\");*C/180.0");
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteStartElement("Joint");
                    xmlWriter.WriteElementString("Name", "C");
                    xmlWriter.WriteElementString("PieceToMachine", "Y*180.0/(PI*getVariable(\"SPLM_dTRACYLRadius\");)");
                    xmlWriter.WriteElementString("MachineToPiece", "0.0");
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteEndElement();
                }
                // Transformation list for the block-type machines. Which $TOOL and laser entries
                // appear, and where, depends on the selected variant.
                if (strOEMName == "BRARIVEL" && (BRARIVEL.rbDuoblockHTxC.Checked || BRARIVEL.rbDuoblockTTxC.Checked || BRARIVEL.rbMonoblockTTxC.Checked))
                {
                    xmlWriter.WriteStartElement("Transformations");
                    if (BRARIVEL.rbMonoblockTTxC.Checked || BRARIVEL.rbDuoblockTTxC.Checked)
                    {
                        xmlWriter.WriteElementString("LinearTrafo", "$TOOL");
                    }
                    if (BRARIVEL.TurnCycle800.Checked)
                    {
                        xmlWriter.WriteElementString("LinearTrafo", "$P_TRAFRAME_T");
                    }
                    xmlWriter.WriteElementString("LinearTrafo", "PARTFRAME");
                    xmlWriter.WriteElementString("LinearTrafo", "SETFRAME");
                    xmlWriter.WriteElementString("LinearTrafo", "BASE");
                    xmlWriter.WriteElementString("LinearTrafo", "FIXED");
                    xmlWriter.WriteElementString("LinearTrafo", "TOOLFRAME");
                    xmlWriter.WriteElementString("LinearTrafo", "WPFRAME");
                    xmlWriter.WriteElementString("LinearTrafo", "TRANS");
                    xmlWriter.WriteElementString("LinearTrafo", "CYCFRAME");
                    xmlWriter.WriteStartElement("Trafo");
                    xmlWriter.WriteElementString("Name", "TRANSMIT_xTxC");
                    xmlWriter.WriteStartElement("Joint");
                    xmlWriter.WriteElementString("Name", "C");
                    xmlWriter.WriteElementString("PieceToMachine", "ATAN2(Y,X)");
                    xmlWriter.WriteElementString("MachineToPiece", "0.0");
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteStartElement("Joint");
                    xmlWriter.WriteElementString("Name", "X");
                    xmlWriter.WriteElementString("PieceToMachine", "0.0");
                    xmlWriter.WriteElementString("MachineToPiece", "Y*SIN(C)");
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteStartElement("Joint");
                    xmlWriter.WriteElementString("Name", "Y");
                    xmlWriter.WriteElementString("PieceToMachine", "SQRT(X*X+Y*Y)");
                    xmlWriter.WriteElementString("MachineToPiece", "Y*COS(C)");
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteStartElement("Trafo");
                    xmlWriter.WriteElementString("Name", "TRACYL");
                    xmlWriter.WriteStartElement("Joint");
                    xmlWriter.WriteElementString("Name", "Y");
                    xmlWriter.WriteElementString("PieceToMachine", "0.0");
                    xmlWriter.WriteElementString("MachineToPiece", "PI*getVariable(\"SPLM_dTRACYLRadius\")*C/180.0");
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteStartElement("Joint");
                    xmlWriter.WriteElementString("Name", "C");
                    xmlWriter.WriteElementString("PieceToMachine", "Y*180.0/(PI*getVariable(\"SPLM_dTRACYLRadius\"))");
                    xmlWriter.WriteElementString("MachineToPiece", "0.0");
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteEndElement();
                    // The LASER entry comes after TRACYL and only for the monoblock type with
                    // laser.
                    if (BRARIVEL.rbMonoblockTTxC.Checked && BRARIVEL.cbLaser.Checked)
                    {
                        xmlWriter.WriteElementString("LinearTrafo", "LASER");
                    }
                    if (BRARIVEL.rbDuoblockHTxC.Checked)
                    {
                        xmlWriter.WriteElementString("LinearTrafo", "$TOOL");
                    }
                    xmlWriter.WriteEndElement();
                }
                // Weisser machine type and optional tool carrier length.
                if (strOEMName == "Weisser")
                {
                    xmlWriter.WriteStartElement("GlobalVariables");
                    xmlWriter.WriteStartElement("Variable");
                    xmlWriter.WriteAttributeString("Accessibility", "Editable");
                    xmlWriter.WriteElementString("Name", "GV_strMachineType");
                    if (Weisser.RadioButton.Checked)
                    {
                        xmlWriter.WriteElementString("DefaultValue", "ARTERY");
                    }
                    xmlWriter.WriteEndElement();
                    if (Weisser.cbToolCarrierLength.Checked)
                    {
                        xmlWriter.WriteStartElement("Variable");
                        xmlWriter.WriteAttributeString("Accessibility", "Editable");
                        xmlWriter.WriteElementString("Name", "GV_ToolCarrierLength");
                        xmlWriter.WriteElementString("DefaultValue", Weisser.tbToolCarrierLength.Text);
                        xmlWriter.WriteEndElement();
                    }
                    xmlWriter.WriteEndElement();
                }
                // The look-ahead count written here is the constant 5.
                xmlWriter.WriteElementString("LookaheadLineCount", "5");
                // The Synchronized Actions check box decides UseInterrupts.
                if (cbSynchronizedActions.Checked)
                {
                    xmlWriter.WriteElementString("UseInterrupts", "true");
                }
                else
                {
                    xmlWriter.WriteElementString("UseInterrupts", "false");
                }
                xmlWriter.WriteEndElement();
                // One Axis element per axis 1..31 that has a name, belongs to some channel whose
                // row is checked, and has its include box ticked.
                xmlWriter.WriteStartElement("AxisConfiguration");
                j = 1;
                nJointNumber = 1;
                while (j <= 31)
                {
                    int nChannelOfJoint = 0;
                    // GetChannelOfJoint returns the first channel, in nChannelName order, whose
                    // slots use this axis. An axis in no channel returns 0 and is skipped.
                    if (MN_AXCONF_MACHAX_NAME[nJointNumber] != null)
                    {
                        nChannelOfJoint = GetChannelOfJoint(nJointNumber);
                    }
                    if (nChannelOfJoint != 0)
                    {
                        nCheckBoxOfChannel = GetCheckBoxOfChannel(nChannelOfJoint);
                        // GetCheckBoxOfChannel turns the channel number into its grid row.
                        if (cbChannel[nCheckBoxOfChannel].Checked && bResult[j])
                        {
                            xmlWriter.WriteStartElement("Axis");
                            xmlWriter.WriteElementString("Name", MN_AXCONF_MACHAX_NAME[j]);
                            Console.WriteLine("Joint: " + MN_AXCONF_MACHAX_NAME[j]);
                            // For a rotary axis, the spindle flag takes precedence over the
                            // endless test. Any value other than "1" is written as linear.
                            if (strJointType[j] == "1")
                            {
                                if (nAxisIsSpindle[j] != 0)
                                {
                                    xmlWriter.WriteElementString("Type", "spindle");
                                }
                                else if (nAxisLimitPlus[j] >= 1E+08 && nAxisLimitMinus[j] <= -1E+08)
                                {
                                    xmlWriter.WriteElementString("Type", "inf_rotational");
                                }
                                else
                                {
                                    xmlWriter.WriteElementString("Type", "rotational");
                                }
                            }
                            else
                            {
                                xmlWriter.WriteElementString("Type", "linear");
                            }
                            // j and nJointNumber advance together, so Number equals the axis
                            // number 1..31.
                            xmlWriter.WriteElementString("Number", nJointNumber.ToString());
                            // For linear axes the hard limit is the outer and the soft limit the
                            // inner of each pair, both scaled and rounded to 3 places. MINUS −500
                            // and MINUS2 −510 give hard −510 and soft −500; in inch, −20 becomes
                            // −508.
                            if ("0" == strJointType[j])
                            {
                                if (nAxisLimitMinus[j] < nAxisLimitMinus2[j])
                                {
                                    dResult = Math.Round(nAxisLimitMinus[j] * nScalingFactor, 3);
                                    xmlWriter.WriteElementString("LimitHardMin", dResult.ToString());
                                    Console.WriteLine("LimitHardMin", dResult.ToString());
                                }
                                else
                                {
                                    dResult = Math.Round(nAxisLimitMinus2[j] * nScalingFactor, 3);
                                    xmlWriter.WriteElementString("LimitHardMin", dResult.ToString());
                                    Console.WriteLine("LimitHardMin" + dResult);
                                }
                                if (nAxisLimitPlus[j] > nAxisLimitPlus2[j])
                                {
                                    dResult = Math.Round(nAxisLimitPlus[j] * nScalingFactor, 3);
                                    xmlWriter.WriteElementString("LimitHardMax", dResult.ToString());
                                    Console.WriteLine("LimitHardMax" + dResult);
                                }
                                else
                                {
                                    dResult = Math.Round(nAxisLimitPlus2[j] * nScalingFactor, 3);
                                    xmlWriter.WriteElementString("LimitHardMax", dResult.ToString());
                                    Console.WriteLine("LimitHardMax" + dResult);
                                }
                                // The soft minimum picks the larger minus value, the opposite of
                                // the hard minimum above.
                                if (nAxisLimitMinus2[j] < nAxisLimitMinus[j])
                                {
                                    dResult = Math.Round(nAxisLimitMinus[j] * nScalingFactor, 3);
                                    xmlWriter.WriteElementString("LimitSoftMin", dResult.ToString());
                                    Console.WriteLine("LimitSoftMin" + dResult);
                                }
                                else
                                {
                                    dResult = Math.Round(nAxisLimitMinus2[j] * nScalingFactor, 3);
                                    xmlWriter.WriteElementString("LimitSoftMin", dResult.ToString());
                                    Console.WriteLine("LimitSoftMin" + dResult);
                                }
                                if (nAxisLimitPlus2[j] < nAxisLimitPlus[j])
                                {
                                    dResult = Math.Round(nAxisLimitPlus2[j] * nScalingFactor, 3);
                                    xmlWriter.WriteElementString("LimitSoftMax", dResult.ToString());
                                    Console.WriteLine("LimitSoftMax" + dResult);
                                }
                                else
                                {
                                    dResult = Math.Round(nAxisLimitPlus[j] * nScalingFactor, 3);
                                    xmlWriter.WriteElementString("LimitSoftMax", dResult.ToString());
                                    Console.WriteLine("LimitSoftMax" + dResult);
                                }
                            }
                            else if (nAxisLimitPlus[j] >= 1E+08 && nAxisLimitMinus[j] <= -1E+08)
                            {
                                xmlWriter.WriteElementString("LimitHardMin", "-572957795130823540000.000");
                                xmlWriter.WriteElementString("LimitHardMax", "572957795130823540000.000");
                                xmlWriter.WriteElementString("LimitSoftMin", "-572957795130823540000.000");
                                xmlWriter.WriteElementString("LimitSoftMax", "572957795130823540000.000");
                            }
                            else
                            {
                                if (nAxisLimitMinus[j] < nAxisLimitMinus2[j])
                                {
                                    xmlWriter.WriteElementString("LimitHardMin", nAxisLimitMinus[j].ToString());
                                }
                                else
                                {
                                    xmlWriter.WriteElementString("LimitHardMin", nAxisLimitMinus2[j].ToString());
                                }
                                if (nAxisLimitPlus[j] > nAxisLimitPlus2[j])
                                {
                                    xmlWriter.WriteElementString("LimitHardMax", nAxisLimitPlus[j].ToString());
                                }
                                else
                                {
                                    xmlWriter.WriteElementString("LimitHardMax", nAxisLimitPlus2[j].ToString());
                                }
                                if (nAxisLimitMinus2[j] > nAxisLimitMinus[j])
                                {
                                    xmlWriter.WriteElementString("LimitSoftMin", nAxisLimitMinus2[j].ToString());
                                }
                                else
                                {
                                    xmlWriter.WriteElementString("LimitSoftMin", nAxisLimitMinus[j].ToString());
                                }
                                if (nAxisLimitPlus2[j] < nAxisLimitPlus[j])
                                {
                                    xmlWriter.WriteElementString("LimitSoftMax", nAxisLimitPlus2[j].ToString());
                                }
                                else
                                {
                                    xmlWriter.WriteElementString("LimitSoftMax", nAxisLimitPlus[j].ToString());
                                }
                            }
                            // The reference point is always written as "0.0".
                            xmlWriter.WriteElementString("ReferencePoint", "0.0");
                            // Rotary speed is velocity × 360 / 60: 100 becomes 600.
                            if (strJointType[j] == "1")
                            {
                                xmlWriter.WriteElementString("MaxSpeed", (nMaxVelo[j] * 360.0 / 60.0).ToString());
                            }
                            else
                            {
                                // Linear speed is velocity / 60 × scaling factor, rounded: 30000
                                // metric becomes 500, and 100 inch becomes 42.333.
                                dResult = Math.Round(nMaxVelo[j] / 60.0 * nScalingFactor, 3);
                                xmlWriter.WriteElementString("MaxSpeed", dResult.ToString());
                            }
                            // A rotary axis with no acceleration gets 1000. Otherwise the
                            // acceleration is multiplied by 360 and used for both acceleration and
                            // deceleration.
                            if (strJointType[j] == "1")
                            {
                                if (nMaxAccel[j] == 0.0)
                                {
                                    xmlWriter.WriteElementString("MaxAcceleration", "1000");
                                    xmlWriter.WriteElementString("MaxDeceleration", "1000");
                                }
                                else
                                {
                                    xmlWriter.WriteElementString("MaxAcceleration", (nMaxAccel[j] * 360.0).ToString());
                                    xmlWriter.WriteElementString("MaxDeceleration", (nMaxAccel[j] * 360.0).ToString());
                                }
                            }
                            else
                            {
                                // Metric acceleration is multiplied by 1000, inch only by 25.4: 2
                                // becomes 2000 in metric and 50.8 in inch.
                                if (1.0 == nScalingFactor)
                                {
                                    dResult = Math.Round(nMaxAccel[j] * 1000.0 * nScalingFactor, 3);
                                }
                                else
                                {
                                    dResult = Math.Round(nMaxAccel[j] * nScalingFactor, 3);
                                }
                                xmlWriter.WriteElementString("MaxAcceleration", dResult.ToString());
                                xmlWriter.WriteElementString("MaxDeceleration", dResult.ToString());
                            }
                            // Rotary precision is the fine limit when it is below the coarse
                            // limit; otherwise the scaled coarse limit. A fine limit that rounds
                            // to zero gives 0.01.
                            if (strJointType[j] == "1")
                            {
                                dResult = Math.Round(nLimitFine[j], 3);
                                if (dResult != 0.0)
                                {
                                    if (nLimitFine[j] < nLimitCoarse[j])
                                    {
                                        dResult = Math.Round(nLimitFine[j], 3);
                                        xmlWriter.WriteElementString("Precision", dResult.ToString());
                                    }
                                    else
                                    {
                                        dResult = Math.Round(nLimitCoarse[j] * nScalingFactor, 3);
                                        xmlWriter.WriteElementString("Precision", dResult.ToString());
                                    }
                                }
                                else
                                {
                                    xmlWriter.WriteElementString("Precision", "0.01");
                                }
                            }
                            else
                            {
                                // Linear precision is the scaled fine limit, and 0.01 when it
                                // rounds to zero.
                                dResult = Math.Round(nLimitFine[j] * nScalingFactor, 3);
                                if (dResult != 0.0)
                                {
                                    xmlWriter.WriteElementString("Precision", dResult.ToString());
                                }
                                else
                                {
                                    xmlWriter.WriteElementString("Precision", "0.01");
                                }
                            }
                            // Rotary coarse precision is the larger of fine and coarse, unrounded,
                            // and 0.05 when the coarse limit is zero.
                            if (strJointType[j] == "1")
                            {
                                dResult = nLimitCoarse[j];
                                if (dResult != 0.0)
                                {
                                    if (nLimitFine[j] < nLimitCoarse[j])
                                    {
                                        dResult = nLimitCoarse[j];
                                        xmlWriter.WriteElementString("CoarsePrecision", dResult.ToString());
                                    }
                                    else
                                    {
                                        dResult = nLimitFine[j];
                                        xmlWriter.WriteElementString("CoarsePrecision", dResult.ToString());
                                    }
                                }
                                else
                                {
                                    xmlWriter.WriteElementString("CoarsePrecision", "0.05");
                                }
                            }
                            else
                            {
                                // The linear coarse precision is scaled and rounded with no
                                // fallback, so it can be written as 0.
                                dResult = Math.Round(nLimitCoarse[j] * nScalingFactor, 3);
                                xmlWriter.WriteElementString("CoarsePrecision", dResult.ToString());
                            }
                            // With Kv deactivated, "-1" is written instead of the archive gain.
                            if (cbKvFactor.Checked)
                            {
                                xmlWriter.WriteElementString("Kv", "-1");
                            }
                            else
                            {
                                xmlWriter.WriteElementString("Kv", nKV[j].ToString());
                            }
                            // Rotary jerk is multiplied by 360.
                            if (strJointType[j] == "1")
                            {
                                dResult = nJerk[j] * 360.0;
                                xmlWriter.WriteElementString("Jerk", dResult.ToString());
                                Console.WriteLine("Jerk: " + dResult);
                            }
                            else
                            {
                                // Linear jerk is multiplied by 1000 in metric and by 25.4 in inch,
                                // like acceleration.
                                dResult = ((!(1.0 == nScalingFactor)) ? (nJerk[j] * nScalingFactor) : (nJerk[j] * 1000.0 * nScalingFactor));
                                xmlWriter.WriteElementString("Jerk", dResult.ToString());
                                Console.WriteLine("Jerk: " + dResult);
                            }
                            // A zero overload factor writes a jump of 0.
                            if (strJointType[j] == "1" && nJump[j] == 0.0)
                            {
                                xmlWriter.WriteElementString("Jump", "0");
                            }
                            else if (strJointType[j] == "1")
                            {
                                // Rotary jump: (factor − 1) × IPO ms × acceleration × 360 / 1000.
                                // Factor 1.2, IPO 4 and acceleration 2 give 0.576.
                                dResult = (nJump[j] - 1.0) * nIPO_CYCLE_TIME * nMaxAccel[j] * 360.0 / 1000.0;
                                xmlWriter.WriteElementString("Jump", dResult.ToString());
                                Console.WriteLine("Jump: " + dResult);
                            }
                            else if (nJump[j] == 0.0)
                            {
                                xmlWriter.WriteElementString("Jump", "0");
                            }
                            else
                            {
                                // Linear jump: (factor − 1) × IPO ms × acceleration × scaling
                                // factor. The same numbers in metric give 1.6.
                                dResult = (nJump[j] - 1.0) * nIPO_CYCLE_TIME * nMaxAccel[j] * nScalingFactor;
                                xmlWriter.WriteElementString("Jump", dResult.ToString());
                                Console.WriteLine("Jump: " + dResult);
                            }
                            xmlWriter.WriteEndElement();
                        }
                    }
                    nJointNumber++;
                    j++;
                }
                xmlWriter.WriteEndElement();
                // One Channel element per checked row, named with the channel number.
                xmlWriter.WriteStartElement("ChannelConfiguration");
                int nRow = 1;
                while (nRow < nChannelNumber + 1)
                {
                    if (cbChannel[nRow].Checked)
                    {
                        xmlWriter.WriteStartElement("Channel");
                        // nChannelName[nRow − 1] is the channel number behind this row and indexes
                        // all channel tables below.
                        int nChannel = nChannelName[nRow - 1];
                        xmlWriter.WriteElementString("Name", nChannelName[nRow - 1].ToString());
                        j = 1;
                        while (j < 32)
                        {
                            // An axis is listed when its radio is on this row, its name box in the
                            // row is filled and it is included.
                            if (rbArray[nRow, j].Checked && tbArray[j + nRow * 100].Text != "" && cbArray[j].Checked)
                            {
                                xmlWriter.WriteElementString("AxisName", tbArray[j + nRow * 100].Text);
                            }
                            j++;
                        }
                        // The geometry entry is a 1-based slot. Subtracting 1 gives the slot whose
                        // machine axis supplies the name. Entry 1 with slot 0 using axis 1 gives
                        // AX1's name.
                        if (nGeoAxes[nChannel, 0] != 0)
                        {
                            xmlWriter.WriteElementString("GeoXAxis", MN_AXCONF_MACHAX_NAME[MC_AXCONF_MACHAX_USED[nChannel, nGeoAxes[nChannel, 0] - 1]]);
                        }
                        if (nGeoAxes[nChannel, 1] != 0)
                        {
                            xmlWriter.WriteElementString("GeoYAxis", MN_AXCONF_MACHAX_NAME[MC_AXCONF_MACHAX_USED[nChannel, nGeoAxes[nChannel, 1] - 1]]);
                        }
                        if (nGeoAxes[nChannel, 2] != 0)
                        {
                            xmlWriter.WriteElementString("GeoZAxis", MN_AXCONF_MACHAX_NAME[MC_AXCONF_MACHAX_USED[nChannel, nGeoAxes[nChannel, 2] - 1]]);
                        }
                        j = 0;
                        // Each included spindle axis that this channel uses in any slot is written
                        // with the name from this row's box. The search ends with a == 32 when no
                        // slot matches.
                        while (j <= 31)
                        {
                            if (nAxisIsSpindle[j] != 0 && bResult[j])
                            {
                                // The empty loop only advances the shared counter a to the first
                                // matching slot.
                                for (a = 0; a <= 31 && MC_AXCONF_MACHAX_USED[nChannel, a] != j; a++)
                                {
                                }
                                if (a != 32)
                                {
                                    xmlWriter.WriteElementString("SpindleName", tbArray[j + nRow * 100].Text);
                                }
                            }
                            j++;
                        }
                        // MainSpindle is the first axis 1..30 whose spindle number equals the
                        // channel's master spindle. Master spindle 1 with axis 4 holding spindle 1
                        // gives box row·100 + 4. Without a match, axis 31's box is used.
                        n = 1;
                        while (n < 31 && nAxisIsSpindle[n] != nMainspindle[nChannel])
                        {
                            n++;
                        }
                        xmlWriter.WriteElementString("MainSpindle", tbArray[n + nRow * 100].Text);
                        xmlWriter.WriteElementString("Active", "true");
                        xmlWriter.WriteElementString("SetcheFlag", "false");
                        xmlWriter.WriteEndElement();
                    }
                    nRow++;
                }
                xmlWriter.WriteEndElement();
                // GMe_SetAxes assigns variable "AXn" to createAxis("name") for each included axis
                // whose name is not the empty string.
                xmlWriter.WriteStartElement("Methods");
                xmlWriter.WriteStartElement("Method");
                xmlWriter.WriteElementString("Name", "GMe_SetAxes");
                xmlWriter.WriteStartElement("Execute");
                for (a = 1; a < 32; a++)
                {
                    if (MN_AXCONF_MACHAX_NAME[a] != "" && cbArray[a].Checked)
                    {
                        xmlWriter.WriteStartElement("Command");
                        xmlWriter.WriteElementString("Name", "SetVariable");
                        xmlWriter.WriteElementString("Param", "\"AX" + a + "\"");
                        xmlWriter.WriteElementString("Param", "createAxis(\"" + MN_AXCONF_MACHAX_NAME[a] + "\")");
                        xmlWriter.WriteEndElement();
                    }
                }
                xmlWriter.WriteEndElement();
                xmlWriter.WriteEndElement();
                // When a license condition is set, a method is added that returns True if the
                // condition holds and otherwise raises a fatal assert.
                if (strLicenseOption != null)
                {
                    Authentication authentication = new Authentication();
                    string value5 = "";
                    // Visibility is read from the rbVisible radio of a newly created
                    // Authentication instance.
                    if (authentication.rbVisible.Checked)
                    {
                        value5 = "ReadName";
                    }
                    else
                    {
                        value5 = "Invisible";
                    }
                    xmlWriter.WriteStartElement("Method");
                    xmlWriter.WriteAttributeString("Accessibility", value5);
                    xmlWriter.WriteElementString("Name", "CSECheckLicense");
                    xmlWriter.WriteElementString("Variable", "LV_bLicenseOK");
                    xmlWriter.WriteStartElement("Execute");
                    xmlWriter.WriteStartElement("AssignCommand");
                    xmlWriter.WriteElementString("Variable", "LV_bLicenseOK");
                    xmlWriter.WriteElementString("Value", "False");
                    xmlWriter.WriteEndElement();
                    // The IfCommand uses strLicenseOption verbatim as its condition.
                    xmlWriter.WriteStartElement("IfCommand");
                    xmlWriter.WriteElementString("Condition", strLicenseOption);
                    xmlWriter.WriteStartElement("Then");
                    xmlWriter.WriteStartElement("AssignCommand");
                    xmlWriter.WriteElementString("Variable", "LV_bLicenseOK");
                    xmlWriter.WriteElementString("Value", "True");
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteStartElement("Else");
                    xmlWriter.WriteStartElement("Command");
                    xmlWriter.WriteElementString("Name", "Assert");
                    xmlWriter.WriteElementString("Param", "FALSE");
                    xmlWriter.WriteElementString("Param", "\"FATAL\"");
                    xmlWriter.WriteElementString("Param", "\"You are not allowed to use this simulation!\"");
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteStartElement("ReturnCommand");
                    xmlWriter.WriteElementString("Value", "LV_bLicenseOK");
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteEndElement();
                    xmlWriter.WriteEndElement();
                }
                xmlWriter.WriteEndElement();
                a = 0;
                // Lists the linked CCF files by name.
                if (listBox1.Items.Count > 0)
                {
                    xmlWriter.WriteStartElement("ExternalDAT");
                    foreach (object item in listBox1.Items)
                    {
                        // Everything up to the first backslash is dropped: "C:\ccf\a.ccf" becomes
                        // "ccf\a.ccf".
                        string strExtDat = item.ToString().Substring(item.ToString().IndexOf("\\") + 1);
                        xmlWriter.WriteElementString("DATFileName", strExtDat);
                    }
                    xmlWriter.WriteEndElement();
                }
                xmlWriter.WriteEndElement();
                // The XML must be complete and closed before the encoders read it.
                xmlWriter.Close();
                j = 0;
                // Unchecked channels get no .ini file.
                for (int ch = 1; ch < nChannelNumber + 1; ch++)
                {
                    if (!cbChannel[ch].Checked)
                    {
                        continue;
                    }
                    // Example: machine "M1", channel 2 gives <archive folder>\M1-2.ini.
                    string strINIFileName = strTargetPath + "\\" + tbMachineName.Text + "-" + nChannelName[ch - 1].ToString() + ".ini";
                    StreamWriter streamWriter = new StreamWriter(strINIFileName);
                    for (int m = 0; m < nGUD2INIFilesCount; m++)
                    {
                        streamWriter.WriteLine(strGUD2INIFiles[m]);
                    }
                    // The SMAC/PMAC and PGUD lines depend on the text of the selected OEM version
                    // item. Only the last listed choice writes PMAC.
                    if (OEM.SMACPGUD_Version.SelectedItem.ToString() == "04.04.23 (NX8.5 to NX11.0)")
                    {
                        streamWriter.WriteLine("SMAC");
                        streamWriter.WriteLine("PGUD");
                    }
                    else if (OEM.SMACPGUD_Version.SelectedItem.ToString() == "04.04.23 (NX9.0, NX8.5)")
                    {
                        streamWriter.WriteLine("SMAC");
                        streamWriter.WriteLine("PGUD");
                    }
                    else if (OEM.SMACPGUD_Version.SelectedItem.ToString() == "02.06.57 (NX8.0)")
                    {
                        streamWriter.WriteLine("SMAC");
                        streamWriter.WriteLine("PGUD");
                    }
                    if (OEM.SMACPGUD_Version.SelectedItem.ToString() == "04.07.62 (NX11.0 and later)")
                    {
                        streamWriter.WriteLine("PMAC");
                        streamWriter.WriteLine("PGUD");
                    }
                    // Calls the channel program and, when it exists, the channel's TO_INI file.
                    streamWriter.WriteLine("CHANDATA_" + nChannelName[ch - 1].ToString());
                    streamWriter.WriteLine("IF ISFILE(\"/_N_TO_INI-" + nChannelName[ch - 1].ToString() + "_INI\")");
                    streamWriter.WriteLine("   CALL \"TO_INI-" + nChannelName[ch - 1].ToString() + "\"");
                    streamWriter.WriteLine("ENDIF");
                    streamWriter.WriteLine("");
                    j = 0;
                    // The user code table is read in pairs at even indices. Entries "X1" at 0 and
                    // "XX" at 1 give DEFINE XX AS X1.
                    while (j < 400)
                    {
                        if (MN_NC_USER_CODE_CONF_NAME_TAB[nChannelName[ch - 1], j] != null)
                        {
                            streamWriter.WriteLine("N10712 $MN_NC_USER_CODE_CONF_NAME_TAB[" + j + "]=\"" + MN_NC_USER_CODE_CONF_NAME_TAB[nChannelName[ch - 1], j] + "\"");
                            // j + 1 reaches at most 399, so the pair always stays inside the
                            // table.
                            streamWriter.WriteLine("N10712 $MN_NC_USER_CODE_CONF_NAME_TAB[" + (j + 1) + "]=\"" + MN_NC_USER_CODE_CONF_NAME_TAB[nChannelName[ch - 1], j + 1] + "\"");
                            streamWriter.WriteLine("DEFINE " + MN_NC_USER_CODE_CONF_NAME_TAB[nChannelName[ch - 1], j + 1] + " AS " + MN_NC_USER_CODE_CONF_NAME_TAB[nChannelName[ch - 1], j]);
                            streamWriter.WriteLine("");
                        }
                        j += 2;
                    }
                    streamWriter.WriteLine("; Initial state of the machine");
                    // The channel's initial state text comes from Module_G_Gruppen and is written
                    // before RET.
                    string initialState = Module_G_Gruppen.getInitialState(nChannelName[ch - 1]);
                    streamWriter.WriteLine(initialState);
                    streamWriter.WriteLine("");
                    streamWriter.WriteLine("RET");
                    streamWriter.Close();
                }
            }
        }

        /// <summary>
        /// Builds the channel program lines. Filter lists are loaded from the cfg folder; then each
        /// INIContent line up to M17 is classified. Lines starting N1–N6 are machine data, kept
        /// when they contain a UsedMD entry, with axis names and axis-indexed entries filtered by
        /// bResult. All other lines are GUD assignments, kept when they match a known variable
        /// within its bounds and no unused entry. Kept lines go to Module_DEF.WriteChannel,
        /// followed by OEM data, CYCLE832 defines, tool carrier data and a closing M17 per channel.
        /// </summary>
        public void ReadArchive_for_SPF()
        {
            Console.WriteLine("nChannelNumber = " + nChannelNumber);
            bool bIdentified = false;
            int i = 0;
            int nGUDCount = 0;
            int nTemp = 0;
            int nUV = 0;
            int nChannel = 0;
            int nValue = 0;
            int j = 0;
            int nPos = 0;
            // UsedMD.txt lists text fragments of the machine data to keep. Lines starting ";" are
            // comments.
            if (System.IO.File.Exists(strAppPath + "\\cfg\\" + strNXVersion + "\\UsedMD.txt"))
            {
                StreamReader objReader = new StreamReader(strAppPath + "\\cfg\\" + strNXVersion + "\\UsedMD.txt");
                strZeile = objReader.ReadLine();
                // The first line must start with N1–N6 or ";". Otherwise the run stops, and bError
                // suppresses the success message.
                if (strZeile.IndexOf("N1") != 0 && strZeile.IndexOf("N2") != 0 && strZeile.IndexOf("N3") != 0 && strZeile.IndexOf("N4") != 0 && strZeile.IndexOf("N5") != 0 && strZeile.IndexOf("N6") != 0 && strZeile.IndexOf(";") != 0)
                {
                    MessageBox.Show("The format Of " + strAppPath + "\\cfg\\" + strNXVersion + "\\UsedMD.txt Is Not correct!");
                    MessageBox.Show("The execution will be interrupted!");
                    bError = true;
                    return;
                }
                while (strZeile != null)
                {
                    // Entries are appended; the list is cleared only at the end of BtCreate_Click.
                    if (strZeile.IndexOf(";") != 0)
                    {
                        strMD.Add(strZeile);
                    }
                    strZeile = objReader.ReadLine();
                }
                nMDCount = strMD.Count();
                objReader.Close();
            }
            // UnusedVariables.txt is upper-cased line by line. A line that contains any of its
            // entries is never kept.
            if (System.IO.File.Exists(strAppPath + "\\cfg\\" + strNXVersion + "\\UnusedVariables.txt"))
            {
                StreamReader objReader = new StreamReader(strAppPath + "\\cfg\\" + strNXVersion + "\\UnusedVariables.txt");
                strZeile = objReader.ReadLine().ToUpper();
                while (strZeile != null)
                {
                    if (strZeile.IndexOf(";") != 0 && strZeile.Length > 0)
                    {
                        strUV.Add(strZeile);
                    }
                    strZeile = objReader.ReadLine()?.ToUpper();
                }
                nUVCount = strUV.Count();
                objReader.Close();
            }
            // Extra variables are appended after the GUD variables already collected.
            nGUDCount = nGUDVariables;
            if (System.IO.File.Exists(strAppPath + "\\cfg\\" + strNXVersion + "\\AdditionalVariables.txt"))
            {
                StreamReader objReader = new StreamReader(strAppPath + "\\cfg\\" + strNXVersion + "\\AdditionalVariables.txt");
                strZeile = objReader.ReadLine().ToUpper();
                while (strZeile != null)
                {
                    if (strZeile.IndexOf(";") != 0 && strZeile.Length > 0)
                    {
                        // "NAME[10]" is stored as "NAME[" with bound 10. "NAME[4,5]" stores bounds
                        // 4 and 5. A third bound is not read from this file.
                        if (strZeile.Contains("["))
                        {
                            a = strZeile.IndexOf("[");
                            b = strZeile.IndexOf("]");
                            strGUDVariables[nGUDCount] = strZeile.Substring(0, a + 1);
                            strTemp = strZeile.Substring(a + 1, b - a - 1);
                            // The comma test looks at the whole line, not only at the bracket
                            // part.
                            if (!strZeile.Contains(","))
                            {
                                nGUDArrayVariables[nGUDCount, 1] = int.Parse(strTemp);
                            }
                            else
                            {
                                a = strTemp.IndexOf(",");
                                nGUDArrayVariables[nGUDCount, 1] = int.Parse(strTemp.Substring(0, a));
                                nGUDArrayVariables[nGUDCount, 2] = int.Parse(strTemp.Substring(a + 1));
                            }
                        }
                        else
                        {
                            strGUDVariables[nGUDCount] = strZeile;
                        }
                        nGUDCount = checked(nGUDCount + 1);
                    }
                    strZeile = objReader.ReadLine()?.ToUpper();
                }
                objReader.Close();
                nGUDVariables = nGUDCount;
            }
            i = 0;
            // Lists every known variable pattern in debug\VariablesList.log beside the selected
            // file.
            StreamWriter objVarList = new StreamWriter(Path.GetDirectoryName(strSelectedFile) + "\\debug\\VariablesList.log");
            if (nGUDVariables > 0)
            {
                while (i < nGUDVariables)
                {
                    objVarList.WriteLine(strGUDVariables[i]);
                    i = checked(i + 1);
                }
            }
            objVarList.Close();
            _ = Directory.GetParent(strARCFile).ToString();
            nChannel = 1;
            // The INI extract is needed only when the parsed file differs from strARCINIFile.
            if (strARCFile != strARCINIFile)
            {
                CreateARCINIFile();
            }
            nTemp = 0;
            while (nTemp < nChannelNumber)
            {
                if (!Directory.Exists(strTargetPath.ToString() + "\\subprog"))
                {
                    Directory.CreateDirectory(strTargetPath.ToString() + "\\subprog");
                }
                nTemp = checked(nTemp + 1);
            }
            // j walks INIContent from the start.
            strZeile = INIContent[j];
            // A trailing word after the last space is dropped when that space lies after position
            // 10 and after the last quote. `N30300 $MA_IS_ROT_AX[AX1]=1 x` becomes `N30300
            // $MA_IS_ROT_AX[AX1]=1`.
            if (strZeile.Trim().LastIndexOf(" ") != 0)
            {
                a = strZeile.LastIndexOf(" ");
                b = strZeile.LastIndexOf("\"");
                if (a > 10 && a > b)
                {
                    strZeile = strZeile.Substring(0, a);
                }
            }
            // INIContent must contain a line starting with "M17", or j runs past the list end
            // and the indexer throws.
            while (INIContent[j].IndexOf("M17") != 0)
            {
                // Switches the target channel for every following line.
                if (strZeile.Contains("CHANDATA("))
                {
                    words = strZeile.Split(new char[2] { '(', ')' });
                    nChannel = int.Parse(words[1]);
                }
                // Lines not starting N1–N6 are treated as variable assignments and checked against
                // all GUD patterns.
                if (strZeile.IndexOf("N1") != 0 && strZeile.IndexOf("N2") != 0 && strZeile.IndexOf("N3") != 0 && strZeile.IndexOf("N4") != 0 && strZeile.IndexOf("N5") != 0 && strZeile.IndexOf("N6") != 0)
                {
                    bIdentified = false;
                    i = 0;
                    checked
                    {
                        while (i < nGUDVariables)
                        {
                            // The line must start with the pattern. A later matching pattern
                            // overrides the verdict of an earlier one.
                            if (strZeile.IndexOf(strGUDVariables[i]) == 0 && strGUDVariables[i] != null)
                            {
                                a = strZeile.IndexOf("[");
                                b = strZeile.IndexOf("=");
                                // A line with neither "[" nor "=" ends the pattern search, so
                                // unless an earlier pattern matched it is not kept.
                                if (a == -1 && b == -1)
                                {
                                    break;
                                }
                                // The base name is the part before "[", or before "=" when there
                                // is no bracket.
                                string strLineName = ((a == -1 && b != 0) ? strZeile.Substring(0, b) : strZeile.Substring(0, a));
                                a = strGUDVariables[i].IndexOf("[");
                                b = strGUDVariables[i].IndexOf("=");
                                // The line starts with the pattern, so cutting the line at the
                                // pattern's own "[" or "=" position yields the pattern's base
                                // name, which can then be compared.
                                string strGUDName = ((a == -1 && b == -1) ? strGUDVariables[i].Trim() : ((a == -1 && b != -1) ? strZeile.Substring(0, b) : strZeile.Substring(0, a)));
                                if (strLineName == strGUDName)
                                {
                                    bIdentified = true;
                                    // Array lines are kept only when every index is below its
                                    // declared bound. With bound 10, MYARR[3] is kept and
                                    // MYARR[12] dropped.
                                    if (strZeile.Contains("[") && strGUDVariables[i].Contains("["))
                                    {
                                        a = strZeile.IndexOf("[");
                                        b = strZeile.IndexOf("]");
                                        strTemp = strZeile.Substring(a + 1, b - a - 1);
                                        nValue = StrCount(strTemp, ",");
                                        // With no comma there is one index, checked against bound
                                        // 1.
                                        if (nValue == 0)
                                        {
                                            bIdentified = nGUDArrayVariables[i, 1] > int.Parse(strTemp.Trim());
                                        }
                                        // Two indices are checked against bounds 1 and 2.
                                        if (nValue == 1)
                                        {
                                            b = strTemp.IndexOf(",");
                                            bIdentified = nGUDArrayVariables[i, 1] > int.Parse(strTemp.Substring(0, b).Trim()) && nGUDArrayVariables[i, 2] > int.Parse(strTemp.Substring(b + 1).Trim());
                                        }
                                        // Three indices are checked against bounds 1, 2 and 3.
                                        if (nValue == 2)
                                        {
                                            a = strTemp.IndexOf(",");
                                            b = strTemp.LastIndexOf(",");
                                            Console.WriteLine(nGUDArrayVariables[i, 1]);
                                            Console.WriteLine(strTemp.Substring(0, a).Trim());
                                            Console.WriteLine(nGUDArrayVariables[i, 2]);
                                            Console.WriteLine(strTemp.Substring(a + 1, b - a - 1).Trim());
                                            Console.WriteLine(nGUDArrayVariables[i, 3]);
                                            Console.WriteLine(strTemp.Substring(b + 1).Trim());
                                            bIdentified = nGUDArrayVariables[i, 1] > int.Parse(strTemp.Substring(0, a).Trim()) && nGUDArrayVariables[i, 2] > int.Parse(strTemp.Substring(a + 1, b - a - 1).Trim()) && nGUDArrayVariables[i, 3] > int.Parse(strTemp.Substring(b + 1).Trim());
                                        }
                                    }
                                    else
                                    {
                                        bIdentified = true;
                                    }
                                }
                            }
                            i++;
                        }
                        // Any unused entry contained in the line drops it, whatever the GUD match
                        // said.
                        while (nUV < nUVCount)
                        {
                            if (!strZeile.Contains(strUV[nUV]) && strUV[nUV] != null)
                            {
                                nUV++;
                            }
                            else
                            {
                                bIdentified = false;
                                nUV++;
                            }
                        }
                        nUV = 0;
                        // FormatString closes an odd quote and removes a trailing apostrophe
                        // comment before the line is written.
                        if (bIdentified)
                        {
                            FormatString();
                            // Carrier axis names that are not machine axis names get "1" appended:
                            // "B" becomes "B1" when no axis is named B. An empty name stays "".
                            if (strZeile.IndexOf("$TC_CARR35") == 0 || strZeile.IndexOf("$TC_CARR36") == 0)
                            {
                                words = strZeile.Split('"');
                                strTemp = words[1];
                                nValue = 0;
                                while (nValue < 32)
                                {
                                    if (MN_AXCONF_MACHAX_NAME[nValue] != strTemp)
                                    {
                                        nValue++;
                                        continue;
                                    }
                                    break;
                                }
                                // nValue 32 means no axis 0..31 carries this name. Slot 0 is
                                // always null, so it never matches.
                                if (nValue == 32)
                                {
                                    if (words[1] != "")
                                    {
                                        strTemp += 1;
                                        strZeile = words[0] + "\"" + strTemp + "\"";
                                    }
                                    else
                                    {
                                        strZeile = words[0] + "\"\"";
                                    }
                                }
                            }
                            // The line goes to the channel set by the last CHANDATA line.
                            Module_DEF.WriteChannel(nChannel, strZeile);
                        }
                    }
                }
                else
                {
                    // Machine data lines are written once for each UsedMD entry they contain, so
                    // every match gets its own pass below.
                    i = 0;
                    while (i < nMDCount)
                    {
                        // The match is a substring test, so a short entry can match several
                        // machine data names.
                        if (strZeile.Contains(strMD[i]))
                        {
                            FormatString();
                            // Axis name tables are rewritten with the names from the grid.
                            if (strZeile.Contains("$MN_AXCONF_MACHAX_NAME_TAB") || strZeile.Contains("$MC_AXCONF_CHANAX_NAME_TAB"))
                            {
                                if (strZeile.Contains("$MN_AXCONF_MACHAX_NAME_TAB"))
                                {
                                    checked
                                    {
                                        nTemp = strZeile.IndexOf("]");
                                        // "N10000 $MN_AXCONF_MACHAX_NAME_TAB[" is 34 characters
                                        // long, so the index starts at position 34. For index 2
                                        // the new name comes from MN_AXCONF_MACHAX_NAME[3].
                                        nValue = int.Parse(strZeile.Substring(34, nTemp - 34));
                                        // Only included axes keep their entry, in the form N10000
                                        // …[n]="gridname".
                                        if (bResult[nValue + 1])
                                        {
                                            nTemp = strZeile.IndexOf("= ");
                                            nPos = strZeile.LastIndexOf("\"");
                                            _ = strZeile.Substring(nTemp + 2, nPos - nTemp - 2);
                                            strZeile = strZeile.Substring(0, nPos);
                                            Module_DEF.WriteChannel(nChannel, "N10000 $MN_AXCONF_MACHAX_NAME_TAB[" + nValue + "]=\"" + MN_AXCONF_MACHAX_NAME[nValue + 1] + "\"");
                                        }
                                    }
                                }
                                // Channel axis names are written only when the axis numbered slot
                                // + 1 is included and the channel's first name box is visible. The
                                // name comes from the machine axis of that slot.
                                if (strZeile.Contains("N20080 $MC_AXCONF_CHANAX_NAME_TAB["))
                                {
                                    FormatString();
                                    a = strZeile.IndexOf("[");
                                    b = strZeile.IndexOf("]");
                                    nTemp = int.Parse(strZeile.Substring(a + 1, b - a - 1).Trim());
                                    nValue = MC_AXCONF_MACHAX_USED[nChannel, nTemp];
                                    // GetChannelIndex maps the channel number to its grid row; row
                                    // 1 checks box 101.
                                    if (bResult[checked(nTemp + 1)] && tbArray[checked(1 + GetChannelIndex(nChannel) * 100)].Visible)
                                    {
                                        Module_DEF.WriteChannel(nChannel, "N20080 $MC_AXCONF_CHANAX_NAME_TAB[" + nTemp + "]=\"" + MN_AXCONF_MACHAX_NAME[nValue] + "\"");
                                    }
                                }
                            }
                            else if (strZeile.Contains("[AX") || strZeile.Contains(",AX"))
                            {
                                // The axis number runs from "[AX" up to the next comma or "]".
                                // `$MA_X[AX3]=1` gives 3, and the line is kept only if AX3 is
                                // included.
                                if (strZeile.Contains("[AX"))
                                {
                                    checked
                                    {
                                        a = strZeile.IndexOf("[");
                                        // The comma search starts at the bracket, but its position
                                        // is taken from the whole line, as is the "]" position.
                                        b = ((!strZeile.Substring(a).Contains(",")) ? strZeile.IndexOf("]") : strZeile.IndexOf(","));
                                        nTemp = int.Parse(strZeile.Substring(a + 3, b - a - 3).Trim());
                                        if (bResult[nTemp])
                                        {
                                            Console.WriteLine(strZeile);
                                            Module_DEF.WriteChannel(nChannel, strZeile);
                                        }
                                    }
                                }
                                // For `$MA_MAX_AX_ACCEL[0,AX3]=2`, the number between ",AX" and
                                // "]" is 3.
                                if (strZeile.Contains(",AX"))
                                {
                                    checked
                                    {
                                        a = strZeile.IndexOf(",AX");
                                        b = strZeile.IndexOf("]");
                                        nTemp = int.Parse(strZeile.Substring(a + 3, b - a - 3).Trim());
                                        if (bResult[nTemp])
                                        {
                                            Console.WriteLine(strZeile);
                                            Module_DEF.WriteChannel(nChannel, strZeile);
                                        }
                                    }
                                }
                            }
                            else
                            {
                                FormatString();
                                if (strZeile.Trim() != "")
                                {
                                    // An empty diameter axis definition `=""` splits into two
                                    // words and is replaced by "X".
                                    if (strZeile.Contains("N20100 $MC_DIAMETER_AX_DEF"))
                                    {
                                        words = strZeile.Split(new char[3] { ' ', '=', '"' }, StringSplitOptions.RemoveEmptyEntries);
                                        if (words.Count() == 2)
                                        {
                                            strZeile = "N20100 $MC_DIAMETER_AX_DEF=\"X\"";
                                        }
                                    }
                                    Console.WriteLine(strZeile);
                                    Module_DEF.WriteChannel(nChannel, strZeile);
                                }
                            }
                        }
                        checked
                        {
                            i++;
                        }
                    }
                }
                // Grob archive markers become DBO lines in channel 1. `MACHINE="ABC"` becomes
                // DBO_MACHINE=ABC.
                if (strOEMName == "Grob")
                {
                    // The substring from the first quote is taken and all quotes are removed,
                    // leaving the bare value.
                    if (strZeile.Contains("MACHINE=\""))
                    {
                        a = strZeile.IndexOf("\"");
                        strZeile = strZeile.Substring(a);
                        strZeile = strZeile.Replace("\"", "");
                        Module_DEF.WriteChannel(1, "DBO_MACHINE=" + strZeile);
                    }
                    if (strZeile.Contains("Module=\""))
                    {
                        a = strZeile.IndexOf("\"");
                        strZeile = strZeile.Substring(a);
                        strZeile = strZeile.Replace("\"", "");
                        Module_DEF.WriteChannel(1, "DBO_MODULE=" + strZeile);
                    }
                }
                // Advances to the next line with the same trailing-word trim. INIContent must hold
                // an M17 line for the loop to end.
                j = checked(j + 1);
                strZeile = INIContent[j];
                // This trim runs for any line containing an inner space, not only for the first
                // line's test.
                if (strZeile.Trim().Contains(" "))
                {
                    a = strZeile.LastIndexOf(" ");
                    b = strZeile.LastIndexOf("\"");
                    if (a > 10 && a > b)
                    {
                        strZeile = strZeile.Substring(0, a);
                    }
                }
            }
            // After the archive lines, OEM-specific lines are written, all to channel 1.
            if (strOEMName == "BRARIVEL")
            {
                if (BRARIVEL.rbCTX_NTX.Checked)
                {
                    if (BRARIVEL.RadioButton7.Checked)
                    {
                        Module_DEF.WriteChannel(1, "DEF NCK String[32] $NX_TC_B1_LOC");
                        Module_DEF.WriteChannel(1, "$NX_TC_B1_LOC=\"LEFT\"");
                    }
                    if (BRARIVEL.RadioButton8.Checked)
                    {
                        Module_DEF.WriteChannel(1, "DEF NCK String[32] $NX_TC_B1_LOC");
                        Module_DEF.WriteChannel(1, "$NX_TC_B1_LOC=\"RIGHT\"");
                    }
                }
                if (BRARIVEL.TRAORI_Supported.Checked)
                {
                    Module_DEF.WriteChannel(1, "DEF NCK BOOL $NX_TRAORI");
                    Module_DEF.WriteChannel(1, "$NX_TRAORI=True");
                }
                else
                {
                    Module_DEF.WriteChannel(1, "DEF NCK BOOL $NX_TRAORI");
                    Module_DEF.WriteChannel(1, "$NX_TRAORI=False");
                }
                if (BRARIVEL.TRANSMIT_Supported.Checked)
                {
                    Module_DEF.WriteChannel(1, "DEF NCK BOOL $NX_TRANSMIT");
                    Module_DEF.WriteChannel(1, "$NX_TRANSMIT=True");
                }
                else
                {
                    Module_DEF.WriteChannel(1, "DEF NCK BOOL $NX_TRANSMIT");
                    Module_DEF.WriteChannel(1, "$NX_TRANSMIT=False");
                }
            }
            // Each ticked Grob type option writes one flag line, followed by fixed DEFINE aliases.
            if (strOEMName == "Grob")
            {
                if (Grob.DBNCI_typGxxxAxx.Checked)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_typGxxxAxx=True");
                }
                if (Grob.DBNCI_typGxxxBxx.Checked)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_typGxxxBxx=True");
                }
                if (Grob.DBNCI_typGxxxABxx.Checked)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_typGxxxABxx=True");
                }
                if (Grob.DBNCI_typGxxx2Bxx.Checked)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_typGxxx2Bxx=True");
                }
                if (Grob.DBNCI_typGxxxA2Bxx.Checked)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_typGxxxA2Bxx=True");
                }
                if (Grob.DBNCI_typGx0xx1x.Checked)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_typGx0xx1x=True");
                }
                if (Grob.DBNCI_typGx0xx2x.Checked)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_typGx0xx2x=True");
                }
                if (Grob.DBNCI_typGx0xxSx.Checked)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_typGx0xxSx=True");
                }
                if (Grob.DBNCI_typGx2xx2x.Checked)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_typGx2xx2x=True");
                }
                if (Grob.DBNCI_typGx2xx4x.Checked)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_typGx2xx4x=True");
                }
                if (Grob.DBNCI_typGx2xxSx.Checked)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_typGx2xxSx=True");
                }
                if (Grob.DBNCI_TYPG35X.Checked)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_TYPG35X=True");
                }
                if (Grob.DBNCI_TYPG55X.Checked)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_TYPG55X=True");
                }
                if (Grob.DBNCI_TYPG75X.Checked)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_TYPG75X=True");
                }
                if (Grob.DBNCI_typGxxxA_Limitswitch.Checked)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_typGxxxA_Limitswitch=True");
                }
                if (Grob.DBNCI_typGxxxB_Limitswitch.Checked)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_typGxxxB_Limitswitch=True");
                }
                // A blank line separates the flags from the aliases.
                Module_DEF.WriteChannel(1, " ");
                Module_DEF.WriteChannel(1, "DEFINE A_2 As A2");
                Module_DEF.WriteChannel(1, "DEFINE B_2 As B2");
                Module_DEF.WriteChannel(1, "DEFINE X_2 As X2");
                Module_DEF.WriteChannel(1, "DEFINE Z_1 As Z");
                Module_DEF.WriteChannel(1, "DEFINE Z_2 As Z2");
                Module_DEF.WriteChannel(1, "DEFINE XV As X5");
                Module_DEF.WriteChannel(1, "DEFINE C_2 As C2");
            }
            // Block-type machines get fixed data block values, plus turning cycle settings when
            // that option is ticked.
            if (strOEMName == "BRARIVEL")
            {
                if (BRARIVEL.rbMonoblockTTxC.Checked || BRARIVEL.rbDuoblockHTxC.Checked || BRARIVEL.rbDuoblockTTxC.Checked)
                {
                    Module_DEF.WriteChannel(1, "$A_DBB[70]=1");
                    Module_DEF.WriteChannel(1, "$A_DBB[73]=1");
                    if (BRARIVEL.TurnCycle800.Checked)
                    {
                        Module_DEF.WriteChannel(1, " ");
                        Module_DEF.WriteChannel(1, "$P_GG[22]=2");
                        Module_DEF.WriteChannel(1, "$P_GG[53]=1");
                        Module_DEF.WriteChannel(1, "$P_CUTMOD_ERR=//H0//");
                        Module_DEF.WriteChannel(1, "$P_Lif (TFAST=0");
                    }
                }
                if (BRARIVEL.rbCTX_NTX.Checked && BRARIVEL.cbToolCarrierLength.Checked)
                {
                    Module_DEF.WriteChannel(1, "$NX_TOOLCARRIERLENGTH=" + BRARIVEL.tbToolCarrierLength.Text);
                }
            }
            // Writes the machine line and one carrier type per Index combo box. Turret types also
            // write LEFT or RIGHT from the paired radio button.
            if (strOEMName == "Index")
            {
                Module_DEF.WriteChannel(1, "$NX_MACHINE_LINE=\"" + Index.ComboBox5.SelectedItem?.ToString() + "\"");
                // Only the first two entries of the first combo box are compared
                // case-insensitively; every other comparison is exact.
                if (Index.ComboBox1.SelectedItem.ToString().ToUpper() == "Motorized Milling Spindle with Joint B".ToUpper())
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE1=\"MMS_B\"");
                }
                if (Index.ComboBox1.SelectedItem.ToString().ToUpper() == "Motorized Milling Spindle with Joint B && Toolbar".ToUpper())
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE1=\"MMS_B_TB\"");
                }
                if (Index.ComboBox1.SelectedItem.ToString() == "Motorized Milling Spindle with Joint B && Turret")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE1=\"MMS_B_TURRET\"");
                }
                if (Index.ComboBox1.SelectedItem.ToString() == "Motorized Milling Spindle with Joints AB")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE1=\"MMS_AB\"");
                }
                if (Index.ComboBox1.SelectedItem.ToString() == "MFU with Turret && Joint B")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE1=\"MFU_TURRET_B\"");
                }
                if (Index.ComboBox1.SelectedItem.ToString() == "Turret XZ")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE1=\"TURRET_XZ\"");
                    if (Index.RadioButton1.Checked)
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE1_ORIENTATION=\"LEFT\"");
                    }
                    else
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE1_ORIENTATION=\"RIGHT\"");
                    }
                }
                if (Index.ComboBox1.SelectedItem.ToString() == "Turret XYZ")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE1=\"TURRET_XYZ\"");
                    if (Index.RadioButton1.Checked)
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE1_ORIENTATION=\"LEFT\"");
                    }
                    else
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE1_ORIENTATION=\"RIGHT\"");
                    }
                }
                if (Index.ComboBox1.SelectedItem.ToString() == "Turret XYZB")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE1=\"TURRET_XYZB\"");
                    if (Index.RadioButton1.Checked)
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE1_ORIENTATION=\"LEFT\"");
                    }
                    else
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE1_ORIENTATION=\"RIGHT\"");
                    }
                }
                if (Index.ComboBox2.SelectedItem.ToString() == "Motorized Milling Spindle with Joint B")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE2=\"MMS_B\"");
                }
                if (Index.ComboBox2.SelectedItem.ToString() == "Motorized Milling Spindle with Joint B && Toolbar")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE2=\"MMS_B_TB\"");
                }
                if (Index.ComboBox2.SelectedItem.ToString() == "Motorized Milling Spindle with Joint B && Turret")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE2=\"MMS_B_TURRET\"");
                }
                if (Index.ComboBox2.SelectedItem.ToString() == "Motorized Milling Spindle with Joints AB")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE2=\"MMS_AB\"");
                }
                if (Index.ComboBox2.SelectedItem.ToString() == "MFU with Turret && Joint B")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE2=\"MFU_TURRET_B\"");
                }
                if (Index.ComboBox2.SelectedItem.ToString() == "Turret XZ")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE2=\"TURRET_XZ\"");
                    if (Index.RadioButton3.Checked)
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE2_ORIENTATION=\"LEFT\"");
                    }
                    else
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE2_ORIENTATION=\"RIGHT\"");
                    }
                }
                if (Index.ComboBox2.SelectedItem.ToString() == "Turret XYZ")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE2=\"TURRET_XYZ\"");
                    if (Index.RadioButton3.Checked)
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE2_ORIENTATION=\"LEFT\"");
                    }
                    else
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE2_ORIENTATION=\"RIGHT\"");
                    }
                }
                if (Index.ComboBox2.SelectedItem.ToString() == "Turret XYZB")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE2=\"TURRET_XYZB\"");
                    if (Index.RadioButton3.Checked)
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE2_ORIENTATION=\"LEFT\"");
                    }
                    else
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE2_ORIENTATION=\"RIGHT\"");
                    }
                }
                if (Index.ComboBox3.SelectedItem.ToString() == "Motorized Milling Spindle with Joint B")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE3=\"MMS_B\"");
                }
                if (Index.ComboBox3.SelectedItem.ToString() == "Motorized Milling Spindle with Joint B && Toolbar")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE3=\"MMS_B_TB\"");
                }
                if (Index.ComboBox3.SelectedItem.ToString() == "Motorized Milling Spindle with Joint B && Turret")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE3=\"MMS_B_TURRET\"");
                }
                if (Index.ComboBox3.SelectedItem.ToString() == "Motorized Milling Spindle with Joints AB")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE3=\"MMS_AB\"");
                }
                if (Index.ComboBox3.SelectedItem.ToString() == "MFU with Turret && Joint B")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE3=\"MFU_TURRET_B\"");
                }
                if (Index.ComboBox3.SelectedItem.ToString() == "Turret XZ")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE3=\"TURRET_XZ\"");
                    if (Index.RadioButton5.Checked)
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE3_ORIENTATION=\"LEFT\"");
                    }
                    else
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE3_ORIENTATION=\"RIGHT\"");
                    }
                }
                if (Index.ComboBox3.SelectedItem.ToString() == "Turret XYZ")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE3=\"TURRET_XYZ\"");
                    if (Index.RadioButton5.Checked)
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE3_ORIENTATION=\"LEFT\"");
                    }
                    else
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE3_ORIENTATION=\"RIGHT\"");
                    }
                }
                if (Index.ComboBox3.SelectedItem.ToString() == "Turret XYZB")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE3=\"TURRET_XYZB\"");
                    if (Index.RadioButton5.Checked)
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE3_ORIENTATION=\"LEFT\"");
                    }
                    else
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE3_ORIENTATION=\"RIGHT\"");
                    }
                }
                if (Index.ComboBox4.SelectedItem.ToString() == "Motorized Milling Spindle with Joint B")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE4=\"MMS_B\"");
                }
                if (Index.ComboBox4.SelectedItem.ToString() == "Motorized Milling Spindle with Joint B && Toolbar")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE4=\"MMS_B_TB\"");
                }
                if (Index.ComboBox4.SelectedItem.ToString() == "Motorized Milling Spindle with Joint B && Turret")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE4=\"MMS_B_TURRET\"");
                }
                if (Index.ComboBox4.SelectedItem.ToString() == "Motorized Milling Spindle with Joints AB")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE4=\"MMS_AB\"");
                }
                if (Index.ComboBox4.SelectedItem.ToString() == "MFU with Turret && Joint B")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE4=\"MFU_TURRET_B\"");
                }
                if (Index.ComboBox4.SelectedItem.ToString() == "Turret XZ")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE4=\"TURRET_XZ\"");
                    if (Index.RadioButton7.Checked)
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE4_ORIENTATION=\"LEFT\"");
                    }
                    else
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE4_ORIENTATION=\"RIGHT\"");
                    }
                }
                if (Index.ComboBox4.SelectedItem.ToString() == "Turret XYZ")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE4=\"TURRET_XYZ\"");
                    if (Index.RadioButton7.Checked)
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE4_ORIENTATION=\"LEFT\"");
                    }
                    else
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE4_ORIENTATION=\"RIGHT\"");
                    }
                }
                if (Index.ComboBox4.SelectedItem.ToString() == "Turret XYZB")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE4=\"TURRET_XYZB\"");
                    if (Index.RadioButton7.Checked)
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE4_ORIENTATION=\"LEFT\"");
                    }
                    else
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE4_ORIENTATION=\"RIGHT\"");
                    }
                }
            }
            // The tool carrier length is written only when the option is ticked.
            if (strOEMName == "Weisser" && Weisser.cbToolCarrierLength.Checked)
            {
                Module_DEF.WriteChannel(1, "$NX_TOOLCARRIERLENGTH=" + Weisser.tbToolCarrierLength.Text);
            }
            // These DEFINE lines go to channel 1 for every machine.
            Module_DEF.WriteChannel(1, ";Settings for using CYCLE832 Advanced");
            Module_DEF.WriteChannel(1, "DEFINE _OFF AS 0");
            Module_DEF.WriteChannel(1, "DEFINE _FINISH AS 1");
            Module_DEF.WriteChannel(1, "DEFINE _SEMIFIN AS 2");
            Module_DEF.WriteChannel(1, "DEFINE _ROUGH AS 3");
            Module_DEF.WriteChannel(1, "DEFINE _ORI_FINISH AS 11");
            Module_DEF.WriteChannel(1, "DEFINE _ORI_SEMIFIN AS 12");
            Module_DEF.WriteChannel(1, "DEFINE _ORI_ROUGH AS 13");
            checked
            {
                int nVersion = 0;
                // The version number is the second space-separated word of the selected item.
                string[] strVersionWords = OEM.NXVersionList.SelectedItem.ToString().Split(' ');
                try
                {
                    nVersion = int.Parse(strVersionWords[1]);
                }
                catch (Exception)
                {
                    // An item without a numeric second word counts as 10.
                    nVersion = 10;
                }
                for (i = 0; i < 22; i++)
                {
                    if (TOOLCARRIERTYPE[i] != null)
                    {
                        Console.WriteLine("TOOLCARRIERTYPE" + i + " = " + TOOLCARRIERTYPE[i]);
                    }
                }
                for (j = 0; j < 9; j++)
                {
                    if (TOOLCARRIER[j] != null)
                    {
                        Console.WriteLine("TOOLCARRIER" + j + " = " + TOOLCARRIER[j]);
                    }
                }
                // Carrier 1 as a turret declares the carrier, its type and slot count in channel
                // 1.
                if (TOOLCARRIERTYPE[1] == "TURRET")
                {
                    Module_DEF.WriteChannel(1, "DEF NCK STRING[32] $NX_TOOLCARRIER");
                    Module_DEF.WriteChannel(1, "$NX_TOOLCARRIER=\"$P_CHANNO\"");
                    Module_DEF.WriteChannel(1, "DEF NCK STRING[32] $NX_TOOLCARRIERTYPE");
                    Module_DEF.WriteChannel(1, "$NX_TOOLCARRIERTYPE=\"TURRET\"");
                    Module_DEF.WriteChannel(1, "DEF NCK INT $NX_NUMBEROFSLOTS");
                    Module_DEF.WriteChannel(1, "$NX_NUMBEROFSLOTS=" + NUMBEROFSLOTS[1]);
                }
                // Carrier 1 as a chain uses channel 1's tool carrier axis. Without one, the first
                // axis 1..30 that is rotary, modulo and has spindle number 1 is used; if none
                // qualifies, nothing is written.
                if (TOOLCARRIERTYPE[1] == "CHAIN")
                {
                    if (TOOLCARRIER[1] == null)
                    {
                        int k = 1;
                        // The loop stops at the first axis meeting all three conditions, or at 31
                        // when none does.
                        while (k < 31 && !(strJointType[k] == "1" && nAxisIsModulo[k] == 1 && nAxisIsSpindle[k] == 1))
                        {
                            k++;
                        }
                        if (k < 31)
                        {
                            Module_DEF.WriteChannel(1, "DEF NCK STRING[32] $NX_TOOLCARRIER");
                            Module_DEF.WriteChannel(1, "$NX_TOOLCARRIER=\"" + MN_AXCONF_MACHAX_NAME[k] + "\"");
                            Module_DEF.WriteChannel(1, "DEF NCK STRING[32] $NX_TOOLCARRIERTYPE");
                            Module_DEF.WriteChannel(1, "$NX_TOOLCARRIERTYPE=\"CHAIN\"");
                            Module_DEF.WriteChannel(1, "DEF NCK INT $NX_NUMBEROFSLOTS");
                            Module_DEF.WriteChannel(1, "$NX_NUMBEROFSLOTS=" + NUMBEROFSLOTS[1]);
                            Module_DEF.WriteChannel(1, "M6666 ;GV_strMachPocketJunction=getVariable(\"$NX_TOOLCARRIER\")");
                        }
                    }
                    else
                    {
                        Module_DEF.WriteChannel(1, "DEF NCK STRING[32] $NX_TOOLCARRIER");
                        Module_DEF.WriteChannel(1, "$NX_TOOLCARRIER=\"" + TOOLCARRIER[1] + "\"");
                        Module_DEF.WriteChannel(1, "DEF NCK STRING[32] $NX_TOOLCARRIERTYPE");
                        Module_DEF.WriteChannel(1, "$NX_TOOLCARRIERTYPE=\"CHAIN\"");
                        Module_DEF.WriteChannel(1, "DEF NCK INT $NX_NUMBEROFSLOTS");
                        Module_DEF.WriteChannel(1, "$NX_NUMBEROFSLOTS=" + NUMBEROFSLOTS[1]);
                        Module_DEF.WriteChannel(1, "M6666 ;GV_strMachPocketJunction=getVariable(\"$NX_TOOLCARRIER\")");
                    }
                }
                // Carriers 2..99 with slots write declarations for each listed channel, but only
                // when nNumberOfChannels is above 1.
                for (int l = 2; l < 100; l++)
                {
                    if (NUMBEROFSLOTS[l] == 0)
                    {
                        continue;
                    }
                    if ((TOOLCARRIERTYPE[l] == "TURRET" || TOOLCARRIERTYPE[l] == "CHAIN") && l < 100)
                    {
                        nPos = 1;
                        if (nNumberOfChannels > 1)
                        {
                            // Channels are taken from position 1 of nChannelName for as long as
                            // the entries are non-zero.
                            while (nChannelName[nPos] != 0 && nPos < 9)
                            {
                                Module_DEF.WriteChannel(nChannelName[nPos], "DEF NCK STRING[32] $NX_TOOLCARRIER");
                                Module_DEF.WriteChannel(nChannelName[nPos], "DEF NCK STRING[32] $NX_TOOLCARRIERTYPE");
                                if (TOOLCARRIERTYPE[l] == "TURRET")
                                {
                                    Module_DEF.WriteChannel(nChannelName[nPos], "$NX_TOOLCARRIER=$P_CHANNO");
                                    Module_DEF.WriteChannel(nChannelName[nPos], "$NX_TOOLCARRIERTYPE=\"TURRET\"");
                                }
                                if (TOOLCARRIERTYPE[l] == "CHAIN")
                                {
                                    Module_DEF.WriteChannel(nChannelName[nPos], "$NX_TOOLCARRIER=$P_CHANNO");
                                    Module_DEF.WriteChannel(nChannelName[nPos], "$NX_TOOLCARRIERTYPE=\"CHAIN\"");
                                }
                                Module_DEF.WriteChannel(nChannelName[nPos], "DEF NCK INT $NX_NUMBEROFSLOTS");
                                Module_DEF.WriteChannel(nChannelName[nPos], "$NX_NUMBEROFSLOTS=" + NUMBEROFSLOTS[l]);
                                nPos++;
                            }
                        }
                    }
                }
                // Each channel list ends with M17, closing the channel program.
                nPos = 0;
                while (nPos < nChannelNumber)
                {
                    Module_DEF.WriteChannel(nChannelName[nPos], "M17");
                    nPos++;
                }
                j = 0;
                // Unchecked channels lose their CHANDATA file. File.Delete does nothing when the
                // file is absent.
                while (j < nChannelNumber)
                {
                    if (!cbChannel[j + 1].Checked)
                    {
                        System.IO.File.Delete(strTargetPath.ToString() + "\\subprog\\CHANDATA_" + nChannelName[j] + ".SPF");
                    }
                    j++;
                }
            }
        }

        /// <summary>
        /// Balances the current line: an odd count of apostrophes (1 or 3) cuts from the last
        /// apostrophe, and an odd count of quotes (1 or 3) adds a closing quote. `$X="A" 'c`
        /// becomes `$X="A" ` and `$Y="AB` becomes `$Y="AB"`.
        /// </summary>
        public static void FormatString()
        {
            // Counts of 5 or more are left as they are.
            int nQuotes = StrCount(strZeile, "'");
            if (nQuotes == 1 || nQuotes == 3)
            {
                strZeile = strZeile.Substring(0, strZeile.LastIndexOf("'"));
            }
            nQuotes = StrCount(strZeile, "\"");
            if (nQuotes == 1 || nQuotes == 3)
            {
                strZeile += "\"";
            }
        }

        /// <summary>
        /// Counts how many times a single character occurs. sFind must be exactly one character, or
        /// char.Parse throws.
        /// </summary>
        public static int StrCount(string sText, string sFind)
        {
            char c = char.Parse(sFind);
            int count = 0;
            int i = 0;
            checked
            {
                while (i < sText.Length)
                {
                    if (sText[i] == c)
                    {
                        count++;
                    }
                    i++;
                }
                return count;
            }
        }

        /// <summary>
        /// Copies the first INITIAL.INI block of strARCFile, with comments stripped, empty lines
        /// left out and M17 included, into strINITIALINI, then stops reading.
        /// </summary>
        public static void CreateARCINIFile()
        {
            int n = 0;
            StreamReader streamReader = new StreamReader(strARCFile, Encoding.Default);
            string line = "";
            bool bM17Found = false;
            do
            {
                line = streamReader.ReadLine();
                if (line == null)
                {
                    continue;
                }
                // The header must name both INITIAL.INI and _N_INITIAL_INI. Unlike
                // CreateINIContent, the _NC_ACT.DIR part is not required.
                if (!line.Contains("INITIAL.INI") || !line.Contains("_N_INITIAL_INI"))
                {
                    continue;
                }
                // If a block has no M17 line, ReadLine returns null at end of file and the next
                // call on line throws.
                while (true)
                {
                    line = streamReader.ReadLine();
                    // Cuts the text after space-apostrophe, the same rule CreateINIContent uses.
                    if (line.Contains(" '"))
                    {
                        line = line.Substring(0, line.IndexOf(" '")).Trim();
                    }
                    // Only a line starting with M17 ends the block, and it is stored.
                    if (line.IndexOf("M17".ToUpper()) == 0)
                    {
                        strINITIALINI.Add(line);
                        bM17Found = true;
                        break;
                    }
                    if (line != "")
                    {
                        strINITIALINI.Add(line);
                    }
                    n = checked(n + 1);
                }
            }
            while (line != null && !bM17Found);
            streamReader.Close();
            streamReader.Dispose();
        }

        /// <summary>
        /// Returns the channel number, not the grid row, of the first channel in nChannelName that
        /// uses the axis in any slot, or 0. For channels [1,2] with axis 5 in channel 2, it returns
        /// 2.
        /// </summary>
        public static int GetChannelOfJoint(int nJointNumber)
        {
            int nAxisNoOfChannel = 0;
            int nChannel = 0;
            Console.WriteLine("MN_AXCONF_MACHAX_NAME[" + nJointNumber + "] = " + MN_AXCONF_MACHAX_NAME[nJointNumber]);
            while (nChannel < nChannelNumber)
            {
                while (nAxisNoOfChannel < 32)
                {
                    // The name test makes a null name return the first channel at once, so callers
                    // pass only named axes.
                    if (MC_AXCONF_MACHAX_USED[nChannelName[nChannel], nAxisNoOfChannel] != nJointNumber && MN_AXCONF_MACHAX_NAME[nJointNumber] != null)
                    {
                        nAxisNoOfChannel++;
                    }
                    else
                    {
                        return nChannelName[nChannel];
                    }
                }
                nChannel++;
                nAxisNoOfChannel = 0;
            }
            return 0;
        }

        /// <summary>
        /// Turns a channel number into its 1-based grid row. The channel must be in nChannelName;
        /// otherwise the index runs past the list and throws.
        /// </summary>
        public static int GetCheckBoxOfChannel(int nChannelOfJoint)
        {
            int nCheckBoxnumber = 0;
            // Example: list [1,3] and channel 3 give position 1, which is row 2.
            while (nChannelOfJoint != nChannelName[nCheckBoxnumber])
            {
                nCheckBoxnumber++;
            }
            return nCheckBoxnumber + 1;
        }

        /// <summary>
        /// Writes the parsed kinematic values of every named axis to debug\KinematicVariables.log
        /// for checking.
        /// </summary>
        public static void WriteKinematicVariablesLog()
        {
            if (!Directory.Exists(Directory.GetParent(strARCFile)?.ToString() + "\\debug"))
            {
                Directory.CreateDirectory(Directory.GetParent(strARCFile)?.ToString() + "\\debug");
            }
            // The log goes to strTargetPath\debug, which CreateINIContent has already created.
            StreamWriter streamWriter = new StreamWriter(strTargetPath + "\\debug\\KinematicVariables.log");
            for (int i = 1; i < 32; i++)
            {
                if (MN_AXCONF_MACHAX_NAME[i] != null)
                {
                    streamWriter.WriteLine("Name:         " + MN_AXCONF_MACHAX_NAME[i]);
                    streamWriter.WriteLine("JointNumber:  " + i);
                    streamWriter.WriteLine("isSpindle:    " + nAxisIsSpindle[i]);
                    streamWriter.WriteLine("JointType:    " + nAxisIsModulo[i]);
                    checked
                    {
                        streamWriter.WriteLine("SoftLimitMin: " + nAxisLimitMinus[i]);
                        streamWriter.WriteLine("HardLimitMin: " + nAxisLimitMinus2[i]);
                        streamWriter.WriteLine("SoftLimitMax: " + nAxisLimitPlus[i]);
                        streamWriter.WriteLine("HardLimitMax: " + nAxisLimitPlus2[i]);
                        streamWriter.WriteLine("Velocity:     " + nMaxVelo[i]);
                        streamWriter.WriteLine("Acceleration: " + nMaxAccel[i]);
                        streamWriter.WriteLine("Kv-Factor:    " + nKV[i]);
                    }
                    streamWriter.WriteLine("Jerk:         " + nJerk[i]);
                    streamWriter.WriteLine("Jump:         " + nJump[i]);
                    streamWriter.WriteLine("LimitFine:    " + nLimitFine[i]);
                    streamWriter.WriteLine("LimitCoarse:  " + nLimitCoarse[i]);
                    streamWriter.WriteLine("******************************************************");
                }
            }
            streamWriter.Close();
        }

        /// <summary>
        /// Writes list n to subprog\CHANDATA_n.SPF when the list is non-empty and channel n's row
        /// is checked. The &amp;&amp; stops before the row lookup for empty lists, so channels that
        /// are absent, where IndexOf returns −1, are never looked up.
        /// </summary>
        public static void WriteCHANDATA()
        {
            // IndexOf(1) + 1 is the grid row of channel 1.
            if (lChannel1.Count() > 0 && cbChannel[nChannelName.IndexOf(1) + 1].Checked)
            {
                StreamWriter streamWriter = new StreamWriter(strTargetPath + "\\subprog\\CHANDATA_1.SPF");
                foreach (string line in lChannel1)
                {
                    streamWriter.WriteLine(line.ToString());
                }
                streamWriter.Close();
            }
            if (lChannel2.Count() > 0 && cbChannel[nChannelName.IndexOf(2) + 1].Checked)
            {
                StreamWriter streamWriter = new StreamWriter(strTargetPath + "\\subprog\\CHANDATA_2.SPF");
                foreach (string line in lChannel2)
                {
                    streamWriter.WriteLine(line.ToString());
                }
                streamWriter.Close();
            }
            if (lChannel3.Count() > 0 && cbChannel[nChannelName.IndexOf(3) + 1].Checked)
            {
                StreamWriter streamWriter = new StreamWriter(strTargetPath + "\\subprog\\CHANDATA_3.SPF");
                foreach (string line in lChannel3)
                {
                    streamWriter.WriteLine(line.ToString());
                }
                streamWriter.Close();
            }
            if (lChannel4.Count() > 0 && cbChannel[nChannelName.IndexOf(4) + 1].Checked)
            {
                StreamWriter streamWriter = new StreamWriter(strTargetPath + "\\subprog\\CHANDATA_4.SPF");
                foreach (string line in lChannel4)
                {
                    streamWriter.WriteLine(line.ToString());
                }
                streamWriter.Close();
            }
            if (lChannel5.Count() > 0 && cbChannel[nChannelName.IndexOf(5) + 1].Checked)
            {
                StreamWriter streamWriter = new StreamWriter(strTargetPath + "\\subprog\\CHANDATA_5.SPF");
                foreach (string line in lChannel5)
                {
                    streamWriter.WriteLine(line.ToString());
                }
                streamWriter.Close();
            }
            if (lChannel6.Count() > 0 && cbChannel[nChannelName.IndexOf(6) + 1].Checked)
            {
                StreamWriter streamWriter = new StreamWriter(strTargetPath + "\\subprog\\CHANDATA_6.SPF");
                foreach (string line in lChannel6)
                {
                    streamWriter.WriteLine(line.ToString());
                }
                streamWriter.Close();
            }
            if (lChannel7.Count() > 0 && cbChannel[nChannelName.IndexOf(7) + 1].Checked)
            {
                StreamWriter streamWriter = new StreamWriter(strTargetPath + "\\subprog\\CHANDATA_7.SPF");
                foreach (string line in lChannel7)
                {
                    streamWriter.WriteLine(line.ToString());
                }
                streamWriter.Close();
            }
            if (lChannel8.Count() > 0 && cbChannel[nChannelName.IndexOf(8) + 1].Checked)
            {
                StreamWriter streamWriter = new StreamWriter(strTargetPath + "\\subprog\\CHANDATA_8.SPF");
                foreach (string line in lChannel8)
                {
                    streamWriter.WriteLine(line.ToString());
                }
                streamWriter.Close();
            }
        }

        /// <summary>
        /// Adds the chosen CCF files with their full paths to both strCCFList and listBox1. nFiles
        /// counts only non-empty entries, because removed files are blanked rather than taken out.
        /// </summary>
        public void BtAddCCF_Click(object sender, EventArgs e)
        {
            checked
            {
                int nFiles = 0;
                int nBackslashPos = 0;
                int nCCFExists = 0;
                int nFileIndex = 0;
                for (int i = 0; i < strCCFList.Count(); i++)
                {
                    if (strCCFList[i] != "")
                    {
                        nFiles++;
                    }
                }
                openFileDialog1.FileName = "";
                openFileDialog1.Title = "Open";
                openFileDialog1.Filter = "CCF File (*.CCF)|*.CCF";
                openFileDialog1.Multiselect = true;
                if (openFileDialog1.ShowDialog() == DialogResult.OK)
                {
                    strCCFFiles = openFileDialog1.FileNames;
                    while (nFileIndex < strCCFFiles.Length)
                    {
                        // When a CCF lies in another folder, the target path is reset to the
                        // archive folder so that copies land next to the archive.
                        if (tbARC_FILE.Text != "" && Directory.GetParent(strCCFFiles[nFileIndex]).ToString() != Directory.GetParent(tbARC_FILE.Text).ToString())
                        {
                            strTargetPath = Directory.GetParent(tbARC_FILE.Text).ToString();
                        }
                        // The shortened name is used only in the duplicate message.
                        nBackslashPos = strCCFFiles[nFileIndex].IndexOf("\\");
                        nCCFList = nFileIndex + 1;
                        string strCCFFilename = strCCFFiles[nFileIndex].Substring(nBackslashPos + 1);
                        bool bExists = false;
                        nCCFExists = 0;
                        // The duplicate check compares full paths. When nFiles is 0, no check
                        // runs.
                        while (nCCFExists < nFiles)
                        {
                            if (!listBox1.Items.Contains(strCCFFiles[nFileIndex]))
                            {
                                nCCFExists++;
                                continue;
                            }
                            MessageBox.Show(strCCFFilename + " still exists in list!", "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                            bExists = true;
                            break;
                        }
                        if (!bExists)
                        {
                            // New files are added to both lists with their full path, which
                            // BtCreate_Click uses as the copy source.
                            string path = strCCFFiles[nFileIndex];
                            strCCFList.Add(path);
                            listBox1.Items.Add(path);
                        }
                        nFileIndex++;
                    }
                }
            }
        }

        /// <summary>
        /// Blanks the matching strCCFList entries, keeping positions, and removes the selection
        /// from the list box.
        /// </summary>
        public void BtRemoveCFF_Click(object sender, EventArgs e)
        {
            int n = 0;
            checked
            {
                while (n < strCCFList.Count)
                {
                    // Needs a selected item; SelectedItem is read on every pass.
                    if (listBox1.SelectedItem.ToString() == strCCFList[n])
                    {
                        strCCFList[n] = "";
                    }
                    n++;
                }
                // Only the selected list box item is removed; blanked list entries stay in
                // strCCFList.
                listBox1.Items.Remove(listBox1.SelectedItem);
            }
        }

        /// <summary>
        /// Prints the geometry table of channel 1 to the console and opens the geometry axes
        /// window.
        /// </summary>
        public void BtGeoAxes_Click(object sender, EventArgs e)
        {
            Console.WriteLine("Number of Channels: " + nChannelNumber);
            Console.WriteLine("strChannelName[0] = " + strChannelName[0]);
            Console.WriteLine("GeoAxis[1,0] = " + nGeoAxes[1, 0]);
            Console.WriteLine("GeoAxis[1,1] = " + nGeoAxes[1, 1]);
            Console.WriteLine("GeoAxis[1,2] = " + nGeoAxes[1, 2]);
            Console.WriteLine("nChannelName[0] = " + nChannelName[0]);
            GeoAxes geoAxes = new GeoAxes();
            geoAxes.Show();
        }

        public static void Vorbelegung()
        {
            int n = 0;
            while (n < 32)
            {
                checked
                {
                    n++;
                }
            }
        }

        /// <summary>
        /// Dumps cycle times, spindles, per-axis data and the per-channel usage tables to
        /// debug\CheckInternalVariables.log beside the selected file.
        /// </summary>
        public static void WriteInternalVariables()
        {
            // A temporary Machine is created and disposed at the end. Its constructor measures DPI
            // again and sets GV_Factor.
            Machine machine = new Machine();
            if (!Directory.Exists(Directory.GetParent(strSelectedFile)?.ToString() + "\\debug"))
            {
                Directory.CreateDirectory(Directory.GetParent(strSelectedFile)?.ToString() + "\\debug");
            }
            // The folder of the selected file is used, so for a .dsf the log lands next to the
            // .dsf, not inside TMP.
            StreamWriter streamWriter = new StreamWriter(Directory.GetParent(strSelectedFile)?.ToString() + "\\debug\\CheckInternalVariables.log");
            checked
            {
                int nChannel = 1;
                int n = 1;
                streamWriter.WriteLine("nCYCLE_TIME = " + nCYCLE_TIME);
                streamWriter.WriteLine("nIPO_TIME_RATIO = " + nIPO_TIME_RATIO);
                streamWriter.WriteLine("nIPO_CYCLE_TIME = " + nIPO_CYCLE_TIME);
                streamWriter.WriteLine("nMotionPrecision = " + nMotionPrecision);
                streamWriter.WriteLine("nLookAhead = " + nLookAhead);
                streamWriter.WriteLine(" ");
                streamWriter.WriteLine("-------------------------------------------------------------------- ");
                streamWriter.WriteLine(" ");
                while (n < 9)
                {
                    streamWriter.WriteLine("nMainspindle[" + n + "] = " + nMainspindle[n]);
                    n++;
                }
                streamWriter.WriteLine(" ");
                streamWriter.WriteLine("-------------------------------------------------------------------- ");
                streamWriter.WriteLine(" ");
                n = 1;
                while (n < 32)
                {
                    if (MN_AXCONF_MACHAX_NAME[n] != null)
                    {
                        streamWriter.WriteLine("MN_AXCONF_MACHAX_NAME[" + n + "] = " + MN_AXCONF_MACHAX_NAME[n]);
                        if (strJointType[n] != null)
                        {
                            streamWriter.WriteLine("strJointType[" + n + "] = " + strJointType[n]);
                        }
                        streamWriter.WriteLine("nAxisIsModulo[" + n + "] = " + nAxisIsModulo[n]);
                        streamWriter.WriteLine("nMasterChan[" + n + "] = " + nMasterChan[n]);
                        streamWriter.WriteLine("nAxisIsSpindle[" + n + "] = " + nAxisIsSpindle[n]);
                        streamWriter.WriteLine("nAxisLimitMinus[" + n + "] = " + nAxisLimitMinus[n]);
                        streamWriter.WriteLine("nAxisLimitPlus[" + n + "] = " + nAxisLimitPlus[n]);
                        streamWriter.WriteLine("nAxisLimitMinus2[" + n + "] = " + nAxisLimitMinus2[n]);
                        streamWriter.WriteLine("nAxisLimitPlus2[" + n + "] = " + nAxisLimitPlus2[n]);
                        streamWriter.WriteLine("nMaxAccel[" + n + "] = " + nMaxAccel[n]);
                        streamWriter.WriteLine("nKV[" + n + "] = " + nKV[n]);
                        streamWriter.WriteLine("nLimitFine[" + n + "] = " + nLimitFine[n]);
                        streamWriter.WriteLine("nLimitCoarse[" + n + "] = " + nLimitCoarse[n]);
                        streamWriter.WriteLine("nJerk[" + n + "] = " + nJerk[n]);
                        streamWriter.WriteLine("nJump[" + n + "] = " + nJump[n]);
                        streamWriter.WriteLine("-------------------------------------------------------------------- ");
                    }
                    n++;
                }
                streamWriter.WriteLine(" ");
                streamWriter.WriteLine("-------------------------------------------------------------------- ");
                streamWriter.WriteLine(" ");
                n = 0;
                // Every slot 0..31 of every channel is logged, including zeros.
                while (nChannel < nChannelNumber + 1)
                {
                    while (n < 32)
                    {
                        streamWriter.WriteLine("MC_AXCONF_MACHAX_USED[" + nChannel + ", " + n + "] = " + MC_AXCONF_MACHAX_USED[nChannel, n]);
                        n++;
                    }
                    streamWriter.WriteLine(" ");
                    streamWriter.WriteLine("-------------------------------------------------------------------- ");
                    streamWriter.WriteLine(" ");
                    n = 0;
                    while (n < 32)
                    {
                        streamWriter.WriteLine("MCS_AXIS_USAGE[" + nChannel + ", " + n + "] = " + MCS_AXIS_USAGE[nChannel, n]);
                        n++;
                    }
                    streamWriter.WriteLine("-------------------------------------------------------------------- ");
                    streamWriter.WriteLine(" ");
                    n = 0;
                    nChannel++;
                }
                streamWriter.Close();
                machine.Dispose();
            }
        }

        /// <summary>
        /// Opens the protection modes window.
        /// </summary>
        public void BtLicense_Click(object sender, EventArgs e)
        {
            Authentication authentication = new Authentication();
            authentication.Show();
        }

        /// <summary>
        /// Opens Explorer on the folder of the parsed file.
        /// </summary>
        public void BtViewFolder_Click(object sender, EventArgs e)
        {
            if (strARCFile == "" && !System.IO.File.Exists(strARCFile))
            {
                MessageBox.Show("No ARC file selected or file does not exist!", "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return;
            }
            Process process = new Process();
            process.StartInfo.FileName = Environment.GetEnvironmentVariable("windir") + "\\explorer.exe";
            // For a .dsf, strARCFile points inside the TMP extraction, so that folder is the one
            // opened.
            process.StartInfo.Arguments = "\"" + Directory.GetParent(strARCFile).ToString() + "\"";
            process.Start();
        }

        /// <summary>
        /// Turns a channel number into its grid row, or 0 when the channel is not listed. For
        /// [1,3], channel 3 gives 2.
        /// </summary>
        public int GetChannelIndex(int nChanno)
        {
            int nChannel = 0;
            while (nChannel < nChannelNumber)
            {
                if (nChannelName[nChannel] == nChanno)
                {
                    return nChannel + 1;
                }
                nChannel++;
            }
            return 0;
        }

        /// <summary>
        /// Hides or shows the author key characters according to the toggle button.
        /// </summary>
        private void cbToggle_CheckedChanged(object sender, EventArgs e)
        {
            if (cbToggle.Checked)
            {
                AuthorKey.UseSystemPasswordChar = true;
            }
            else
            {
                AuthorKey.UseSystemPasswordChar = false;
            }
        }

        /// <summary>
        /// Grid row to channel number, found by comparing strChannelName[row − 1] with "0" to "8".
        /// Any other name yields 0.
        /// </summary>
        public static int GetChannelNameFromIndex(int nIndex)
        {
            int nChannel = 0;
            while (nChannel < 9)
            {
                if (strChannelName[checked(nIndex - 1)] == nChannel.ToString())
                {
                    return nChannel;
                }
                nChannel++;
            }
            return 0;
        }

        /// <summary>
        /// Passes the XML in %TEMP% to each encoder present next to the executable, with "-eMCF
        /// &lt;xml&gt;", and waits for each to exit. If no &lt;machine&gt;.MCF exists in %TEMP% after
        /// that, nothing is copied, a message says so and bError keeps Create from reporting
        /// success.
        /// </summary>
        public void EncodeXML()
        {
            string strTEMP;
            string strXMLFile = strMachineName + ".xml";
            strTEMP = Environment.GetEnvironmentVariable("TMP");
            // A leftover .MCF is removed from TMP before encoding.
            if (System.IO.File.Exists(strTEMP + "\\" + strMachineName + ".MCF"))
            {
                System.IO.File.Delete(strTEMP + "\\" + strMachineName + ".MCF");
            }
            // Both encoders are expected next to the executable. Either may be absent.
            strXMLCryptFile_NX = Application.StartupPath + "\\CFEncrypt_NX.exe";
            strXMLCryptFile_TX = Application.StartupPath + "\\CFEncrypt_TX.exe";
            Process process = new Process();
            try
            {
                // A failure to start an encoder is caught, and the run continues to the MCF check
                // below.
                if (System.IO.File.Exists(strXMLCryptFile_NX))
                {
                    Console.WriteLine("Encrypt_NX");
                    process.StartInfo.FileName = strXMLCryptFile_NX;
                    process.StartInfo.Arguments = "-eMCF \"" + strTempFolder + "\\" + strXMLFile + "\"";
                    process.StartInfo.WindowStyle = ProcessWindowStyle.Minimized;
                    process.Start();
                    process.WaitForExit();
                }
            }
            catch (Exception)
            {
            }
            try
            {
                if (System.IO.File.Exists(strXMLCryptFile_TX))
                {
                    Console.WriteLine("Encrypt_TX");
                    process.StartInfo.FileName = strXMLCryptFile_TX;
                    process.StartInfo.Arguments = "-eMCF \"" + strTempFolder + "\\" + strXMLFile + "\"";
                    process.StartInfo.WindowStyle = ProcessWindowStyle.Minimized;
                    process.Start();
                    process.WaitForExit();
                }
            }
            catch (Exception)
            {
            }
            // Fixed pause after the encoders started above have exited.
            Thread.Sleep(3000);
            if (System.IO.File.Exists(strTempFolder + "\\" + strMachineName + ".MCF"))
            {
                // The copy goes to the folder of the selected file without overwrite, which is why
                // BtCreate_Click deletes the old target first.
                System.IO.File.Copy(strTempFolder + "\\" + strMachineName + ".MCF", Directory.GetParent(tbARC_FILE.Text)?.ToString() + "\\" + strMachineName + ".MCF");
            }
            else
            {
                MessageBox.Show("MCF file was not created!", "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                bError = true;
            }
        }

        /// <summary>
        /// Deletes the XML and .MCF work files in TEMP and the zip copy of a .dsf. It must run
        /// after EncodeXML has copied the result.
        /// </summary>
        public void TidyUp()
        {
            string strXMLFile = strMachineName + ".xml";
            _ = Directory.GetParent(strARCFile).ToString();
            if (System.IO.File.Exists(strTempFolder + "\\" + strXMLFile))
            {
                System.IO.File.Delete(strTempFolder + "\\" + strXMLFile);
            }
            if (System.IO.File.Exists(strTempFolder + "\\" + strXMLFile))
            {
                System.IO.File.Delete(strTempFolder + "\\" + strXMLFile);
            }
            if (System.IO.File.Exists(strTempFolder + "\\" + strMachineName + ".MCF"))
            {
                System.IO.File.Delete(strTempFolder + "\\" + strMachineName + ".MCF");
            }
            // The zip name is the selected file name with ".dsf" replaced by ".zip", matching the
            // copy made in BtBrowse_Click.
            if (System.IO.File.Exists(strTempFolder + "\\" + Path.GetFileName(tbARC_FILE.Text).Replace(".dsf", ".zip")))
            {
                System.IO.File.Delete(strTempFolder + "\\" + Path.GetFileName(tbARC_FILE.Text).Replace(".dsf", ".zip"));
            }
        }

        /// <summary>
        /// Opens the property dialog of the clicked axis.
        /// </summary>
        public static void btn_Click(object sender, EventArgs e)
        {
            // Button.ToString gives "System.Windows.Forms.Button, Text: AX5". Splitting at ':' and
            // trimming leaves "AX5", and Substring(2) gives 5.
            string[] strSenderParts = sender.ToString().Split(':');
            int nJointIndex = Convert.ToInt32(strSenderParts[1].Trim().Substring(2));
            // A rotary modulo axis that is not a spindle uses the modulo dialog; every other axis
            // uses the standard one.
            if (strJointType[nJointIndex] == "1" && strJointTypeIsModulo[nJointIndex] == "1" && nAxisIsSpindle[nJointIndex] == 0)
            {
                AxisInformation_Modulo.AxisProperties(nJointIndex);
            }
            else
            {
                AxisInformation.AxisProperties(nJointIndex);
            }
        }

        /// <summary>
        /// Copies the cycle file matching the NCK version and the selected OEM subprograms into
        /// subprog of the archive folder.
        /// </summary>
        public void CopySourceFiles()
        {
            // This local target path hides the static field of the same name and always points to
            // the folder of the selected file.
            string strTargetPath = Directory.GetParent(tbARC_FILE.Text).ToString();
            if (Directory.Exists(strAppPath + "\\source"))
            {
                if (strNCKVersion.Contains("02.06.57"))
                {
                    System.IO.File.Copy(strAppPath + "\\source\\general\\SinumerikSL_Cycles_26.cyc", strTargetPath + "\\subprog\\SinumerikSL_Cycles.cyc", overwrite: true);
                }
                if (strNCKVersion.Contains("04.04.23"))
                {
                    System.IO.File.Copy(strAppPath + "\\source\\general\\SinumerikSL_Cycles_44.cyc", strTargetPath + "\\subprog\\SinumerikSL_Cycles.cyc", overwrite: true);
                }
                if (strNCKVersion.Contains("04.07.62"))
                {
                    System.IO.File.Copy(strAppPath + "\\source\\general\\SinumerikSL_Cycles_47_SP2_HF1.cyc", strTargetPath + "\\subprog\\SinumerikSL_Cycles_47_SP2_HF1.cyc", overwrite: true);
                }
                if (strOEMName == "BRARIVEL")
                {
                    if (BRARIVEL.cbSteadyRest.Checked)
                    {
                        if (BRARIVEL.rbRL_POS_M.Checked)
                        {
                            System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\RL_POS_M.SPF", strTargetPath + "\\subprog\\RL_POS_M.SPF", overwrite: true);
                            System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\RL_INIT.SPF", strTargetPath + "\\subprog\\RL_INIT.SPF", overwrite: true);
                        }
                        else
                        {
                            System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\LUETFAHR.SPF", strTargetPath + "\\subprog\\LUETFAHR.SPF", overwrite: true);
                            System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\REITFAHR.SPF", strTargetPath + "\\subprog\\REITFAHR.SPF", overwrite: true);
                        }
                        System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\RL_POS_M.SPF", strTargetPath + "\\subprog\\RL_POS_M.SPF", overwrite: true);
                        System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\RL_INIT.SPF", strTargetPath + "\\subprog\\RL_INIT.SPF", overwrite: true);
                    }
                    if (BRARIVEL.rbCTX_NTX.Checked)
                    {
                        if (BRARIVEL.cbAddMag.Checked)
                        {
                            System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\TC_AddMag.SPF", strTargetPath + "\\subprog\\" + strBRARIVEL_CTX_TC_Name + ".SPF", overwrite: true);
                            System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\CSE_GIVE_TOOL_MAG1.SPF", strTargetPath + "\\subprog\\CSE_GIVE_TOOL_MAG1.SPF", overwrite: true);
                            System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\CSE_TAKE_TOOL_MAG1.SPF", strTargetPath + "\\subprog\\CSE_TAKE_TOOL_MAG1.SPF", overwrite: true);
                            System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\CSE_GIVE_TOOL_MAG6.SPF", strTargetPath + "\\subprog\\CSE_GIVE_TOOL_MAG6.SPF", overwrite: true);
                            System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\CSE_TAKE_TOOL_MAG6.SPF", strTargetPath + "\\subprog\\CSE_TAKE_TOOL_MAG6.SPF", overwrite: true);
                            System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\CSE_MOUNT_TOOL.SPF", strTargetPath + "\\subprog\\CSE_MOUNT_TOOL.SPF", overwrite: true);
                        }
                        else if (strBRARIVEL_CTX_TC_Name != "")
                        {
                            System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\TC.SPF", strTargetPath + "\\subprog\\" + strBRARIVEL_CTX_TC_Name + ".SPF", overwrite: true);
                        }
                        System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\TC_BC_POS.SPF", strTargetPath + "\\subprog\\TC_BC_POS.SPF", overwrite: true);
                        System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\ActivateCurrentTool.PRG", strTargetPath + "\\subprog\\ActivateCurrentTool.PRG", overwrite: true);
                    }
                    if (BRARIVEL.rbMonoblockTTxC.Checked || BRARIVEL.rbDuoblockHTxC.Checked || BRARIVEL.rbDuoblockTTxC.Checked)
                    {
                        if (BRARIVEL.cbLaser.Checked)
                        {
                            System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\DM_WWMAG_LASER.SPF", strTargetPath + "\\subprog\\DM_WWMAG.SPF", overwrite: true);
                        }
                        else
                        {
                            System.IO.File.Copy(strAppPath + "\\source\\BRARIVEL\\DM_WWMAG_DEFAULT.SPF", strTargetPath + "\\subprog\\DM_WWMAG.SPF", overwrite: true);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Disposes the designer components container together with the form.
        /// </summary>
        [DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout. gbAvailableAxes starts empty at 530 high, and CreateControls fills and
        /// resizes it. The form is fixed at 1272 × 981 by equal minimum and maximum sizes, and Load
        /// runs Machine_Load.
        /// </summary>
        public void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ARC2MCF.Machine));
            gbMachineName = new System.Windows.Forms.GroupBox();
            tbMachineName = new TextBox();
            groupBox2 = new System.Windows.Forms.GroupBox();
            btBrowse = new Button();
            tbARC_FILE = new TextBox();
            gbGeneralInformation = new System.Windows.Forms.GroupBox();
            btGeoAxes = new Button();
            lblMotionPrecision = new Label();
            label9 = new Label();
            label8 = new Label();
            lblIPOCycleTime = new Label();
            lblCycleTime = new Label();
            label5 = new Label();
            label4 = new Label();
            lblAvailableChannels = new Label();
            lblMeasuringUnit = new Label();
            label3 = new Label();
            label2 = new Label();
            ImplementationType = new System.Windows.Forms.ComboBox();
            label1 = new Label();
            gbAuthorAuthentication = new System.Windows.Forms.GroupBox();
            cbToggle = new CheckBox();
            AuthorKey = new TextBox();
            cbAuthorKey = new CheckBox();
            gbAdditionalOptions = new System.Windows.Forms.GroupBox();
            cbKvFactor = new CheckBox();
            cbSynchronizedActions = new CheckBox();
            gbAddCCF = new System.Windows.Forms.GroupBox();
            cbCopyCCF = new CheckBox();
            btRemoveCFF = new Button();
            btAddCCF = new Button();
            btDown = new Button();
            btUp = new Button();
            listBox1 = new ListBox();
            btLicense = new Button();
            btCreate = new Button();
            btExit = new Button();
            btViewFolder = new Button();
            btReset = new Button();
            lblVersion = new Label();
            gbAvailableAxes = new System.Windows.Forms.GroupBox();
            openFileDialog1 = new OpenFileDialog();
            gbMachineName.SuspendLayout();
            groupBox2.SuspendLayout();
            gbGeneralInformation.SuspendLayout();
            gbAuthorAuthentication.SuspendLayout();
            gbAdditionalOptions.SuspendLayout();
            gbAddCCF.SuspendLayout();
            SuspendLayout();
            gbMachineName.Controls.Add(tbMachineName);
            gbMachineName.Location = new System.Drawing.Point(12, 12);
            gbMachineName.Name = "gbMachineName";
            gbMachineName.Size = new System.Drawing.Size(307, 81);
            gbMachineName.TabIndex = 0;
            gbMachineName.TabStop = false;
            gbMachineName.Text = "Machine Name";
            tbMachineName.Location = new System.Drawing.Point(15, 29);
            tbMachineName.Name = "tbMachineName";
            tbMachineName.Size = new System.Drawing.Size(274, 20);
            tbMachineName.TabIndex = 0;
            groupBox2.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            groupBox2.Controls.Add(btBrowse);
            groupBox2.Controls.Add(tbARC_FILE);
            groupBox2.Location = new System.Drawing.Point(325, 12);
            groupBox2.Name = "groupBox2";
            groupBox2.Size = new System.Drawing.Size(916, 81);
            groupBox2.TabIndex = 1;
            groupBox2.TabStop = false;
            groupBox2.Text = "Select ARC/INI file";
            btBrowse.Location = new System.Drawing.Point(821, 31);
            btBrowse.Name = "btBrowse";
            btBrowse.Size = new System.Drawing.Size(75, 23);
            btBrowse.TabIndex = 1;
            btBrowse.Text = "Browse...";
            btBrowse.UseVisualStyleBackColor = true;
            btBrowse.Click += new System.EventHandler(BtBrowse_Click);
            tbARC_FILE.Location = new System.Drawing.Point(15, 31);
            tbARC_FILE.Name = "tbARC_FILE";
            tbARC_FILE.Size = new System.Drawing.Size(789, 20);
            tbARC_FILE.TabIndex = 0;
            gbGeneralInformation.Controls.Add(btGeoAxes);
            gbGeneralInformation.Controls.Add(lblMotionPrecision);
            gbGeneralInformation.Controls.Add(label9);
            gbGeneralInformation.Controls.Add(label8);
            gbGeneralInformation.Controls.Add(lblIPOCycleTime);
            gbGeneralInformation.Controls.Add(lblCycleTime);
            gbGeneralInformation.Controls.Add(label5);
            gbGeneralInformation.Controls.Add(label4);
            gbGeneralInformation.Controls.Add(lblAvailableChannels);
            gbGeneralInformation.Controls.Add(lblMeasuringUnit);
            gbGeneralInformation.Controls.Add(label3);
            gbGeneralInformation.Controls.Add(label2);
            gbGeneralInformation.Controls.Add(ImplementationType);
            gbGeneralInformation.Controls.Add(label1);
            gbGeneralInformation.Location = new System.Drawing.Point(12, 108);
            gbGeneralInformation.Name = "gbGeneralInformation";
            gbGeneralInformation.Size = new System.Drawing.Size(1229, 60);
            gbGeneralInformation.TabIndex = 2;
            gbGeneralInformation.TabStop = false;
            gbGeneralInformation.Text = "General Information";
            btGeoAxes.Location = new System.Drawing.Point(1069, 19);
            btGeoAxes.Name = "btGeoAxes";
            btGeoAxes.Size = new System.Drawing.Size(140, 23);
            btGeoAxes.TabIndex = 13;
            btGeoAxes.Text = "Show Geo Axes";
            btGeoAxes.UseVisualStyleBackColor = true;
            btGeoAxes.Click += new System.EventHandler(BtGeoAxes_Click);
            lblMotionPrecision.BorderStyle = BorderStyle.Fixed3D;
            lblMotionPrecision.Location = new System.Drawing.Point(885, 12);
            lblMotionPrecision.Name = "lblMotionPrecision";
            lblMotionPrecision.Size = new System.Drawing.Size(57, 20);
            lblMotionPrecision.TabIndex = 12;
            lblMotionPrecision.Text = "Unknown";
            lblMotionPrecision.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            label9.AutoSize = true;
            label9.Location = new System.Drawing.Point(766, 16);
            label9.Name = "label9";
            label9.Size = new System.Drawing.Size(113, 13);
            label9.TabIndex = 11;
            label9.Text = "Motion Precision [mm]:";
            label8.AutoSize = true;
            label8.Location = new System.Drawing.Point(661, 16);
            label8.Name = "label8";
            label8.Size = new System.Drawing.Size(63, 13);
            label8.TabIndex = 10;
            label8.Text = "(MD 10050)";
            lblIPOCycleTime.BorderStyle = BorderStyle.Fixed3D;
            lblIPOCycleTime.Location = new System.Drawing.Point(598, 36);
            lblIPOCycleTime.Name = "lblIPOCycleTime";
            lblIPOCycleTime.Size = new System.Drawing.Size(57, 20);
            lblIPOCycleTime.TabIndex = 9;
            lblIPOCycleTime.Text = "Unknown";
            lblIPOCycleTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            lblCycleTime.BorderStyle = BorderStyle.Fixed3D;
            lblCycleTime.Location = new System.Drawing.Point(598, 12);
            lblCycleTime.Name = "lblCycleTime";
            lblCycleTime.Size = new System.Drawing.Size(57, 20);
            lblCycleTime.TabIndex = 8;
            lblCycleTime.Text = "Unknown";
            lblCycleTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            label5.AutoSize = true;
            label5.Location = new System.Drawing.Point(491, 40);
            label5.Name = "label5";
            label5.Size = new System.Drawing.Size(105, 13);
            label5.TabIndex = 7;
            label5.Text = "IPO Cycle Time [ms]:";
            label4.AutoSize = true;
            label4.Location = new System.Drawing.Point(512, 16);
            label4.Name = "label4";
            label4.Size = new System.Drawing.Size(84, 13);
            label4.TabIndex = 6;
            label4.Text = "Cycle Time [ms]:";
            lblAvailableChannels.BorderStyle = BorderStyle.Fixed3D;
            lblAvailableChannels.Location = new System.Drawing.Point(384, 36);
            lblAvailableChannels.Name = "lblAvailableChannels";
            lblAvailableChannels.Size = new System.Drawing.Size(63, 20);
            lblAvailableChannels.TabIndex = 5;
            lblAvailableChannels.Text = "Channels";
            lblAvailableChannels.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            lblMeasuringUnit.BorderStyle = BorderStyle.Fixed3D;
            lblMeasuringUnit.Location = new System.Drawing.Point(384, 12);
            lblMeasuringUnit.Name = "lblMeasuringUnit";
            lblMeasuringUnit.Size = new System.Drawing.Size(63, 20);
            lblMeasuringUnit.TabIndex = 4;
            lblMeasuringUnit.Text = "Unknown";
            lblMeasuringUnit.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            label3.AutoSize = true;
            label3.Location = new System.Drawing.Point(281, 40);
            label3.Name = "label3";
            label3.Size = new System.Drawing.Size(100, 13);
            label3.TabIndex = 3;
            label3.Text = "Available Channels:";
            label2.AutoSize = true;
            label2.Location = new System.Drawing.Point(302, 16);
            label2.Name = "label2";
            label2.Size = new System.Drawing.Size(79, 13);
            label2.TabIndex = 2;
            label2.Text = "Measuring unit:";
            ImplementationType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            ImplementationType.FormattingEnabled = true;
            ImplementationType.Items.AddRange(new object[2] { "Library", "Python" });
            ImplementationType.Location = new System.Drawing.Point(120, 25);
            ImplementationType.Name = "ImplementationType";
            ImplementationType.Size = new System.Drawing.Size(121, 21);
            ImplementationType.TabIndex = 1;
            label1.AutoSize = true;
            label1.Location = new System.Drawing.Point(7, 28);
            label1.Name = "label1";
            label1.Size = new System.Drawing.Size(108, 13);
            label1.TabIndex = 0;
            label1.Text = "Implementation Type:";
            gbAuthorAuthentication.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            gbAuthorAuthentication.Controls.Add(cbToggle);
            gbAuthorAuthentication.Controls.Add(AuthorKey);
            gbAuthorAuthentication.Controls.Add(cbAuthorKey);
            gbAuthorAuthentication.Location = new System.Drawing.Point(15, 728);
            gbAuthorAuthentication.Name = "gbAuthorAuthentication";
            gbAuthorAuthentication.Size = new System.Drawing.Size(267, 54);
            gbAuthorAuthentication.TabIndex = 3;
            gbAuthorAuthentication.TabStop = false;
            gbAuthorAuthentication.Text = "Author Authentication";
            cbToggle.Appearance = System.Windows.Forms.Appearance.Button;
            cbToggle.AutoSize = true;
            cbToggle.Checked = true;
            cbToggle.CheckState = System.Windows.Forms.CheckState.Checked;
            cbToggle.Location = new System.Drawing.Point(219, 19);
            cbToggle.Name = "cbToggle";
            cbToggle.Size = new System.Drawing.Size(35, 23);
            cbToggle.TabIndex = 2;
            cbToggle.Text = "•••";
            cbToggle.UseVisualStyleBackColor = true;
            cbToggle.CheckedChanged += new System.EventHandler(cbToggle_CheckedChanged);
            AuthorKey.Location = new System.Drawing.Point(37, 20);
            AuthorKey.Name = "AuthorKey";
            AuthorKey.Size = new System.Drawing.Size(176, 20);
            AuthorKey.TabIndex = 1;
            cbAuthorKey.AutoSize = true;
            cbAuthorKey.Location = new System.Drawing.Point(16, 24);
            cbAuthorKey.Name = "cbAuthorKey";
            cbAuthorKey.Size = new System.Drawing.Size(15, 14);
            cbAuthorKey.TabIndex = 0;
            cbAuthorKey.UseVisualStyleBackColor = true;
            gbAdditionalOptions.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            gbAdditionalOptions.Controls.Add(cbKvFactor);
            gbAdditionalOptions.Controls.Add(cbSynchronizedActions);
            gbAdditionalOptions.Location = new System.Drawing.Point(15, 790);
            gbAdditionalOptions.Name = "gbAdditionalOptions";
            gbAdditionalOptions.Size = new System.Drawing.Size(267, 76);
            gbAdditionalOptions.TabIndex = 4;
            gbAdditionalOptions.TabStop = false;
            gbAdditionalOptions.Text = "Additional Options";
            cbKvFactor.AutoSize = true;
            cbKvFactor.Location = new System.Drawing.Point(16, 48);
            cbKvFactor.Name = "cbKvFactor";
            cbKvFactor.Size = new System.Drawing.Size(127, 17);
            cbKvFactor.TabIndex = 1;
            cbKvFactor.Text = "Deactivate Kv-Factor";
            cbKvFactor.UseVisualStyleBackColor = true;
            cbSynchronizedActions.AutoSize = true;
            cbSynchronizedActions.Location = new System.Drawing.Point(16, 25);
            cbSynchronizedActions.Name = "cbSynchronizedActions";
            cbSynchronizedActions.Size = new System.Drawing.Size(122, 17);
            cbSynchronizedActions.TabIndex = 0;
            cbSynchronizedActions.Text = "Sychronized Actions";
            cbSynchronizedActions.UseVisualStyleBackColor = true;
            gbAddCCF.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            gbAddCCF.Controls.Add(cbCopyCCF);
            gbAddCCF.Controls.Add(btRemoveCFF);
            gbAddCCF.Controls.Add(btAddCCF);
            gbAddCCF.Controls.Add(btDown);
            gbAddCCF.Controls.Add(btUp);
            gbAddCCF.Controls.Add(listBox1);
            gbAddCCF.Location = new System.Drawing.Point(288, 728);
            gbAddCCF.Name = "gbAddCCF";
            gbAddCCF.Size = new System.Drawing.Size(953, 138);
            gbAddCCF.TabIndex = 5;
            gbAddCCF.TabStop = false;
            gbAddCCF.Text = "Add CCF";
            cbCopyCCF.AutoSize = true;
            cbCopyCCF.Checked = true;
            cbCopyCCF.CheckState = System.Windows.Forms.CheckState.Checked;
            cbCopyCCF.Location = new System.Drawing.Point(762, 99);
            cbCopyCCF.Name = "cbCopyCCF";
            cbCopyCCF.Size = new System.Drawing.Size(160, 17);
            cbCopyCCF.TabIndex = 5;
            cbCopyCCF.Text = "Copy CCF files to MCF folder";
            cbCopyCCF.UseVisualStyleBackColor = true;
            btRemoveCFF.Location = new System.Drawing.Point(823, 62);
            btRemoveCFF.Name = "btRemoveCFF";
            btRemoveCFF.Size = new System.Drawing.Size(75, 23);
            btRemoveCFF.TabIndex = 4;
            btRemoveCFF.Text = "Remove";
            btRemoveCFF.UseVisualStyleBackColor = true;
            btRemoveCFF.Click += new System.EventHandler(BtRemoveCFF_Click);
            btAddCCF.Location = new System.Drawing.Point(823, 31);
            btAddCCF.Name = "btAddCCF";
            btAddCCF.Size = new System.Drawing.Size(75, 23);
            btAddCCF.TabIndex = 3;
            btAddCCF.Text = "Add...";
            btAddCCF.UseVisualStyleBackColor = true;
            btAddCCF.Click += new System.EventHandler(BtAddCCF_Click);
            btDown.Image = ARC2MCF.Properties.Resources.Down1;
            btDown.Location = new System.Drawing.Point(777, 62);
            btDown.Name = "btDown";
            btDown.Size = new System.Drawing.Size(25, 25);
            btDown.TabIndex = 2;
            btDown.UseVisualStyleBackColor = true;
            btDown.Click += new System.EventHandler(BtDown_Click);
            btUp.Image = ARC2MCF.Properties.Resources.Up1;
            btUp.Location = new System.Drawing.Point(777, 31);
            btUp.Name = "btUp";
            btUp.Size = new System.Drawing.Size(25, 25);
            btUp.TabIndex = 1;
            btUp.UseVisualStyleBackColor = true;
            btUp.Click += new System.EventHandler(BtUp_Click);
            listBox1.FormattingEnabled = true;
            listBox1.Location = new System.Drawing.Point(12, 19);
            listBox1.Name = "listBox1";
            listBox1.Size = new System.Drawing.Size(735, 108);
            listBox1.TabIndex = 0;
            btLicense.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            btLicense.Location = new System.Drawing.Point(15, 884);
            btLicense.Name = "btLicense";
            btLicense.Size = new System.Drawing.Size(123, 23);
            btLicense.TabIndex = 6;
            btLicense.Text = "Protection Modes";
            btLicense.UseVisualStyleBackColor = true;
            btLicense.Click += new System.EventHandler(BtLicense_Click);
            btCreate.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btCreate.Location = new System.Drawing.Point(1154, 897);
            btCreate.Name = "btCreate";
            btCreate.Size = new System.Drawing.Size(67, 20);
            btCreate.TabIndex = 7;
            btCreate.Text = "Create";
            btCreate.UseVisualStyleBackColor = true;
            btCreate.Click += new System.EventHandler(BtCreate_Click);
            btExit.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btExit.Location = new System.Drawing.Point(1077, 897);
            btExit.Name = "btExit";
            btExit.Size = new System.Drawing.Size(65, 20);
            btExit.TabIndex = 8;
            btExit.Text = "Exit";
            btExit.UseVisualStyleBackColor = true;
            btExit.Click += new System.EventHandler(BtExit_Click);
            btViewFolder.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btViewFolder.Location = new System.Drawing.Point(979, 897);
            btViewFolder.Name = "btViewFolder";
            btViewFolder.Size = new System.Drawing.Size(83, 20);
            btViewFolder.TabIndex = 9;
            btViewFolder.Text = "View Folder";
            btViewFolder.UseVisualStyleBackColor = true;
            btViewFolder.Click += new System.EventHandler(BtViewFolder_Click);
            btReset.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btReset.Location = new System.Drawing.Point(895, 897);
            btReset.Name = "btReset";
            btReset.Size = new System.Drawing.Size(65, 20);
            btReset.TabIndex = 10;
            btReset.Text = "Reset";
            btReset.UseVisualStyleBackColor = true;
            lblVersion.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            lblVersion.AutoSize = true;
            lblVersion.Location = new System.Drawing.Point(12, 921);
            lblVersion.Name = "lblVersion";
            lblVersion.Size = new System.Drawing.Size(42, 13);
            lblVersion.TabIndex = 11;
            lblVersion.Text = "Version";
            gbAvailableAxes.Location = new System.Drawing.Point(12, 186);
            gbAvailableAxes.Name = "gbAvailableAxes";
            gbAvailableAxes.Size = new System.Drawing.Size(1229, 530);
            gbAvailableAxes.TabIndex = 12;
            gbAvailableAxes.TabStop = false;
            gbAvailableAxes.Text = "Available Axes";
            openFileDialog1.FileName = "openFileDialog1";
            AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            AutoSize = true;
            ClientSize = new System.Drawing.Size(1256, 942);
            Controls.Add(gbAvailableAxes);
            Controls.Add(lblVersion);
            Controls.Add(btReset);
            Controls.Add(btViewFolder);
            Controls.Add(btExit);
            Controls.Add(btCreate);
            Controls.Add(btLicense);
            Controls.Add(gbAddCCF);
            Controls.Add(gbAdditionalOptions);
            Controls.Add(gbAuthorAuthentication);
            Controls.Add(gbGeneralInformation);
            Controls.Add(groupBox2);
            Controls.Add(gbMachineName);
            Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
            MaximizeBox = false;
            MaximumSize = new System.Drawing.Size(1272, 981);
            MinimizeBox = false;
            MinimumSize = new System.Drawing.Size(1272, 981);
            Name = "Machine";
            Text = "ARC2MCF";
            Load += new System.EventHandler(Machine_Load);
            gbMachineName.ResumeLayout(false);
            gbMachineName.PerformLayout();
            groupBox2.ResumeLayout(false);
            groupBox2.PerformLayout();
            gbGeneralInformation.ResumeLayout(false);
            gbGeneralInformation.PerformLayout();
            gbAuthorAuthentication.ResumeLayout(false);
            gbAuthorAuthentication.PerformLayout();
            gbAdditionalOptions.ResumeLayout(false);
            gbAdditionalOptions.PerformLayout();
            gbAddCCF.ResumeLayout(false);
            gbAddCCF.PerformLayout();
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
