/*
 * Dialog that lets the user pick a configuration version folder, a SMAC/PGUD level and a machine
 * tool builder, then opens the matching builder dialog. The constructor fills the combo boxes from
 * the cfg folder under the startup path and from fixed text. Load then resets the debug log,
 * scales the window to screen DPI, calls Licensing.LicenseCheck and runs an online version check.
 * Choices reach the next dialog through static fields on MachineDlg, which are set before that
 * dialog is shown. The config combo holds display texts that Button3_Click maps back to file
 * paths, so those texts must match between the fill methods and that handler.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.IO.Compression;
using System.Net;
using System.Net.NetworkInformation;
using System.Net.Sockets;
using System.Threading;
using System.Windows.Forms;
using System.Xml.XPath;

namespace ARC2MCF
{
	public class OEM : Form
	{
		public MenuStrip menuStrip1;
		
		public ToolStripMenuItem optionToolStripMenuItem;
		
		public ToolStripMenuItem versionToolStripMenuItem;
		
		private ToolStripMenuItem debugLogToolStripMenuItem;
		
		public GroupBox groupBox1;
		
		public GroupBox groupBox2;
		
		public GroupBox groupBox3;

		public GroupBox groupBox4;

        /// <summary>
        /// Base folder for cfg lookups; other methods build paths from Application.StartupPath
        /// directly, which gives the same folder.
        /// </summary>
        public string StartAppPath = Application.StartupPath;

        /// <summary>
        /// Set in OEM_Load and shown by the Version menu item.
        /// </summary>
        public string strCurrentVersion;

        /// <summary>
        /// Its first three characters name the help PDF; see OEM_HelpButtonClicked.
        /// </summary>
        public string strAppVersion = Application.ProductVersion;

        public string strInitFile;

        public ComboBox NXVersionList;

        public ComboBox ConfigList;

        public ComboBox SMACPGUD_Version;

        public ComboBox MachineToolBuilder;

        public string[] args;

        public Button btOK;

        public Button btExit;

        public Button button3;

        /// <summary>
        /// Holds owned components released in Dispose; stays null unless the designer adds any.
        /// </summary>
        public IContainer components = null;

        public OEM()
        {
            // Must run first, because it creates the combo boxes the fill calls write to and wires
            // NXVersionList's SelectedIndexChanged handler.
            InitializeComponent();

            //Ensure a "." as decimal separator!!!
            Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.InvariantCulture;

            // Order matters: FillCfgFileList reads NXVersionList.SelectedItem, which is set only
            // after this call selects index 0. That selection also fires
            // NXVersionList_SelectedIndexChanged, which already fills ConfigList once;
            // FillCfgFileList clears before refilling, so entries are not doubled.
            FillNXVersionsList();
            FillCfgFileList();
            FillSMACPGUD_VersionList();

        }

        /// <summary>
        /// Copies the selections into MachineDlg's static fields and checks that the version folder
        /// holds both required list files, then opens the dialog for the chosen builder. The
        /// builder text is compared against fixed names; a value matching none of them leaves this
        /// form visible and opens nothing.
        /// </summary>
        public void BtOK_Click(object sender, EventArgs e)
        {
            MachineDlg machineDlg = new MachineDlg();
            MachineDlg.strNXVersion = NXVersionList.SelectedItem.ToString();
            MachineDlg.strNCKVersion = SMACPGUD_Version.SelectedItem.ToString();

            // Created ahead of the file checks, but shown and stored on MachineDlg only when that
            // builder is selected.
            Weisser weisser = new Weisser();

            // A missing file stops here with an error, before this form is hidden or any builder
            // dialog is shown.
            if (!File.Exists(Application.StartupPath + "\\cfg\\" + MachineDlg.strNXVersion + "\\UnusedVariables.txt"))
            {
                MessageBox.Show("File " + Application.StartupPath + "\\cfg\\" + MachineDlg.strNXVersion + "\\UnusedVariables.txt does not exist!", "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return;
            }

            if (!File.Exists(Application.StartupPath + "\\cfg\\" + MachineDlg.strNXVersion + "\\UsedMD.txt"))
            {
                MessageBox.Show("File " + Application.StartupPath + "\\cfg\\" + MachineDlg.strNXVersion + "\\UsedMD.txt does not exist!", "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return;
            }

            // Each branch records the builder name on MachineDlg, hides this form and shows its
            // dialog modally; nothing here shows this form again after the dialog closes. Most
            // branches also store the dialog instance on a MachineDlg static field.
            if (MachineToolBuilder.SelectedItem.ToString() == "Default")
            {
                MachineDlg.strOEMName = "Default";
                Hide();
                MachineDlg machineDlg2 = new MachineDlg();
                machineDlg2.Text = "ARC2MCF - Default";
                machineDlg2.ShowDialog();
            }

            if (MachineToolBuilder.SelectedItem.ToString() == "Chiron")
            {
                MachineDlg.strOEMName = "Chiron";
                Hide();
                Chiron chiron = new Chiron();
                chiron.Text = "ARC2MCF - Chiron";
                MachineDlg.Chiron = chiron;
                chiron.ShowDialog();
            }

            if (MachineToolBuilder.SelectedItem.ToString() == "BRARIVEL")
            {
                MachineDlg.strOEMName = "BRARIVEL";
                Hide();
                BRARIVEL brariVel = new BRARIVEL();
                brariVel.Text = "ARC2MCF - BRARIVEL";
                MachineDlg.BRARIVEL = brariVel;
                brariVel.ShowDialog();
            }

            if (MachineToolBuilder.SelectedItem.ToString() == "Grob")
            {
                MachineDlg.strOEMName = "Grob";
                Hide();
                Grob grob = new Grob();
                grob.Text = "ARC2MCF - Grob";
                grob.ShowDialog();
            }

            if (MachineToolBuilder.SelectedItem.ToString() == "Index")
            {
                MachineDlg.strOEMName = "Index";
                Hide();
                Index index = new Index();
                index.Text = "ARC2MCF - Index";
                MachineDlg.Index = index;
                index.ShowDialog();
            }

            if (MachineToolBuilder.SelectedItem.ToString() == "Weisser")
            {
                MachineDlg.strOEMName = "Weisser";
                Hide();
                weisser.Text = "ARC2MCF - Weisser";
                MachineDlg.Weisser = weisser;
                weisser.ShowDialog();
            }
        }

        public void BtExit_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Lists each subfolder of cfg as a version entry; Directory.EnumerateDirectories throws
        /// DirectoryNotFoundException if cfg itself is absent.
        /// </summary>
        public void FillNXVersionsList()
        {
            List<string> strVersionFolders = new List<string>(Directory.EnumerateDirectories(StartAppPath + "\\cfg"));

            // Folders are added in reverse enumeration order, so the last folder returned becomes
            // the default selection. Each entry is the folder's own name, e.g. "...\cfg\NX12"
            // gives "NX12".
            for (int n = strVersionFolders.Count; n > 0; n--)
            {
                NXVersionList.Items.Add(Path.GetFileName(strVersionFolders[n - 1]));
                Console.WriteLine(strVersionFolders[n - 1].Substring(strVersionFolders[n - 1].LastIndexOf('\\') + 1));
            }

            if (NXVersionList.Items.Count > 0)
                NXVersionList.SelectedIndex = 0;
        }

        /// <summary>
        /// Rebuilds ConfigList for the selected version. Three entries are always added, plus one
        /// for each optional file present, so the list holds three to six items. The two
        /// NC-variable files are looked up in the version folder, and IgnoreKeywordDEF.txt directly
        /// in cfg.
        /// </summary>
        public void FillCfgFileList()
        {
            ConfigList.Items.Clear();

            List<string> strCfgFiles = new List<string>(Directory.EnumerateFiles(StartAppPath + "\\cfg\\" + NXVersionList.SelectedItem.ToString()));

            ConfigList.Items.Clear();
            ConfigList.Items.Add("Used MD's");
            ConfigList.Items.Add("Unused Variables");
            ConfigList.Items.Add("Add'l Variables (CHANDATA)");

            if (File.Exists(Application.StartupPath + "\\cfg\\" + NXVersionList.SelectedItem.ToString() + "\\NCVariables.txt"))
                ConfigList.Items.Add("Add'l NC-Variables (MCF)");

            if (File.Exists(Application.StartupPath + "\\cfg\\" + NXVersionList.SelectedItem.ToString() + "\\GlobalNCVariables.txt"))
                ConfigList.Items.Add("Add'l Global NC-Variables (MCF)");

            if (File.Exists(Application.StartupPath + "\\cfg\\IgnoreKeywordDEF.txt"))
                ConfigList.Items.Add("IgnoreKeywordDEF");

            ConfigList.SelectedIndex = 0;

            if (ConfigList.Items.Count > 0)
                ConfigList.SelectedIndex = 0;
        }

        /// <summary>
        /// BtOK_Click passes the selected text verbatim into MachineDlg.strNCKVersion, so editing
        /// these strings changes what the builder dialogs receive. Index 0 is the default.
        /// </summary>
        public void FillSMACPGUD_VersionList()
        {
            SMACPGUD_Version.Items.Add("04.07.62 (NX11.0 and later)");
            SMACPGUD_Version.Items.Add("04.04.23 (NX8.5 to NX11.0)");
            SMACPGUD_Version.Items.Add("02.06.57 (NX8.0)");
            SMACPGUD_Version.Items.Add("None");

            SMACPGUD_Version.SelectedIndex = 0;
        }

        /// <summary>
        /// Maps the selected display text back to its file path by exact string comparison; the
        /// texts must match those added by FillCfgFileList and NXVersionList_SelectedIndexChanged.
        /// </summary>
        public void Button3_Click(object sender, EventArgs e)
        {
            string strConfigItem = (string)ConfigList.SelectedItem;
            string strConfigFile = "";
            if (strConfigItem == "Used MD's")
                strConfigFile = StartAppPath + "\\cfg\\" + NXVersionList.SelectedItem.ToString() + "\\UsedMD.txt";
            if (strConfigItem == "Add'l Variables (CHANDATA)")
                strConfigFile = StartAppPath + "\\cfg\\" + NXVersionList.SelectedItem.ToString() + "\\AdditionalVariables.txt";
            if (strConfigItem == "Add'l NC-Variables (MCF)")
                strConfigFile = StartAppPath + "\\cfg\\" + NXVersionList.SelectedItem.ToString() + "\\NCVariables.txt";
            if (strConfigItem == "Unused Variables")
                strConfigFile = StartAppPath + "\\cfg\\" + NXVersionList.SelectedItem.ToString() + "\\UnusedVariables.txt";
            if (strConfigItem == "Add'l Global NC-Variables (MCF)")
                strConfigFile = StartAppPath + "\\cfg\\" + NXVersionList.SelectedItem.ToString() + "\\GlobalNCVariables.txt";
            if (strConfigItem == "IgnoreKeywordDEF")
                strConfigFile = StartAppPath + "\\cfg\\IgnoreKeywordDEF.txt";

            // When EDITOR is set, that program is started with the path in quotes, so a folder
            // with spaces stays one argument. Otherwise Process.Start hands the path to the shell,
            // which opens it with the associated application.
            if (Environment.GetEnvironmentVariable("EDITOR") != null)
            {
                ProcessStartInfo procStartInfo = new ProcessStartInfo(Environment.GetEnvironmentVariable("EDITOR"));
                procStartInfo.Arguments = "\"" + strConfigFile + "\"";
                Process.Start(procStartInfo);
            }
            else
            {
                Process.Start(strConfigFile);
            }
        }

        /// <summary>
        /// Runs before the form first appears. The log reset comes before the first WriteDebugLog
        /// call, and GV_Factor is set before the window size is computed at the end.
        /// </summary>
        public void OEM_Load(object sender, EventArgs e)
        {
            if (File.Exists(Application.StartupPath + "\\" + MachineDlg.strDebugLogFile))
                File.Delete(Application.StartupPath + "\\" + MachineDlg.strDebugLogFile);

            Application.CurrentCulture = System.Globalization.CultureInfo.InvariantCulture;

            strCurrentVersion = Application.ProductVersion.ToString();

            string text = "";

            float[] dpi = DPI.GetDpi();

            // Maps the horizontal DPI to a scale factor: 96 gives 1.0, 120 gives 1.25 and 144
            // gives 1.5; any other value leaves GV_Factor as it was.
            if(dpi[0] == 96)
                MachineDlg.GV_Factor = 1.0;

            if (dpi[0] == 120)
                MachineDlg.GV_Factor = 1.25;

            if (dpi[0] == 144)
                MachineDlg.GV_Factor = 1.5;

            // The existing log contents are kept in text and the file is recreated empty. This
            // session's timestamp is therefore written first, and the previous contents are
            // appended after a separator further down.
            if (File.Exists(Application.StartupPath + "\\ARC2MCF_Debug.log"))
            {
                text = File.ReadAllText(Application.StartupPath + "\\ARC2MCF_Debug.log");
                File.Delete(Application.StartupPath + "\\ARC2MCF_Debug.log");
                StreamWriter streamWriter = new StreamWriter(Application.StartupPath + "\\ARC2MCF_Debug.log");
                streamWriter.Close();
                streamWriter.Dispose();
            }

            Licensing.WriteDebugLog(DateTime.Now.ToString());

            // The result is kept in Licensing.bLicenseCheck; a false result shows the message and
            // calls Close.
            Licensing.bLicenseCheck = Licensing.LicenseCheck();

            if (!Licensing.bLicenseCheck)
            {
                MessageBox.Show("You are not allowed to use this application any more!", "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                Close();
            }

            CheckVersion();

            // The Debug-Log menu item is visible only when the log file exists at this point.
            if (File.Exists(Application.StartupPath + "\\ARC2MCF_Debug.log"))
            {
                debugLogToolStripMenuItem.Visible = true;
                Licensing.WriteDebugLog("---------------------------------------------------------");
                Licensing.WriteDebugLog(text);
            }
            else
            {
                debugLogToolStripMenuItem.Visible = false;
            }

            // With a single builder entry, the builder box is hidden and the window is shrunk,
            // with equal Maximum and Minimum sizes pinning it. Example at 120 DPI: 239 × 1.25 =
            // 298.75 becomes 299, and 410 × 1.25 = 512.5 becomes 512, since Convert.ToInt32 rounds
            // halves to even.
            if (MachineToolBuilder.Items.Count == 1)
            {
                this.groupBox4.Visible = false;
                this.MaximumSize = new System.Drawing.Size(Convert.ToInt32(239 * MachineDlg.GV_Factor), Convert.ToInt32(410 * MachineDlg.GV_Factor));
                this.MinimumSize = new System.Drawing.Size(Convert.ToInt32(239 * MachineDlg.GV_Factor), Convert.ToInt32(410 * MachineDlg.GV_Factor));
            }

            NXVersionList.BringToFront();
        }

        /// <summary>
        /// The build time shown is the last write time of the executable in the startup folder.
        /// </summary>
        public void versionToolStripMenuItem_Click(object sender, EventArgs e)
        {
            MessageBox.Show("Version " + strCurrentVersion + "\r\nBuild " + File.GetLastWriteTime(Application.StartupPath + "\\ARC2MCF.exe").ToString() + "\r\n\r\nhttp://arc2mcf.example", "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
        }

        /// <summary>
        /// Opens the log the same way Button3_Click opens config files; does nothing if the log
        /// file is gone.
        /// </summary>
        private void debugLogToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (File.Exists(Application.StartupPath + "\\ARC2MCF_Debug.log"))
            {
                if (Environment.GetEnvironmentVariable("EDITOR") != null)
                {
                    ProcessStartInfo procStartInfo = new ProcessStartInfo(Environment.GetEnvironmentVariable("EDITOR"));
                    procStartInfo.Arguments = "\"" + Application.StartupPath + "\\ARC2MCF_Debug.log\"";
                    Process.Start(procStartInfo);
                }
                else
                {
                    Process.Start(Application.StartupPath + "\\ARC2MCF_Debug.log");
                }
            }
        }

        private void OEM_HelpButtonClicked(object sender, System.ComponentModel.CancelEventArgs e)
        {
            string strVersion = "_" + strAppVersion.Substring(0, 3);
            string strHelpFile = Application.StartupPath + "\\ARC2MCF" + strVersion + ".pdf";

            if (File.Exists(strHelpFile))
                Process.Start(strHelpFile);
        }

        /// <summary>
        /// Runs whenever the version selection changes, including the first selection made by
        /// FillNXVersionsList. The null-conditional keeps it from throwing when nothing is
        /// selected.
        /// </summary>
        private void NXVersionList_SelectedIndexChanged(object sender, EventArgs e)
        {
            ConfigList.Items.Clear();
            ConfigList.Items.Add("Used MD's");
            ConfigList.Items.Add("Unused Variables");
            ConfigList.Items.Add("Add'l Variables (CHANDATA)");


            if (File.Exists(Application.StartupPath + "\\cfg\\" + NXVersionList.SelectedItem?.ToString() + "\\NCVariables.txt"))
                ConfigList.Items.Add("Add'l NC-Variables (MCF)");

            if (File.Exists(Application.StartupPath + "\\cfg\\" + NXVersionList.SelectedItem?.ToString() + "\\GlobalNCVariables.txt"))
                ConfigList.Items.Add("Add'l Global NC-Variables (MCF)");

            if (File.Exists(Application.StartupPath + "\\cfg\\IgnoreKeywordDEF.txt"))
                ConfigList.Items.Add("IgnoreKeywordDEF");

            // Index 0 is always valid here because three entries were just added.
            ConfigList.SelectedIndex = 0;
        }

        //check the web server for a new version of ARC2MCF
        public void CheckVersion()
        {
            string strNewVersion = "";
            Version iServerVersion = null;
            // Version compares component by component, so "2.10" counts as newer than "2.9", which
            // a plain string comparison would get wrong.
            Version iLocalVersion = new Version(Application.ProductVersion.ToString());

            WebClient downloadClient = new WebClient();

            try
            {
                // The ping tests reachability before downloading; a reply other than success skips
                // the download without any message.
                PingReply pingreply;
                using (Ping ping = new Ping())
                    pingreply = ping.Send("arc2mcf.example");

                if (pingreply.Status == IPStatus.Success)
                {
                    strNewVersion = downloadClient.DownloadString("http://arc2mcf.example/ARC2MCF_Version.txt");

                    iServerVersion = new Version(strNewVersion.Trim());

                    if (iServerVersion > iLocalVersion)
                        MessageBox.Show("A new version of ARC2MCF is available on https://arc2mcf.example!", "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
            }
            catch (Exception)
            {
                // Any failure lands here, including an unresolvable host in Ping.Send, a failed
                // download, or server text that Version cannot parse.
                MessageBox.Show("The check for a newer version of ARC2MCF failed!", "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
            finally
            {
                // Disposed in finally, so the client is released on both success and failure.
                downloadClient.Dispose();
            }
        }

        /// <summary>
        /// Owned components are released only on an explicit dispose; the base Form then cleans up
        /// its controls and handle.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout code that creates the controls and wires the click, selection, help and
        /// load handlers. Equal MaximumSize and MinimumSize of 239 by 480 fix the window size until
        /// OEM_Load may replace them.
        /// </summary>
        public void InitializeComponent()
		{
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(OEM));
            this.menuStrip1 = new System.Windows.Forms.MenuStrip();
            this.optionToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.versionToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.debugLogToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.NXVersionList = new System.Windows.Forms.ComboBox();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.button3 = new System.Windows.Forms.Button();
            this.ConfigList = new System.Windows.Forms.ComboBox();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.SMACPGUD_Version = new System.Windows.Forms.ComboBox();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this.MachineToolBuilder = new System.Windows.Forms.ComboBox();
            this.btOK = new System.Windows.Forms.Button();
            this.btExit = new System.Windows.Forms.Button();
            this.menuStrip1.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.groupBox4.SuspendLayout();
            this.SuspendLayout();
            // 
            // menuStrip1
            // 
            this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.optionToolStripMenuItem});
            this.menuStrip1.Location = new System.Drawing.Point(0, 0);
            this.menuStrip1.Name = "menuStrip1";
            this.menuStrip1.Size = new System.Drawing.Size(223, 24);
            this.menuStrip1.TabIndex = 0;
            this.menuStrip1.Text = "menuStrip1";
            // 
            // optionToolStripMenuItem
            // 
            this.optionToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.versionToolStripMenuItem,
            this.debugLogToolStripMenuItem});
            this.optionToolStripMenuItem.Name = "optionToolStripMenuItem";
            this.optionToolStripMenuItem.Size = new System.Drawing.Size(56, 20);
            this.optionToolStripMenuItem.Text = "Option";
            // 
            // versionToolStripMenuItem
            // 
            this.versionToolStripMenuItem.Name = "versionToolStripMenuItem";
            this.versionToolStripMenuItem.Size = new System.Drawing.Size(134, 22);
            this.versionToolStripMenuItem.Text = "Version";
            this.versionToolStripMenuItem.Click += new System.EventHandler(this.versionToolStripMenuItem_Click);
            // 
            // debugLogToolStripMenuItem
            // 
            this.debugLogToolStripMenuItem.Name = "debugLogToolStripMenuItem";
            this.debugLogToolStripMenuItem.Size = new System.Drawing.Size(134, 22);
            this.debugLogToolStripMenuItem.Text = "Debug-Log";
            this.debugLogToolStripMenuItem.Click += new System.EventHandler(this.debugLogToolStripMenuItem_Click);
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.NXVersionList);
            this.groupBox1.Location = new System.Drawing.Point(12, 31);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(200, 70);
            this.groupBox1.TabIndex = 1;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "NX Version";
            // 
            // NXVersionList
            // 
            this.NXVersionList.BackColor = System.Drawing.SystemColors.Window;
            this.NXVersionList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.NXVersionList.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.NXVersionList.FormattingEnabled = true;
            this.NXVersionList.Location = new System.Drawing.Point(40, 27);
            this.NXVersionList.Name = "NXVersionList";
            this.NXVersionList.Size = new System.Drawing.Size(121, 21);
            this.NXVersionList.TabIndex = 0;
            this.NXVersionList.SelectedIndexChanged += new System.EventHandler(this.NXVersionList_SelectedIndexChanged);
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.button3);
            this.groupBox2.Controls.Add(this.ConfigList);
            this.groupBox2.Location = new System.Drawing.Point(12, 119);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(200, 108);
            this.groupBox2.TabIndex = 2;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "Edit list of";
            // 
            // button3
            // 
            this.button3.Location = new System.Drawing.Point(111, 65);
            this.button3.Name = "button3";
            this.button3.Size = new System.Drawing.Size(75, 23);
            this.button3.TabIndex = 1;
            this.button3.Text = "Open";
            this.button3.UseVisualStyleBackColor = true;
            this.button3.Click += new System.EventHandler(this.Button3_Click);
            // 
            // ConfigList
            // 
            this.ConfigList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ConfigList.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.ConfigList.FormattingEnabled = true;
            this.ConfigList.Location = new System.Drawing.Point(14, 29);
            this.ConfigList.Name = "ConfigList";
            this.ConfigList.Size = new System.Drawing.Size(172, 21);
            this.ConfigList.TabIndex = 0;
            // 
            // groupBox3
            // 
            this.groupBox3.Controls.Add(this.SMACPGUD_Version);
            this.groupBox3.Location = new System.Drawing.Point(12, 245);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(200, 70);
            this.groupBox3.TabIndex = 3;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = "Use SMAC/PGUD from NCK";
            // 
            // SMACPGUD_Version
            // 
            this.SMACPGUD_Version.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.SMACPGUD_Version.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.SMACPGUD_Version.FormattingEnabled = true;
            this.SMACPGUD_Version.Location = new System.Drawing.Point(14, 29);
            this.SMACPGUD_Version.Name = "SMACPGUD_Version";
            this.SMACPGUD_Version.Size = new System.Drawing.Size(172, 21);
            this.SMACPGUD_Version.TabIndex = 0;
            // 
            // groupBox4
            // 
            this.groupBox4.Controls.Add(this.MachineToolBuilder);
            this.groupBox4.Location = new System.Drawing.Point(12, 333);
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.Size = new System.Drawing.Size(200, 54);
            this.groupBox4.TabIndex = 4;
            this.groupBox4.TabStop = false;
            this.groupBox4.Text = "Machine tool builder";
            // 
            // MachineToolBuilder
            // 
            this.MachineToolBuilder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.MachineToolBuilder.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.MachineToolBuilder.FormattingEnabled = true;
            this.MachineToolBuilder.Location = new System.Drawing.Point(14, 21);
            this.MachineToolBuilder.Name = "MachineToolBuilder";
            this.MachineToolBuilder.Size = new System.Drawing.Size(172, 21);
            this.MachineToolBuilder.TabIndex = 0;
            // 
            // btOK
            // 
            this.btOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btOK.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.btOK.Location = new System.Drawing.Point(124, 399);
            this.btOK.Name = "btOK";
            this.btOK.Size = new System.Drawing.Size(75, 23);
            this.btOK.TabIndex = 5;
            this.btOK.Text = "OK";
            this.btOK.UseVisualStyleBackColor = true;
            this.btOK.Click += new System.EventHandler(this.BtOK_Click);
            // 
            // btExit
            // 
            this.btExit.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btExit.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.btExit.Location = new System.Drawing.Point(22, 399);
            this.btExit.Name = "btExit";
            this.btExit.Size = new System.Drawing.Size(75, 23);
            this.btExit.TabIndex = 6;
            this.btExit.Text = "Exit";
            this.btExit.UseVisualStyleBackColor = true;
            this.btExit.Click += new System.EventHandler(this.BtExit_Click);
            // 
            // OEM
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.ClientSize = new System.Drawing.Size(223, 441);
            this.Controls.Add(this.btExit);
            this.Controls.Add(this.btOK);
            this.Controls.Add(this.groupBox4);
            this.Controls.Add(this.groupBox3);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.menuStrip1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.HelpButton = true;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.MainMenuStrip = this.menuStrip1;
            this.MaximizeBox = false;
            this.MaximumSize = new System.Drawing.Size(239, 480);
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(239, 480);
            this.Name = "OEM";
            this.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "ARC2MCF";
            this.HelpButtonClicked += new System.ComponentModel.CancelEventHandler(this.OEM_HelpButtonClicked);
            this.Load += new System.EventHandler(this.OEM_Load);
            this.menuStrip1.ResumeLayout(false);
            this.menuStrip1.PerformLayout();
            this.groupBox1.ResumeLayout(false);
            this.groupBox2.ResumeLayout(false);
            this.groupBox3.ResumeLayout(false);
            this.groupBox4.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
