/*
 * Loads a machine archive, pulls its initial NC settings into memory and builds a grid with one
 * column per axis and one row per channel, where the user chooses which axes to output and what to
 * call them. Browsing a file starts a fixed chain. The archive lines go into INIContent, channels
 * are counted from them, and the grid is drawn for that many channels before later steps fill and
 * log the data. Settings and results live in static fields shared by the whole class, so each step
 * sees what the previous one left. Edits in the grid write straight into the myAxisData entries
 * and then rewrite the class content file. A .dsf archive is unpacked under the TMP folder, and
 * the Exit button removes that extraction folder.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using System.IO;
using System.Runtime.InteropServices;
using System.Reflection;
using System.Linq;
using System.IO.Compression;

namespace ARC2MCF
{
    public partial class MachineDlg : System.Windows.Forms.Form
    {
        /// <summary>
        /// Static holders shared by every method of this form; values set during one load stay
        /// until the next load overwrites them.
        /// </summary>
        public static AxisData theAxisData = new AxisData();
        public static ChannelData theChannelData = new ChannelData();
        public static ChanAXData theChanAXData = new ChanAXData();
        public static string strMachineName = "";
        public static string strARCFile = "";
        public static string strARCINIFile = "";
        public static string strZeile = "";
        public static double dCYCLE_TIME = 0;
        public static double dIPO_CYCLE_TIME = 0;
        public static double dIPO_CYCLE_TIME_MD = 0;
        public static double dIPO_SYSCLOCK_TIME_RATIO = 0;
        public static int nIPO_TIME_RATIO = 0;
        public static int m, n;
        public static int a, b, c;
        public static string nAxisCounter;
        public static string nIndex = "";
        public static string strTest = "";
        public static int nJointNumber = 0;
        /// <summary>
        /// Number of distinct channels found by GetChannelNumber; CreateControls sizes the grid
        /// rows from it, and it is at least 1 after a load.
        /// </summary>
        public static int nNumberOfChannels;
        public static int nLookAhead;
        public static double nMotionPrecision;
        public static double dResult;
        public static double dScalingFactor = 0;
        public static string strTemp = "";
        public static string strXMLCryptFile_TX = "";
        public static string strXMLCryptFile_NX = "";
        public static string strOEMName = "";
        public static string strDate = "";
        public static string strNXVersion;
        public static int nChannelNumber = 0;
        public static int nMDCount = 0;
        public static int nUVCount = 0;
        public static string strVersion = "";
        public static bool bOEMFlag = false;
        public static string strAppVersion = "";
        public static float dpiX;
        public static float dpiY;
        /// <summary>
        /// Multiplier applied to every control coordinate in CreateControls, whose layout numbers
        /// are unscaled pixels.
        /// </summary>
        public static double GV_Factor = 0;
        public static int nGUDVariables = 0;
        public static int nPGUD040762Count = 0;
        public static int nPGUD040565Count = 0;
        public static int nPGUD040423Count = 0;
        public static int nPGUD020657Count = 0;
        public static int nGUD2INIFilesCount = 0;
        public static double dMT_DistanceX = 0;
        public static double dMT_DistanceZ = 0;
        /// <summary>
        /// Indexed as channel * 100 + axis, so channel 1 uses 101 to 131; the 1000 slots hold
        /// channels up to 9.
        /// </summary>
        TextBox[] tbArray = new TextBox[1000];
        /// <summary>
        /// Per-axis output checkboxes, indexed 1 to 31; slot 0 is never filled.
        /// </summary>
        CheckBox[] cbArray = new CheckBox[32];
        public static string strLicenseFile = null;
        public static string strTargetPath = null;
        public static int nFileModeCount = 0;
        public static int nCCFList = 0;
        public static bool bDebug = false;
        public static bool bError = false;
        public static string strNCKVersion = "";
        public static string strBRARIVEL_CTX_TC_Name = "";
        public static string strLicenseOption = null;
        public static int nDeltaHeight = 0;
        public static int nCheckBoxOfChannel;

        public System.Windows.Forms.Label lblAvailableChannels;
        public System.Windows.Forms.GroupBox gbMachineName;
        public System.Windows.Forms.GroupBox groupBox2;
        public System.Windows.Forms.GroupBox gbGeneralInformation;
        public System.Windows.Forms.GroupBox gbAuthorAuthentication;
        public System.Windows.Forms.GroupBox gbAdditionalOptions;
        public System.Windows.Forms.GroupBox gbAddCCF;
        public System.Windows.Forms.TextBox tbMachineName;
        public System.Windows.Forms.Button btBrowse;
        public System.Windows.Forms.TextBox tbARC_FILE;
        public System.Windows.Forms.ComboBox ImplementationType;
        public System.Windows.Forms.Label label1;
        public System.Windows.Forms.Button btGeoAxes;
        public System.Windows.Forms.Label lblMotionPrecision;
        public System.Windows.Forms.Label label9;
        public System.Windows.Forms.Label label8;
        public System.Windows.Forms.Label lblIPOCycleTime;
        public System.Windows.Forms.Label lblCycleTime;
        public System.Windows.Forms.Label label5;
        public System.Windows.Forms.Label label4;
        public System.Windows.Forms.Label lblMeasuringUnit;
        public System.Windows.Forms.Label label3;
        public System.Windows.Forms.Label label2;
        public System.Windows.Forms.CheckBox cbCopyCCF;
        public System.Windows.Forms.Button btRemoveCFF;
        public System.Windows.Forms.Button btAddCCF;
        public System.Windows.Forms.Button btDown;
        public System.Windows.Forms.Button btUp;
        public System.Windows.Forms.ListBox listBox1;
        public System.Windows.Forms.CheckBox cbToggle;
        public System.Windows.Forms.TextBox AuthorKey;
        public System.Windows.Forms.CheckBox cbAuthorKey;
        public System.Windows.Forms.CheckBox cbKvFactor;
        public System.Windows.Forms.CheckBox cbSynchronizedActions;
        public System.Windows.Forms.Button btLicense;
        public System.Windows.Forms.Button btCreate;
        public System.Windows.Forms.Button btExit;
        public System.Windows.Forms.Button btViewFolder;
        public System.Windows.Forms.Label lblVersion;
        public System.Windows.Forms.GroupBox gbAvailableAxes;
        public System.Windows.Forms.OpenFileDialog openFileDialog1;
        private System.Windows.Forms.ToolTip toolTip1;
        private System.ComponentModel.IContainer components;


        /// <summary>
        /// Only builds the designer controls; Machine_Load does the initial hiding and sizing.
        /// </summary>
        public MachineDlg()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Before any archive is chosen, every group box except file selection is hidden and the
        /// form is cut down to a 200-pixel-high strip; CreateControls later restores the full size.
        /// </summary>
        public void Machine_Load(object sender, System.EventArgs e)
        {
            gbMachineName.Visible = false;
            gbAddCCF.Visible = false;
            gbAdditionalOptions.Visible = false;
            gbAuthorAuthentication.Visible = false;
            gbGeneralInformation.Visible = false;
            gbAvailableAxes.Visible = false;
            btLicense.Visible = false;

            ImplementationType.SelectedIndex = 1; // per default KIN_1

            // The 313-pixel cut is applied to both the size limit and the actual size, so the form
            // cannot be dragged open before a file is loaded.
            this.MaximumSize = new Size(this.Width - 313, 200);
            Size = new Size(this.Width - 313, 200);
            lblVersion.Text = "Version: " + Application.ProductVersion;            
            Vorbelegung();          
        }

        /// <summary>
        /// For a .dsf selection, deletes the TMP folder the archive was extracted into. Its name is
        /// the archive file name without extension, the same folder BtBrowse_Click creates.
        /// Application.Exit then ends the whole program, not just this form.
        /// </summary>
        public void BtExit_Click(object sender, System.EventArgs e)
        {
            if (tbARC_FILE.Text.ToLower().Contains(".dsf"))
            {
                string strPath = Path.GetFileNameWithoutExtension(tbARC_FILE.Text);
                if (Directory.Exists(Environment.GetEnvironmentVariable("TMP") + "\\" + strPath))
                    Directory.Delete(Environment.GetEnvironmentVariable("TMP") + "\\" + strPath, true);
            }
            Close();
            System.Windows.Forms.Application.Exit();
        }

        /// <summary>
        /// Lets the user pick an archive, finds the file that actually holds the NC data, and, if
        /// that file exists, runs the whole load chain.
        /// </summary>
        public void BtBrowse_Click(object sender, System.EventArgs e)
        {
            OpenFileDialog theDialog = new OpenFileDialog(){
                Title = "Browse Text Files", 
                Filter = "ARC/DSF File (*.arc, *.dsf)|*.arc;*.dsf" + "|INI/INF File (*.ini, *.inf)|*.ini;*.inf", 
                RestoreDirectory = true
            };

            if (theDialog.ShowDialog() == DialogResult.OK)
            {
                tbARC_FILE.Text = theDialog.FileName;
                strARCFile = tbARC_FILE.Text;
                strSelectedFile = tbARC_FILE.Text;
            }
            else
            {
                // Cancelling leaves the previous selection and all loaded data untouched.
                return;
            }

            if (strARCFile.ToLower().Contains(".arc") || strARCFile.ToLower().Contains(".ini") || strARCFile.ToLower().Contains(".inf"))
            {
                Refresh();
                // Generated output goes next to the selected archive.
                strTargetPath = Directory.GetParent(tbARC_FILE.Text).ToString();
                string[] myFiles = Directory.GetFiles(strTargetPath, ".ini");
                foreach (string file in myFiles)
                {
                    if (file != "INITIAL.INI")
                        System.IO.File.Delete(strTargetPath + "\\" + file);
                }
            }
            else
            {
                // A .dsf is a zip archive: it is copied under TMP with a .zip extension so ZipFile
                // can extract it into a folder of the same base name.
                if (strARCFile.ToLower().Contains(".dsf"))
                {
                    strTargetPath = Directory.GetParent(tbARC_FILE.Text).ToString();
                    // The last four characters are cut, so mill.dsf gives the base name mill and
                    // the base path without the extension.
                    strBaseFileName = System.IO.Path.GetFileName(strARCFile).Substring(0, System.IO.Path.GetFileName(strARCFile).Length - 4);
                    strBasePathFileName = strARCFile.Substring(0, strARCFile.Length - 4);
                    System.IO.File.Copy(strARCFile, Environment.GetEnvironmentVariable("TMP") + "\\" + strBaseFileName + ".zip", true);

                    // ExtractToDirectory throws when a file it would write already exists, so a
                    // leftover extraction from an earlier run is deleted first.
                    if (Directory.Exists(Environment.GetEnvironmentVariable("TMP") + "\\" + strBaseFileName))
                    {
                        Directory.Delete(Environment.GetEnvironmentVariable("TMP") + "\\" + strBaseFileName, true);
                    }

                    System.IO.Compression.ZipFile.ExtractToDirectory(Environment.GetEnvironmentVariable("TMP") + "\\" + strBaseFileName + ".zip", Environment.GetEnvironmentVariable("TMP") + "\\" + strBaseFileName);
                    // Only the first NCU_* folder is used. If none exists, strARCFile is left
                    // empty, so the existence check further down reports the missing data.
                    string[] strNCU_Folder = Directory.GetDirectories(Environment.GetEnvironmentVariable("TMP") + "\\" + strBaseFileName + "\\", "NCU_*");
                    strARCFile = strNCU_Folder.Length > 0 ? strNCU_Folder[0] + "\\NCK\\info\\ncdata.inf" : "";
                }
            }

            // Reached for every file type: for .arc, .ini and .inf strARCFile is the selected
            // path, for .dsf it is the ncdata.inf path inside the extracted tree.
            if (!System.IO.File.Exists(strARCFile))
            {
                System.Windows.Forms.MessageBox.Show("This archive does not contain nc data!", "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                tbARC_FILE.Text = "";
                strARCFile = "";
                strARCINIFile = "";
            }
            else
            {
                // An existing subprog folder under the target path is removed before the load
                // chain runs.
                if (Directory.Exists(strTargetPath.ToString() + "\\subprog"))
                    Directory.Delete(strTargetPath.ToString() + "\\subprog", true);
                // Order matters: GetChannelNumber reads the INIContent that CreateINIContent
                // fills, and CreateControls needs the channel count and names it sets before the
                // grid can be drawn and filled.
                CreateINIContent();
                GetChannelNumber();
                CreateControls();
                UpdateUI();
                AssignVariables();
                FillMachineDialog();
                Read_NCArchive();
                WriteKinematicVariablesLog();
                writeClassContentToFile();
            }
        }

        /// <summary>
        /// Fills INIContent with the NC setting lines of the archive and mirrors them to
        /// debug\INITIAL.INI under strTargetPath, which must already be set.
        /// </summary>
        public void CreateINIContent()
        {
            string strLine = "";
            StreamReader arcFile = null;
            // A second archive in the same session replaces the first one's content.
            INIContent.Clear();
            if (tbARC_FILE.Text.ToLower().Contains(".arc") || tbARC_FILE.Text.ToLower().Contains(".ini") || tbARC_FILE.Text.ToLower().Contains(".inf"))
            {
                // For .arc, .ini and .inf the selected file itself is read; for .dsf the
                // ncdata.inf found in the extraction is read instead.
                arcFile = new StreamReader(tbARC_FILE.Text, System.Text.Encoding.Default);
            }
            if (tbARC_FILE.Text.ToLower().Contains(".dsf"))
            {
                arcFile = new StreamReader(strARCFile, System.Text.Encoding.Default);
            }
            // init the content of the INI
            if (strARCFile.Substring(strARCFile.LastIndexOf(".") + 1).ToUpper() == "INI" || tbARC_FILE.Text.Substring(tbARC_FILE.Text.LastIndexOf(".") + 1).ToUpper() == "INF"
                || strARCFile.ToUpper().Contains(".INF"))
            {
                strLine = arcFile.ReadLine();
                // ReadLine returns null at the end of the file, after the final line is stored.
                while (strLine != null)
                {
                    // Empty lines are skipped, but a line holding only a comment becomes an empty
                    // string after the cut and is still stored.
                    if (strLine != "")
                    {
                        // A trailing comment that starts with a space and an apostrophe is cut
                        // off, so "A=5 ' note" becomes "A=5".
                        if (strLine.Contains(" '")){
                            strLine = strLine.Substring(0, strLine.IndexOf(" '")).Trim();
                        }
                        INIContent.Add(strLine);
                        Console.WriteLine(strLine);
                    }
                    strLine = arcFile.ReadLine();
                }
            }
            else
            {
                // strLine starts empty, so the first pass only reads a line; each later pass tests
                // the line read at the end of the previous pass.
                while (!arcFile.EndOfStream)
                {
                    // The header line of the INITIAL.INI member must contain all three markers.
                    // The lines after it are collected up to and including the first line that
                    // begins with M17.
                    if (strLine.Contains("INITIAL.INI") && strLine.Contains("_N_INITIAL_INI") && strLine.Contains("_NC_ACT.DIR"))
                    {
                        strLine = arcFile.ReadLine();

                        // If the archive ends before an M17 line appears, ReadLine returns null
                        // and the block ends there.
                        while (strLine != null && strLine.IndexOf("M17") != 0)
                        {
                            if (strLine.Contains(" '"))
                                strLine = strLine.Substring(0, strLine.IndexOf(" '")).Trim();
                            INIContent.Add(strLine);
                            strLine = arcFile.ReadLine();
                            // The M17 terminator is stored here, with its comment kept, because
                            // the loop condition stops before the loop body would handle it.
                            if (strLine != null && strLine.IndexOf("M17") == 0)
                                INIContent.Add(strLine);
                        }
                    }
                    strLine = arcFile.ReadLine();
                }
            }
            arcFile.Close();
            arcFile.Dispose();

            // for easier coding afterwards, write the INI-file to the folder "\debug"
            if (!System.IO.Directory.Exists(strTargetPath.ToString() + "\\debug"))
                System.IO.Directory.CreateDirectory(strTargetPath.ToString() + "\\debug");

            // This copy is rewritten on every load.
            StreamWriter debugSW = new StreamWriter(strTargetPath.ToString() + "\\debug\\INITIAL.INI");
            // Each stored line is written as it is, one per line.
            foreach (String strElem in INIContent)
            {
                debugSW.WriteLine(strElem);
            }
            debugSW.Close();
            debugSW.Dispose();
        }

        /// <summary>
        /// Counts distinct channels from lines that begin with CHANDATA( and keeps their names as
        /// strings and ints. For example, CHANDATA(2) splits on the parentheses into CHANDATA and
        /// 2, which gives channel 2.
        /// </summary>
        public void GetChannelNumber()
        {
            string[] strTest = new string[10];
            strChannelName.Clear();
            nChannelNameList.Clear();
            nChannelNumber = 0;
            foreach (string strElem in INIContent)
            {
                if (strElem.IndexOf("CHANDATA(") == 0)
                {
                    char[] delimiterChars = { '(', ')' };
                    // int.Parse throws when the text between the parentheses is not a number.
                    strTest = strElem.Split(delimiterChars, StringSplitOptions.RemoveEmptyEntries);
                    if (!strChannelName.Contains(strTest[1]))
                    {
                        strChannelName.Add(strTest[1].Trim());
                        nChannelNameList.Add(int.Parse(strTest[1].Trim()));
                        nChannelNumber++; // Anzahl der Channels        
                    }
                }
            }
            // An INI without any CHANDATA line is treated as a single channel 1, so CreateControls
            // always has at least one row.
            if (nChannelNameList.Count == 0)
            {
                strChannelName.Add("1");
                nChannelNameList.Add(1);
                nChannelNumber = 1; // Anzahl der Channels
            }
        }

        /// <summary>
        /// Shows the group boxes and the license button that Machine_Load hid, once an archive has
        /// loaded.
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
        /// Rebuilds the grid in gbAvailableAxes for 31 axes and nChannelNumber channels. Axes 1 to
        /// 16 form an upper block and axes 17 to 31 a lower block. Each axis has a button, a name
        /// label, a type label, an output checkbox, and one radio button and one name textbox per
        /// channel. The form height then follows the grid.
        /// </summary>
        public void CreateControls()
        {
            int ydim = 981;
            int xdim = 1272;
            int offset = 40;
            int stepsize = 70;
            int rowheight = 23;
            int ystart = 29;
            // The lower block starts below the upper block's channel rows; with 2 channels it
            // begins at 116 + 46 + 29 = 191.
            int zstart = 116 + nChannelNumber * rowheight + 29;
            AxisInformation ai = new AxisInformation();
            // The controls of an archive browsed before are removed first.
            gbAvailableAxes.Controls.Clear();
            Array.Clear(cbChannel, 0, cbChannel.Length);

            // Create Axis buttons
            for (int i = 1; i < 32; i++)
            {
                buttonArray[i] = new Button();
                buttonArray[i].Name = "btAX" + i.ToString();
                buttonArray[i].Parent = gbAvailableAxes;
                buttonArray[i].Size = new System.Drawing.Size(42, 23);
                buttonArray[i].Text = "AX" + i.ToString();
                buttonArray[i].Click += new System.EventHandler(btn_Click);

                // Upper-block buttons sit at 40 + i * 70, so AX1 is at 110. Lower-block buttons
                // restart with i - 16, so AX17 also lands at 110 and the columns line up.
                if (i < 17)
                {
                    buttonArray[i].Location = new System.Drawing.Point(Convert.ToInt32((offset + i * stepsize) * GV_Factor), Convert.ToInt32(ystart * GV_Factor));
                }
                else 
                {
                    buttonArray[i].Location = new System.Drawing.Point(Convert.ToInt32((offset + (i - 16) * stepsize) * GV_Factor), Convert.ToInt32(zstart * GV_Factor));
                }
                toolTip1.SetToolTip(buttonArray[i], buttonArray[i].Name);
            }

            // Each following row of controls moves down by the same step in both blocks.
            ystart += 23;
            zstart += 23;
                        
            // Create Label for Axis Name
            for (int i = 1; i < 32; i++)
            {
                LabelArray[i] = new System.Windows.Forms.Label();
                LabelArray[i].Parent = gbAvailableAxes;
                LabelArray[i].Name = "AX" + i.ToString();
                LabelArray[i].Text = "AX" + i.ToString();
                LabelArray[i].AutoSize = false;
                LabelArray[i].Size = new System.Drawing.Size(42, 23);
                LabelArray[i].TextAlign = System.Drawing.ContentAlignment.MiddleCenter;

                if (i < 17)
                {
                    // Labels use 110 + (i - 1) * 70, so they line up with the buttons: AX1 and
                    // AX17 both sit at 110.
                    LabelArray[i].Location = new System.Drawing.Point(Convert.ToInt32((110 + (i - 1) * stepsize) * GV_Factor), Convert.ToInt32(ystart * GV_Factor));
                }
                else
                {
                    LabelArray[i].Location = new System.Drawing.Point(Convert.ToInt32((110 + ((i - 17)) * stepsize) * GV_Factor), Convert.ToInt32(zstart * GV_Factor));
                }
                toolTip1.SetToolTip(LabelArray[i], LabelArray[i].Name);
            }

            ystart += 20;
            zstart += 20;
            // Create Label for Axis Type
            for (int i = 1; i < 32; i++)
            {
                LabelArrayType[i] = new System.Windows.Forms.Label();
                LabelArrayType[i].Parent = gbAvailableAxes;
                LabelArrayType[i].Name = "Type" + i.ToString();
                LabelArrayType[i].Text = "Type" + i.ToString();
                LabelArrayType[i].AutoSize = false;
                LabelArrayType[i].Size = new System.Drawing.Size(42, 23);
                LabelArrayType[i].TextAlign = System.Drawing.ContentAlignment.MiddleCenter;

                if (i < 17)
                {
                    LabelArrayType[i].Location = new System.Drawing.Point(Convert.ToInt32((110 + (i - 1) * stepsize) * GV_Factor), Convert.ToInt32(ystart * GV_Factor));
                }
                else
                {
                    LabelArrayType[i].Location = new System.Drawing.Point(Convert.ToInt32((110 + ((i - 17)) * stepsize) * GV_Factor), Convert.ToInt32(zstart * GV_Factor));
                }
                toolTip1.SetToolTip(LabelArrayType[i], LabelArrayType[i].Name);
            }

            ystart += 23;
            zstart += 23;
            // Create Checkboxes for axis
            for (int i = 1; i < 32; i++)
            {
                // The Click handler, axisCheckboxChanged, takes the axis number from the part of
                // the name after the Checkbox prefix.
                cbArray[i] = new System.Windows.Forms.CheckBox();
                cbArray[i].Parent = gbAvailableAxes;
                cbArray[i].Text = "";
                cbArray[i].Click += new System.EventHandler(axisCheckboxChanged);
                cbArray[i].Checked = false;
                cbArray[i].Name = "Checkbox" + i.ToString();
                cbArray[i].AutoSize = true;

                if (i < 17)
                {
                    cbArray[i].Location = new System.Drawing.Point(Convert.ToInt32((120 + (i - 1) * stepsize) * GV_Factor), Convert.ToInt32(ystart * GV_Factor));
                }
                else
                {
                    cbArray[i].Location = new System.Drawing.Point(Convert.ToInt32((120 + (i - 17) * stepsize) * GV_Factor), Convert.ToInt32(zstart * GV_Factor));
                }

                toolTip1.SetToolTip(cbArray[i], cbArray[i].Name);
            }

            // Adds one channel checkbox per channel in the upper block, labelled from
            // strChannelName and checked by default; row j sits j * 23 below the block's current
            // top.
            int j = 1;
            while(j < nChannelNumber + 1)
            {
                // draw checkbox date
                cbChannel[j] = new CheckBox();
                cbChannel[j].Name = "cbChannel" + j.ToString();
                cbChannel[j].Parent = gbAvailableAxes;
                cbChannel[j].Text = "Channel " + strChannelName[j - 1];
                cbChannel[j].Location = new System.Drawing.Point(Convert.ToInt32(13 * GV_Factor), Convert.ToInt32((ystart + (j * rowheight) + 2) * GV_Factor));
                cbChannel[j].AutoSize = true;
                cbChannel[j].Checked = true;
                
                toolTip1.SetToolTip(cbChannel[j], cbChannel[j].Name);

                // duplicate for draw getting axis and type data from channels
                Label[] lblChannel = new Label[9];
                
                // A plain label marks the same channel row in the lower block.
                lblChannel[j] = new System.Windows.Forms.Label();
                lblChannel[j].Parent = gbAvailableAxes;
                lblChannel[j].Text = "Channel " + strChannelName[j - 1];
                lblChannel[j].Location = new System.Drawing.Point(Convert.ToInt32(13 * GV_Factor), Convert.ToInt32((zstart + (j * rowheight) + 2) * GV_Factor));
                lblChannel[j].AutoSize = true;

                j++;
            }

            // Each axis gets its own panel, so its radio buttons, one per channel, form their own
            // group: checking one unchecks only the others of that axis.
            for (int i = 1; i < 32; i++)
            {
                Panel pan = new Panel();
                pan.Parent = gbAvailableAxes;
                // The panel is as tall as the channel rows.
                pan.Size = new System.Drawing.Size(15, nChannelNumber * 23);
                pan.AutoSize = true;
                pan.Name = "Panel" + i.ToString();

                if (i < 17)
                {
                    pan.Location = new System.Drawing.Point(Convert.ToInt32((20 + i * stepsize) * GV_Factor), Convert.ToInt32(ystart * GV_Factor));

                    for (int k = 0; k < nChannelNumber; k++)
                    {
                        // rbArray is indexed as [channel, axis], both counted from 1.
                        rbArray[k + 1, i] = new RadioButton();
                        rbArray[k + 1, i].Parent = pan;
                        rbArray[k + 1, i].Name = "rb_" + (k + 1).ToString() + "_" + i.ToString();
                        rbArray[k + 1, i].Location = new System.Drawing.Point(Convert.ToInt32((2) * GV_Factor), Convert.ToInt32((3 + ((k + 1) * rowheight)) * GV_Factor));
                        rbArray[k + 1, i].Visible = true;
                        rbArray[k + 1, i].AutoSize = true;
                        pan.Controls.Add(rbArray[k + 1, i]);
                        toolTip1.SetToolTip(rbArray[k + 1, i], rbArray[k + 1, i].Name);
                    }
                }
                else
                {
                    pan.Location = new System.Drawing.Point(Convert.ToInt32((20 + (i - 16) * stepsize) * GV_Factor), Convert.ToInt32(zstart * GV_Factor));

                    for (int k = 0; k < nChannelNumber; k++)
                    {
                        rbArray[k + 1, i] = new RadioButton();
                        rbArray[k + 1, i].Parent = pan;
                        rbArray[k + 1, i].Location = new System.Drawing.Point(Convert.ToInt32((2) * GV_Factor), Convert.ToInt32((3 + ((k + 1) * rowheight)) * GV_Factor));
                        rbArray[k + 1, i].Visible = true;
                        rbArray[k + 1, i].AutoSize = true;
                        pan.Controls.Add(rbArray[k + 1, i]);
                        toolTip1.SetToolTip(rbArray[k + 1, i], rbArray[k + 1, i].Name);
                    }
                }
            }
                        
            // Textbox indices are k * 100 + axis, so channel 2, axis 5 is index 205, named
            // tb_2_205; axisNameChanged decodes the axis from this name.
            for (int k = 1; k < nChannelNumber + 1; k++)
            {
                for (int i = k * 100 + 1; i < k * 100 + 32; i++)
                {
                    if (i < k * 100 + 17)
                    {
                        tbArray[i] = new System.Windows.Forms.TextBox();
                        tbArray[i].Size = new System.Drawing.Size(40, 20);
                        tbArray[i].Name = "tb_" + k.ToString() + "_" + i.ToString();
                        Console.WriteLine("TextboxName = tb_" + k.ToString() + "_" + i.ToString());
                        tbArray[i].TextAlign = HorizontalAlignment.Center;
                        tbArray[i].Parent = gbAvailableAxes;
                        tbArray[i].Location = new System.Drawing.Point(Convert.ToInt32((110 + (i - ((k * 100) + 1)) * 70) * GV_Factor), Convert.ToInt32((ystart + (k * rowheight)) * GV_Factor));
                        // Leave fires when focus moves away, so a name is taken over after editing
                        // ends rather than on each keystroke.
                        tbArray[i].Leave += new System.EventHandler (axisNameChanged);
                    }
                    else
                    {
                        tbArray[i] = new System.Windows.Forms.TextBox();
                        tbArray[i].Size = new System.Drawing.Size(40, 20);
                        tbArray[i].Name = "tb_" + k.ToString() + "_" + i.ToString();
                        Console.WriteLine("TextboxName = tb_" + k.ToString() + "_" + i.ToString());
                        tbArray[i].TextAlign = HorizontalAlignment.Center;
                        tbArray[i].Parent = gbAvailableAxes;
                        tbArray[i].Location = new System.Drawing.Point(Convert.ToInt32((110 + (i - ((k * 100) + 17)) * 70) * GV_Factor), Convert.ToInt32((zstart + (k * rowheight))  * GV_Factor));
                        tbArray[i].Leave += new System.EventHandler(axisNameChanged);
                    }
                    toolTip1.SetToolTip(tbArray[i], tbArray[i].Name);
                }
            }

            // The form grows or shrinks by the same amount as the group box: with an old height of
            // 300 and a new one of 280, the form becomes 981 - 20 = 961 pixels high.
            int oldheight = 0;
            int newheight = 0;
            oldheight = this.gbAvailableAxes.Height;
            newheight = zstart + nChannelNumber * rowheight + 30;
            this.gbAvailableAxes.Height = zstart + nChannelNumber * rowheight + 30;
            this.MaximumSize = new System.Drawing.Size(xdim, ydim - (oldheight - newheight));
            this.Height = ydim - (oldheight - newheight);
            this.Width = xdim;
        }

        /// <summary>
        /// Click handler for an axis checkbox. Checkbox7 yields 7 after the eight-character prefix,
        /// and every AxisData entry with that jointNumber takes the new Checked state before the
        /// class content is rewritten.
        /// </summary>
        public void axisCheckboxChanged(object sender, System.EventArgs e)
        {
            CheckBox cb = (CheckBox)sender;
            string strAXNummer = cb.Name.Substring(8);

            // activate or deactivate output of axis in mcf file
            foreach (AxisData ad in MachineDlg.myAxisData)
            {
                if (ad.jointNumber == strAXNummer)
                {
                    if (cb.Checked)
                    {
                        ad.checkedForOutput = true;
                    }
                    else
                    {
                        ad.checkedForOutput = false;
                    }
                }
            }
            writeClassContentToFile();
        }

        /// <summary>
        /// Leave handler for a name textbox: it decodes the axis number from the textbox name and
        /// renames every AxisData entry of that axis. It then copies the text into the same axis's
        /// boxes in the other channel rows and rewrites the class content.
        /// </summary>
        public void axisNameChanged(object sender, System.EventArgs e)
        {
            TextBox textbox = (TextBox)sender;
            string[] strNameParts = textbox.Name.Split(new char[] { '_' }, StringSplitOptions.RemoveEmptyEntries);

            string strIDNo = "";

            // Three digits mean channels 1 to 9: tb_1_105 gives 105, which becomes 05 after the
            // channel digit is dropped, then 5 below. Four digits drop two leading channel digits,
            // so 1005 also gives 05.
            if (strNameParts[2].Trim().Length == 3)
                strIDNo = strNameParts[2].Trim().Substring(1);

            if (strNameParts[2].Trim().Length == 4)
                strIDNo = strNameParts[2].Trim().Substring(2);

            // Only one leading zero is removed, so axis 12 stays 12 and axis 5 becomes 5, the same
            // form as i.ToString() in updateClass.
            if (strIDNo.IndexOf("0") == 0)
                strIDNo = strIDNo.Substring(1);

            // change name not it the original - change it also in the other gbAvailaibleAxes panels
            foreach(MachineDlg.AxisData ad in MachineDlg.myAxisData)
            {
                if (ad.jointNumber == strIDNo)
                {
                    ad.jointName = textbox.Text.Trim();
                }
            }
            // int.Parse throws if the decoded text is empty, which happens when the number part is
            // neither three nor four digits long.
            int nAxisNo = int.Parse(strIDNo);
            int k = 1;
            // Channel rows 1 to 8 are tried in turn, and an exception ends the search early.
            while (k < 9)
            {
                try
                {
                    // Other channels' boxes for the same axis are looked up by their row k, as
                    // CreateControls names them. Only boxes that already hold text are overwritten.
                    TextBox tbSameAxis = this.Controls.Find("tb_" + k.ToString() + "_" + (k * 100 + nAxisNo).ToString(), true).FirstOrDefault() as TextBox;
                    // Rows that were never created return null and are skipped.
                    if (tbSameAxis != null)
                    {
                        if (tbSameAxis.Text.Trim() != "")
                        {
                            Console.WriteLine(tbSameAxis.Name);
                            tbSameAxis.Text = textbox.Text;
                        }
                    }
                }
                catch (Exception)
                {
                    break;
                }
                k = k + 1;
            }
            writeClassContentToFile();
        }

        /// <summary>
        /// Shows a message box with the name when a cbChannel1 checkbox exists directly in the axis
        /// grid.
        /// </summary>
        public void test()
        {
            foreach (var grouper in gbAvailableAxes.Controls)
            {
                if (grouper.GetType() == typeof(CheckBox))
                {
                    CheckBox cb = (CheckBox)grouper;
                    if(cb.Name == "cbChannel1")
                        MessageBox.Show(cb.Name);
                }
            }
        }

        /// <summary>
        /// Copies the channel-1 names and the output checkboxes back into myAxisData, then writes
        /// every named axis as a fixed-width table to ClassOutput.txt beside the executable.
        /// </summary>
        public void updateClass()
        {
            for (int i = 1; i < 32; i++)
            {
                // Only the channel-1 row is read for names.
                TextBox textbox = this.Controls.Find("tb_1_" + (100 + i).ToString(), true).FirstOrDefault() as TextBox;
                CheckBox checkbox = this.Controls.Find("Checkbox" + (i).ToString(), true).FirstOrDefault() as CheckBox;

                foreach (MachineDlg.AxisData ad in MachineDlg.myAxisData)
                {
                    // Only the first entry per joint number is updated here, while the event
                    // handlers update every match.
                    if (ad.jointNumber == i.ToString())
                    {
                        ad.jointName = textbox.Text;
                        ad.checkedForOutput = checkbox.Checked;
                        break;
                    }
                }
            }
            // write output
            string strCurrentDirectory = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
            // The file is overwritten on each call.
            StreamWriter memory = new StreamWriter(strCurrentDirectory + "\\ClassOutput.txt");
            memory.WriteLine("");
            memory.WriteLine("");
            memory.WriteLine(" No. | Name | Output | Masterchannel |      Type      | HardLimitMin | HardLimitMax | SoftLimitMin | SoftLimitMax | MaxSpeed | MaxAcceleration | FinePrecision | CoarsePrecision |    Jerk    | JumpAbility |  Kv  | ");
            memory.WriteLine("-------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------|");

            foreach (MachineDlg.AxisData ad in MachineDlg.myAxisData)
            {
                // Axes without a name are left out of the table.
                if (!String.IsNullOrEmpty(ad.jointName))
                {
                    try
                    {
                        // PadLeft right-aligns each column to the width of its header, and
                        // maxSpeed is rounded to 3 decimals. An exception while formatting a row
                        // drops only that row.
                        memory.WriteLine(ad.jointNumber.PadLeft(4) + 
                            " | " + ad.jointName.PadLeft(4) + 
                            " | " + ad.checkedForOutput.ToString().PadLeft(6) +
                            " | " + ad.masterChannel.PadLeft(13) +
                            " | " + ad.type.PadLeft(14) +
                            " | " + ad.hardLimitMin.ToString().PadLeft(12) +
                            " | " + ad.hardLimitMax.ToString().PadLeft(12) +
                            " | " + ad.softLimitMin.ToString().PadLeft(12) +
                            " | " + ad.softLimitMax.ToString().PadLeft(12) +
                            " | " + Math.Round(ad.maxSpeed,3).ToString().PadLeft(8)+
                            " | " + ad.maxAcceleration.ToString().PadLeft(15) +
                            " | " + ad.finePrecision.ToString().PadLeft(13) +
                            " | " + ad.coarsePrecision.ToString().PadLeft(15) +
                            " | " + ad.Jerk.ToString().PadLeft(10) +
                            " | " + ad.jumpAbility.ToString().PadLeft(11) +
                            " | " + ad.Kv.ToString().PadLeft(4) + " | ");                        
                    }
                    catch(Exception){

                    }
                }                
            }
            memory.Close();
            memory.Dispose();
        }
    }
}
