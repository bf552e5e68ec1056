using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace ARC2MCF
{
    public partial class MachineDlg
    {
        /// <summary>
        /// These static initialisers run once, on first use of the MachineDlg type, and read the
        /// first form in Application.OpenForms at that moment: the start dialog.
        /// </summary>
        public static OEM OEM = Application.OpenForms[0] as OEM;

        /// <summary>
        /// The builder dialogs whose choices Create writes. OEM.BtOK_Click hands in the one it shows.
        /// </summary>
        public static Chiron Chiron = Application.OpenForms[0] as Chiron;

        public static BRARIVEL BRARIVEL = Application.OpenForms[0] as BRARIVEL;

        public static Index Index = Application.OpenForms[0] as Index;

        public static Weisser Weisser = Application.OpenForms[0] as Weisser;

        public static List<string> lChannel1 = new List<string>();
        public static List<string> lChannel2 = new List<string>();
        public static List<string> lChannel3 = new List<string>();
        public static List<string> lChannel4 = new List<string>();
        public static List<string> lChannel5 = new List<string>();
        public static List<string> lChannel6 = new List<string>();
        public static List<string> lChannel7 = new List<string>();
        public static List<string> lChannel8 = new List<string>();

        /// <summary>
        /// Per-axis arrays, indexed by machine axis number 1..31.
        /// </summary>
        public static string[] MN_AXCONF_MACHAX_NAME = new string[32];
        public static string[] MN_AXCONF_MACHAX_NAME_TAB = new string[32];
        public static string[] strJointType = new string[32];
        public static string[] strJointTypeIsModulo = new string[32];
        public static string[] strJointIsRotAx = new string[32];
        public static string[] strModuloRange = new string[32];
        public static string[] strModuloStartValue = new string[32];
        public static int[] nAxisIsSpindle = new int[32];
        public static int[] nAxisIsModulo = new int[32];
        public static int[] nMasterChan = new int[32];
        public static double[] dAxisLimitMinus = new double[32];
        public static double[] dAxisLimitMinus2 = new double[32];
        public static double[] dAxisLimitPlus = new double[32];
        public static double[] dAxisLimitPlus2 = new double[32];
        public static double[] dMaxVelo = new double[32];
        public static double[] dMaxAccel = new double[32];
        public static double[] dLimitFine = new double[32];
        public static double[] dLimitCoarse = new double[32];
        public static double[] dStopLimitFactor = new double[32];
        public static double[] dKV = new double[32];
        public static double[] dJerk = new double[32];
        public static double[] dJump = new double[32];
        public static bool[] bResult = new bool[32];
        public static Button[] buttonArray = new Button[32];
        public static Label[] LabelArray = new Label[32];
        public static Label[] LabelArrayType = new Label[32];

        /// <summary>
        /// Per-channel arrays have 9 rows so channel numbers up to 8 index them directly.
        /// </summary>
        public static string[,] MC_AXCONF_CHANAX_NAME = new string[9, 32];
        public static int[,] nGeoAxes = new int[9, 3];
        public static int[,] MC_AXCONF_MACHAX_USED = new int[9, 32];
        public static int[,] MCS_AXIS_USAGE = new int[9, 32];
        public static int[,] MC_GCODE_RESET_VALUES = new int[9, 70];
        public static string[,] MN_NC_USER_CODE_CONF_NAME_TAB = new string[9, 400];
        public static RadioButton[,] rbArray = new RadioButton[9, 1000];
        public static CheckBox[] cbChannel = new CheckBox[9];
        public static int[] nMainspindle = new int[9];
        public static bool[] bListInitialized = new bool[9];
        public static List<int> nChannelNameList = new List<int>();
        public static List<string> strChannelName = new List<string>();

        public static double dIPO_clock = 0.0;
        public static int nSCALING_SYSTEM_IS_METRIC = 1;
        public static List<string> strMD = new List<string>();
        public static List<string> strUV = new List<string>();
        public static string[] strGUDVariables = new string[2000];
        public static int[,] nGUDArrayVariables = new int[2000, 9];
        public static List<string> strPGUD_040762 = new List<string>();
        public static List<string> strPGUD_040565 = new List<string>();
        public static List<string> strPGUD_040423 = new List<string>();
        public static List<string> strPGUD_020657 = new List<string>();
        public static string[] strGUD2INIFiles = new string[55];
        public static string strTempFolder = Environment.GetEnvironmentVariable("TEMP");
        public static string[] strCCFFiles = new string[10];
        public static List<string> strCCFList = new List<string>();
        public static string[] aSoldToID = new string[25];
        public static List<string> strINITIALINI = new List<string>();
        public static List<string> INIContent = new List<string>();
        public static string[] TOOLCARRIER = new string[9];
        public static string[] TOOLCARRIERTYPE = new string[110];
        public static int[] NUMBEROFSLOTS = new int[110];
        public static string strAppPath = Application.StartupPath;
        public static string[] words = new string[10];
        public static string strBaseFileName = "";
        public static string strBasePathFileName = "";
        public static string[] strTempGUDPathFiles = new string[100];
        public static string strSelectedFile = "";
        public static bool bMCFFileWasCreated = false;
        public static string controllerType = "";
        public static int nArrayIndex = 0;
        public static int i = 0;
        public static bool visibilityCSECheckLicense = false;
        public static string strDebugLogFile;

        public static List<AxisData> myAxisData = new List<AxisData>();
        public static List<ChannelData> myChannelData = new List<ChannelData>();
        public static List<ChanAXData> myChanAXData = new List<ChanAXData>();

        /// <summary>
        /// One machine axis as Write_XML writes it.
        /// </summary>
        public class AxisData
        {
            public string jointNumber;
            public string jointName;
            public string masterChannel;
            public string type;
            public string spindleNumber;
            public bool checkedForOutput;
            public bool isModulo;
            public double moduloRange;
            public double moduloRangeStart;
            public double hardLimitMin;
            public double hardLimitMax;
            public double softLimitMin;
            public double softLimitMax;
            public double maxSpeed;
            public double maxAcceleration;
            public double finePrecision;
            public double coarsePrecision;
            public double Jerk;
            public double jumpAbility;
            public double Kv;
        }

        /// <summary>
        /// One channel: its geometry axes, master spindle and the machine axes it uses.
        /// </summary>
        public class ChannelData
        {
            public string channelName;
            public string GeoXAxis;
            public string GeoYAxis;
            public string GeoZAxis;
            public string masterSpindle;
            public Dictionary<string, string> usedMachAXList;
        }

        /// <summary>
        /// One channel axis name of a channel and the machine axis behind it.
        /// </summary>
        public class ChanAXData
        {
            public string channelName;
            public string jointName_CHANAX;
            public string jointNumber_CHANAX;
        }

        /// <summary>
        /// Holds the groups and the button below the axis grid. It stays visible while Machine_Load
        /// hides them, so that it keeps its place at the bottom when the form is resized.
        /// </summary>
        public System.Windows.Forms.Panel pnlOptions;

        /// <summary>
        /// Designer layout, as Machine's. MinimumSize and MaximumSize are both 1272 x 981;
        /// CreateControls uses the same numbers when it recomputes the height for the channel count.
        /// Sizes are scaled by DPI, as the code's GV_Factor, not by the font.
        /// </summary>
        public void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ARC2MCF.MachineDlg));
            components = new System.ComponentModel.Container();
            toolTip1 = new System.Windows.Forms.ToolTip(components);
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
            lblVersion = new Label();
            gbAvailableAxes = new System.Windows.Forms.GroupBox();
            pnlOptions = new System.Windows.Forms.Panel();
            openFileDialog1 = new OpenFileDialog();
            gbMachineName.SuspendLayout();
            groupBox2.SuspendLayout();
            gbGeneralInformation.SuspendLayout();
            gbAuthorAuthentication.SuspendLayout();
            gbAdditionalOptions.SuspendLayout();
            gbAddCCF.SuspendLayout();
            pnlOptions.SuspendLayout();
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
            lblMotionPrecision.Location = new System.Drawing.Point(888, 12);
            lblMotionPrecision.Name = "lblMotionPrecision";
            lblMotionPrecision.Size = new System.Drawing.Size(57, 20);
            lblMotionPrecision.TabIndex = 12;
            lblMotionPrecision.Text = "Unknown";
            lblMotionPrecision.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            label9.Location = new System.Drawing.Point(750, 13);
            label9.Name = "label9";
            label9.Size = new System.Drawing.Size(135, 17);
            label9.TabIndex = 11;
            label9.Text = "Motion Precision [mm]:";
            label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            label8.AutoSize = true;
            label8.Location = new System.Drawing.Point(663, 16);
            label8.Name = "label8";
            label8.Size = new System.Drawing.Size(63, 13);
            label8.TabIndex = 10;
            label8.Text = "(MD 10050)";
            lblIPOCycleTime.BorderStyle = BorderStyle.Fixed3D;
            lblIPOCycleTime.Location = new System.Drawing.Point(600, 36);
            lblIPOCycleTime.Name = "lblIPOCycleTime";
            lblIPOCycleTime.Size = new System.Drawing.Size(57, 20);
            lblIPOCycleTime.TabIndex = 9;
            lblIPOCycleTime.Text = "Unknown";
            lblIPOCycleTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            lblCycleTime.BorderStyle = BorderStyle.Fixed3D;
            lblCycleTime.Location = new System.Drawing.Point(600, 12);
            lblCycleTime.Name = "lblCycleTime";
            lblCycleTime.Size = new System.Drawing.Size(57, 20);
            lblCycleTime.TabIndex = 8;
            lblCycleTime.Text = "Unknown";
            lblCycleTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            label5.Location = new System.Drawing.Point(472, 37);
            label5.Name = "label5";
            label5.Size = new System.Drawing.Size(125, 17);
            label5.TabIndex = 7;
            label5.Text = "IPO Cycle Time [ms]:";
            label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            label4.Location = new System.Drawing.Point(472, 13);
            label4.Name = "label4";
            label4.Size = new System.Drawing.Size(125, 17);
            label4.TabIndex = 6;
            label4.Text = "Cycle Time [ms]:";
            label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            lblAvailableChannels.BorderStyle = BorderStyle.Fixed3D;
            lblAvailableChannels.Location = new System.Drawing.Point(400, 36);
            lblAvailableChannels.Name = "lblAvailableChannels";
            lblAvailableChannels.Size = new System.Drawing.Size(63, 20);
            lblAvailableChannels.TabIndex = 5;
            lblAvailableChannels.Text = "Channels";
            lblAvailableChannels.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            lblMeasuringUnit.BorderStyle = BorderStyle.Fixed3D;
            lblMeasuringUnit.Location = new System.Drawing.Point(400, 12);
            lblMeasuringUnit.Name = "lblMeasuringUnit";
            lblMeasuringUnit.Size = new System.Drawing.Size(63, 20);
            lblMeasuringUnit.TabIndex = 4;
            lblMeasuringUnit.Text = "Unknown";
            lblMeasuringUnit.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            label3.Location = new System.Drawing.Point(279, 37);
            label3.Name = "label3";
            label3.Size = new System.Drawing.Size(118, 17);
            label3.TabIndex = 3;
            label3.Text = "Available Channels:";
            label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            label2.Location = new System.Drawing.Point(279, 13);
            label2.Name = "label2";
            label2.Size = new System.Drawing.Size(118, 17);
            label2.TabIndex = 2;
            label2.Text = "Measuring unit:";
            label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            ImplementationType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            ImplementationType.FormattingEnabled = true;
            ImplementationType.Items.AddRange(new object[2] { "Library", "Python" });
            ImplementationType.Location = new System.Drawing.Point(137, 25);
            ImplementationType.Name = "ImplementationType";
            ImplementationType.Size = new System.Drawing.Size(121, 21);
            ImplementationType.TabIndex = 1;
            label1.Location = new System.Drawing.Point(6, 27);
            label1.Name = "label1";
            label1.Size = new System.Drawing.Size(128, 17);
            label1.TabIndex = 0;
            label1.Text = "Implementation Type:";
            label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            gbAuthorAuthentication.Controls.Add(cbToggle);
            gbAuthorAuthentication.Controls.Add(AuthorKey);
            gbAuthorAuthentication.Controls.Add(cbAuthorKey);
            gbAuthorAuthentication.Location = new System.Drawing.Point(0, 0);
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
            gbAdditionalOptions.Controls.Add(cbKvFactor);
            gbAdditionalOptions.Controls.Add(cbSynchronizedActions);
            gbAdditionalOptions.Location = new System.Drawing.Point(0, 62);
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
            gbAddCCF.Controls.Add(cbCopyCCF);
            gbAddCCF.Controls.Add(btRemoveCFF);
            gbAddCCF.Controls.Add(btAddCCF);
            gbAddCCF.Controls.Add(btDown);
            gbAddCCF.Controls.Add(btUp);
            gbAddCCF.Controls.Add(listBox1);
            gbAddCCF.Location = new System.Drawing.Point(273, 0);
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
            btLicense.Location = new System.Drawing.Point(0, 143);
            btLicense.Name = "btLicense";
            btLicense.Size = new System.Drawing.Size(123, 23);
            btLicense.TabIndex = 6;
            btLicense.Text = "Protection Modes";
            btLicense.UseVisualStyleBackColor = true;
            btLicense.Click += new System.EventHandler(BtLicense_Click);
            btCreate.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btCreate.Location = new System.Drawing.Point(1154, 894);
            btCreate.Name = "btCreate";
            btCreate.Size = new System.Drawing.Size(67, 23);
            btCreate.TabIndex = 7;
            btCreate.Text = "Create";
            btCreate.UseVisualStyleBackColor = true;
            btCreate.Click += new System.EventHandler(BtCreate_Click);
            btExit.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btExit.Location = new System.Drawing.Point(1077, 894);
            btExit.Name = "btExit";
            btExit.Size = new System.Drawing.Size(65, 23);
            btExit.TabIndex = 8;
            btExit.Text = "Exit";
            btExit.UseVisualStyleBackColor = true;
            btExit.Click += new System.EventHandler(BtExit_Click);
            btViewFolder.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btViewFolder.Location = new System.Drawing.Point(979, 894);
            btViewFolder.Name = "btViewFolder";
            btViewFolder.Size = new System.Drawing.Size(83, 23);
            btViewFolder.TabIndex = 9;
            btViewFolder.Text = "View Folder";
            btViewFolder.UseVisualStyleBackColor = true;
            btViewFolder.Click += new System.EventHandler(BtViewFolder_Click);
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
            pnlOptions.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            pnlOptions.Controls.Add(btLicense);
            pnlOptions.Controls.Add(gbAddCCF);
            pnlOptions.Controls.Add(gbAdditionalOptions);
            pnlOptions.Controls.Add(gbAuthorAuthentication);
            pnlOptions.Location = new System.Drawing.Point(15, 728);
            pnlOptions.Name = "pnlOptions";
            pnlOptions.Size = new System.Drawing.Size(1226, 166);
            pnlOptions.TabIndex = 3;
            openFileDialog1.FileName = "openFileDialog1";
            AutoScaleDimensions = new System.Drawing.SizeF(96f, 96f);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            ClientSize = new System.Drawing.Size(1256, 942);
            Controls.Add(gbAvailableAxes);
            Controls.Add(lblVersion);
            Controls.Add(btViewFolder);
            Controls.Add(btExit);
            Controls.Add(btCreate);
            Controls.Add(gbGeneralInformation);
            Controls.Add(groupBox2);
            Controls.Add(gbMachineName);
            Controls.Add(pnlOptions);
            Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
            MaximizeBox = false;
            MaximumSize = new System.Drawing.Size(1272, 981);
            MinimizeBox = false;
            MinimumSize = new System.Drawing.Size(1272, 981);
            Name = "MachineDlg";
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
            pnlOptions.ResumeLayout(false);
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
