/*
 * Builds a machine configuration from a selected NC archive. The Create handler first checks the
 * archive path, two config lists under cfg\strNXVersion, the machine name and the author-key
 * settings. It then deletes earlier outputs, gathers GUD definition files and writes a variable
 * log. Next it copies per-channel axis names into MN_AXCONF_MACHAX_NAME and runs the generation
 * steps in a fixed order. Last it copies OEM-specific subprograms and clears the shared lists.
 * Read_NCArchive works the other way, filling the dialog's labels, check boxes, radio buttons and
 * text boxes from the arrays that ReadArchive_for_XML fills; the form's fields carry all shared
 * state between these methods.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Windows.Forms;

namespace ARC2MCF
{
    public partial class MachineDlg : System.Windows.Forms.Form
    {
        /// <summary>
        /// Runs the whole generation for one click. The shared lists are cleared at the end only
        /// when the archive still exists and the machine name is set; the earlier message branches
        /// and the author-key returns leave them as they are.
        /// </summary>
        public void BtCreate_Click(object sender, EventArgs e)
        {
            // For k = 1..31, finds the control named "CheckBox"+k anywhere in the form's control
            // tree and copies its state to every axis entry whose jointNumber string equals k. For
            // example, a checked CheckBox3 sets checkedForOutput on entries with jointNumber "3";
            // entries whose number falls outside 1..31 are not touched.
            for (Int32 k = 1; k < 32; k++)
            {
                CheckBox Checkbox_k = Controls.Find("CheckBox" + k.ToString(), true).FirstOrDefault() as CheckBox;

                foreach (var tempAxisData in MachineDlg.myAxisData)
                {
                    if (tempAxisData.jointNumber == k.ToString())
                    {
                        tempAxisData.checkedForOutput = Checkbox_k.Checked;
                    }
                }
            }
            // The extension test is exact and case-sensitive, so ".ARC", ".dsf" or any other
            // extension leaves controllerType at whatever value it held before.
            if (Path.GetExtension(tbARC_FILE.Text) == ".arc" || Path.GetExtension(tbARC_FILE.Text) == ".ini") controllerType = "Sinumerik 840D";
            if (Path.GetExtension(tbARC_FILE.Text) == ".dxf") controllerType = "Sinumerik ONE";

            // Local handle on the BRARIVEL member, read only in the strOEMName branch further
            // down.
            BRARIVEL brarivel = BRARIVEL;

            // tbARC_FILE holds the archive the user chose. For a DSF, strARCFile points into its
            // extraction, which an earlier Create removed and the DSF branch below redoes.
            if (strARCFile == "" || !File.Exists(tbARC_FILE.Text))
            {
                // Fires when strARCFile is empty or the path in tbARC_FILE does not exist on disk.
                MessageBox.Show("No INI ||  ARC file selected ||  file does not exist!", "ARC2MCF");
            }
            else if (!File.Exists(strAppPath + "\\cfg\\" + strNXVersion + "\\UnusedVariables.txt"))
            {
                MessageBox.Show("File " + strAppPath + "\\cfg\\" + strNXVersion + "\\UnusedVariables.txt does not exist!", "ARC2MCF");
            }
            else if (!File.Exists(strAppPath + "\\cfg\\" + strNXVersion + "\\UsedMD.txt"))
            {
                MessageBox.Show("File " + strAppPath + "\\cfg\\" + strNXVersion + "\\UsedMD.txt does not exist!", "ARC2MCF");
            }
            else if (tbMachineName.Text == "")
            {
                MessageBox.Show("Machine name is not defined!", "ARC2MCF");
            }
            else
            {
                // From here on the output files are named after the machine. The old MCF and
                // CHANDATA_1..8.SPF are removed before generation starts, which matches the eight
                // lChannel lists cleared at the end.
                strMachineName = tbMachineName.Text;
                if (File.Exists(strTargetPath + "\\" + strMachineName + ".MCF")) File.Delete(strTargetPath + "\\" + strMachineName + ".MCF");
                if (File.Exists(strTargetPath + "\\subprog\\CHANDATA_1.SPF")) File.Delete(strTargetPath + "\\subprog\\CHANDATA_1.SPF");
                if (File.Exists(strTargetPath + "\\subprog\\CHANDATA_2.SPF")) File.Delete(strTargetPath + "\\subprog\\CHANDATA_2.SPF");
                if (File.Exists(strTargetPath + "\\subprog\\CHANDATA_3.SPF")) File.Delete(strTargetPath + "\\subprog\\CHANDATA_3.SPF");
                if (File.Exists(strTargetPath + "\\subprog\\CHANDATA_4.SPF")) File.Delete(strTargetPath + "\\subprog\\CHANDATA_4.SPF");
                if (File.Exists(strTargetPath + "\\subprog\\CHANDATA_5.SPF")) File.Delete(strTargetPath + "\\subprog\\CHANDATA_5.SPF");
                if (File.Exists(strTargetPath + "\\subprog\\CHANDATA_6.SPF")) File.Delete(strTargetPath + "\\subprog\\CHANDATA_6.SPF");
                if (File.Exists(strTargetPath + "\\subprog\\CHANDATA_7.SPF")) File.Delete(strTargetPath + "\\subprog\\CHANDATA_7.SPF");
                if (File.Exists(strTargetPath + "\\subprog\\CHANDATA_8.SPF")) File.Delete(strTargetPath + "\\subprog\\CHANDATA_8.SPF");
                // The protection check reads the check boxes of a newly constructed Authentication
                // form, so it sees the states that its constructor sets.
                Authentication Authentication = new Authentication();
                // When SoldToID or expiration protection is requested, cbAuthorKey must be checked
                // and AuthorKey must be non-empty. Otherwise the method returns at once, after the
                // old MCF and CHANDATA files are already gone but before any copying or
                // generation.
                if (Authentication.cbSoldToID.Checked || Authentication.cbExpirationDate.Checked)
                {
                    if (!cbAuthorKey.Checked)//1. Definition of Authorkey and consistency check
                    {
                        MessageBox.Show("It does not make sense to protect MCF with SoldToID or Expiration Date when no AuthorKey is set!!!", "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        return;
                    }
                    if (AuthorKey.Text == "")
                    {
                        MessageBox.Show("It does not make sense to protect MCF with SoldToID or Expiration Date when no AuthorKey is set!!!", "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        return;
                    }
                }

                // Removes the MCF left in strTempFolder by an earlier run.
                if (File.Exists(strTempFolder + "\\" + strMachineName + ".MCF"))
                {
                    File.Delete(strTempFolder + "\\" + strMachineName + ".MCF");
                }

                //////////  COPY CCF FILES
                if (cbCopyCCF.Checked)
                {
                    // Each selected CCF file is copied once. A file that already exists in the
                    // target folder is kept, not overwritten. The paths come from the list box,
                    // since strCCFList keeps removed files as empty entries.
                    n = 0;
                    a = listBox1.Items.Count;
                    m = 0;
                    while (m < a) //Mehrere CCF
                    {
                        if (!File.Exists(strTargetPath.ToString() + "\\" + Path.GetFileName((listBox1.Items[m].ToString()))))
                        {
                            // File.Copy is called without overwrite, so the Exists test above
                            // keeps it from throwing on a file that is already in the target.
                            File.Copy(listBox1.Items[m].ToString(), strTargetPath.ToString() + "\\" + Path.GetFileName((listBox1.Items[m].ToString())));
                        }
                        m++;
                    }
                }
                //////////  ##########################################################################

                if (tbARC_FILE.Text.ToUpper().Contains(".DSF"))
                {
                    // The DSF is handled as a zip: it is copied to TMP\strBaseFileName.zip,
                    // overwriting any old copy, and extracted to TMP\strBaseFileName. Extraction
                    // is skipped when that folder already exists, which reuses a folder left
                    // behind when the cleanup at the end could only delete the zip.
                    if (!Directory.Exists(Environment.GetEnvironmentVariable("TMP") + "\\" + strBaseFileName))
                    {   
                        File.Copy(tbARC_FILE.Text, Environment.GetEnvironmentVariable("TMP") + "\\" + strBaseFileName + ".zip", true);
                        ZipFile.ExtractToDirectory(Environment.GetEnvironmentVariable("TMP") + "\\" + strBaseFileName + ".zip", Environment.GetEnvironmentVariable("TMP") + "\\" + strBaseFileName);
                    }
                    string targetFolder = strTargetPath.ToString() + "\\subprog\\";
                    // Only the first NCU_* folder is used; its NCK\cfg\def.dir holds the GUD
                    // definition files.
                    string[] tempDirs = Directory.GetDirectories(Environment.GetEnvironmentVariable("TMP") + "\\" + strBaseFileName, "NCU_*");
                    strTempGUDPathFiles = Directory.GetFiles(tempDirs[0] + "\\NCK\\cfg\\def.dir");
                    // subprog must exist before the DEF files are copied into it.
                    if (!System.IO.Directory.Exists(targetFolder)) System.IO.Directory.CreateDirectory(targetFolder);
                    foreach(string strTemp in strTempGUDPathFiles)
                    {
                        // Keeps files whose text from the last dot starts with ".DEF" in upper
                        // case. For example, "sgud.def" is copied as "SGUD.DEF" with overwrite,
                        // and that upper-case name is added to Module_DEF.strGUDFiles.
                        if (strTemp != "" && strTemp.ToUpper().Substring(strTemp.LastIndexOf("."), 4) == ".DEF")
                        {
                            System.IO.File.Copy(strTemp, targetFolder + "\\" + System.IO.Path.GetFileName(strTemp).ToUpper(), true);
                            Module_DEF.strGUDFiles.Add(System.IO.Path.GetFileName(strTemp).ToUpper());
                        }
                    }
                }
                else
                {
                    // For non-DSF input, Module_DEF.Extract_GUD_Files runs only when strARCFile
                    // differs from strARCINIFile.
                    if (strARCFile != strARCINIFile)
                    {
                        Module_DEF.Extract_GUD_Files();
                    }
                }
                // Builds and then expands the variable list after the GUD files have been gathered
                // by either branch.
                Module_DEF.CreateVariablesList();
                Module_DEF.ExpandVariablesList();

                //Debug-Files Variables.log
                System.IO.Directory.CreateDirectory(strTargetPath + "\\debug");
                // The debug folder is created first, and CreateDirectory does nothing if it
                // already exists. Variables.log is overwritten with the strGUDVariables entries
                // from index 0 up to the first null entry.
                StreamWriter stream_writer = new StreamWriter(strTargetPath + "\\debug\\Variables.log");
                int k = 0;
                while (strGUDVariables[k] != null)
                {
                    stream_writer.WriteLine(strGUDVariables[k]);
                    k++;
                }
                stream_writer.Close();

                // strARCFile is checked again here, after the GUD and variable steps, before
                // anything reads the archive for output.
                if (!File.Exists(strARCFile))
                {
                    MessageBox.Show("File " + strARCFile + " does not exist!", "ARC2MCF");
                }
                else
                {
                    // For each checked channel i (1..nChannelNumber) and axis j (1..31) whose
                    // radio button is set, a non-empty text box tbArray[i*100+j] overrides the
                    // axis name. For example, channel 2, axis 5 reads tbArray[205]; when several
                    // channels set the same axis, the last one wins.
                    for (int i = 1; i < nChannelNumber + 1; i++)
                    {
                        if (cbChannel[i].Checked)
                        {    
                            for (int j = 1; j < 32; j++)
                            {
                                if(rbArray[i, j].Checked)
                                {
                                    if (tbArray[i * 100 + j].Text != "")
                                    {
                                        MN_AXCONF_MACHAX_NAME[j] = tbArray[i * 100 + j].Text;
                                    }
                                }
                            }
                        }
                    }
                    // Joint numbering restarts at 1 for this run.
                    nJointNumber = 1;
                
                    // strMachineName was copied from a non-empty text box above.
                    if (strMachineName == "")
                    {
                        MessageBox.Show("Machine name is not defined!", "ARC2MCF");
                    }
                    else
                    {
                        // bResult[1..31] takes a copy of the cbArray check states before
                        // generation runs.
                        for (int i = 1; i < 32; i++)
                        {
                            if (cbArray[i].Checked == true)
                            {
                                bResult[i] = true;
                            }
                            else
                            {
                                bResult[i] = false;
                            }
                        }
                        // The generation steps run in this fixed order: joint names are assigned,
                        // the XML is written, the archive is read for SPF data, the XML is
                        // encoded, sources are copied, CHANDATA files are written and TidyUp runs.
                        AssignNewJointNames();
                        Write_XML();
                        ReadArchive_for_SPF();
                        EncodeXML();
                        CopySourceFiles();
                        WriteCHANDATA();
                        TidyUp();
                        // When the archive and its INI differ, the INI file at strARCINIFile is
                        // deleted once generation is done.
                        if (strARCFile != strARCINIFile)
                        {
                            if (System.IO.File.Exists(strARCINIFile))
                            {
                                System.IO.File.Delete(strARCINIFile);
                            }
                        }
                        // Extra files are copied only if a source folder sits next to the
                        // application. A matching strNCKVersion picks the cycle file: the first
                        // two matches are written under the common SinumerikSL_Cycles.cyc name,
                        // the third keeps its own name, and all three overwrite.
                        if (Directory.Exists(strAppPath + "\\source"))
                        {
                            if (strNCKVersion.Contains("02.06.57"))
                            {
                                File.Copy(strAppPath + "\\source\\general\\" + "SinumerikSL_Cycles_26.cyc", strTargetPath + "\\subprog\\" + "SinumerikSL_Cycles.cyc", true);
                            }
                            if (strNCKVersion.Contains("04.04.23"))
                            {
                                File.Copy(strAppPath + "\\source\\general\\" + "SinumerikSL_Cycles_44.cyc", strTargetPath + "\\subprog\\" + "SinumerikSL_Cycles.cyc", true);
                            }
                            if (strNCKVersion.Contains("04.07.62"))
                            {
                                File.Copy(strAppPath + "\\source\\general\\" + "SinumerikSL_Cycles_47_SP2_HF1.cyc", strTargetPath + "\\subprog\\" + "SinumerikSL_Cycles_47_SP2_HF1.cyc", true);
                            }
                            // The OEM branch reads its options from the brarivel form captured at
                            // the start.
                            if (strOEMName == "BRARIVEL")
                            {
                                // The radio button chooses between the RL pair and the
                                // LUETFAHR/REITFAHR pair. Whichever it chooses, RL_POS_M.SPF and
                                // RL_INIT.SPF end up in subprog whenever cbSteadyRest is checked.
                                if (brarivel.cbSteadyRest.Checked)
                                {
                                    if (brarivel.rbRL_POS_M.Checked)
                                    {
                                        File.Copy(strAppPath + "\\source\\BRARIVEL\\" + "RL_POS_M.SPF", strTargetPath + "\\subprog\\" + "RL_POS_M.SPF", true);
                                        File.Copy(strAppPath + "\\source\\BRARIVEL\\" + "RL_INIT.SPF", strTargetPath + "\\subprog\\" + "RL_INIT.SPF", true);
                                    }
                                    else
                                    {
                                        File.Copy(strAppPath + "\\source\\BRARIVEL\\" + "LUETFAHR.SPF", strTargetPath + "\\subprog\\" + "LUETFAHR.SPF", true);
                                        File.Copy(strAppPath + "\\source\\BRARIVEL\\" + "REITFAHR.SPF", strTargetPath + "\\subprog\\" + "REITFAHR.SPF", true);
                                    }
                                    File.Copy(strAppPath + "\\source\\BRARIVEL\\" + "RL_POS_M.SPF", strTargetPath + "\\subprog\\" + "RL_POS_M.SPF", true);
                                    File.Copy(strAppPath + "\\source\\BRARIVEL\\" + "RL_INIT.SPF", strTargetPath + "\\subprog\\" + "RL_INIT.SPF", true);
                                }
                                if (brarivel.rbCTX_NTX.Checked)
                                {
                                    if (brarivel.cbAddMag.Checked)
                                    {
                                        // With an additional magazine, the tool-change subprogram
                                        // is written under the name in strBRARIVEL_CTX_TC_Name,
                                        // together with its give, take and mount helpers. Without
                                        // it, TC.SPF is copied only if that name is set.
                                        File.Copy(strAppPath + "\\source\\BRARIVEL\\" + "TC_AddMag.SPF", strTargetPath + "\\subprog\\" + strBRARIVEL_CTX_TC_Name + ".SPF", true);
                                        File.Copy(strAppPath + "\\source\\BRARIVEL\\" + "CSE_GIVE_TOOL_MAG1.SPF", strTargetPath + "\\subprog\\" + "CSE_GIVE_TOOL_MAG1.SPF", true);
                                        File.Copy(strAppPath + "\\source\\BRARIVEL\\" + "CSE_TAKE_TOOL_MAG1.SPF", strTargetPath + "\\subprog\\" + "CSE_TAKE_TOOL_MAG1.SPF", true);
                                        File.Copy(strAppPath + "\\source\\BRARIVEL\\" + "CSE_GIVE_TOOL_MAG6.SPF", strTargetPath + "\\subprog\\" + "CSE_GIVE_TOOL_MAG6.SPF", true);
                                        File.Copy(strAppPath + "\\source\\BRARIVEL\\" + "CSE_TAKE_TOOL_MAG6.SPF", strTargetPath + "\\subprog\\" + "CSE_TAKE_TOOL_MAG6.SPF", true);
                                        File.Copy(strAppPath + "\\source\\BRARIVEL\\" + "CSE_MOUNT_TOOL.SPF", strTargetPath + "\\subprog\\" + "CSE_MOUNT_TOOL.SPF", true);
                                    }
                                    else
                                    {
                                        if (strBRARIVEL_CTX_TC_Name != "")
                                        {
                                            File.Copy(strAppPath + "\\source\\BRARIVEL\\" + "TC.SPF", strTargetPath + "\\subprog\\" + strBRARIVEL_CTX_TC_Name + ".SPF", true);
                                        }
                                    }
                                    // TC_BC_POS.SPF and ActivateCurrentTool.PRG are copied for
                                    // CTX/NTX with or without the additional magazine.
                                    File.Copy(strAppPath + "\\source\\BRARIVEL\\" + "TC_BC_POS.SPF", strTargetPath + "\\subprog\\" + "TC_BC_POS.SPF", true);
                                    File.Copy(strAppPath + "\\source\\BRARIVEL\\" + "ActivateCurrentTool.PRG", strTargetPath + "\\subprog\\" + "ActivateCurrentTool.PRG", true);
                                }
                                // Each of the three block types gets a single DM_WWMAG.SPF, built
                                // from the laser source when cbLaser is checked and from the
                                // default source otherwise.
                                if (brarivel.rbMonoblockTTxC.Checked || brarivel.rbDuoblockHTxC.Checked || brarivel.rbDuoblockTTxC.Checked)
                                {
                                    if (brarivel.cbLaser.Checked)
                                    {
                                        File.Copy(strAppPath + "\\source\\BRARIVEL\\" + "DM_WWMAG_LASER.SPF", strTargetPath + "\\subprog\\" + "DM_WWMAG.SPF", true);
                                    }
                                    else
                                    {
                                        File.Copy(strAppPath + "\\source\\BRARIVEL\\" + "DM_WWMAG_DEFAULT.SPF", strTargetPath + "\\subprog\\" + "DM_WWMAG.SPF", true);
                                    }
                                }
                            }
                        }
                        //Delete temporary directory
                        if (strBaseFileName != "" && Directory.Exists(Environment.GetEnvironmentVariable("TMP") + "\\" + strBaseFileName))
                        {
                            // The recursive delete can throw, for example while a file in the
                            // folder is still open. The catch then removes only the zip, and the
                            // next DSF run reuses the remaining folder instead of extracting
                            // again.
                            try
                            {
                                Directory.Delete(Environment.GetEnvironmentVariable("TMP") + "\\" + strBaseFileName,true); //Complete directory with files +subdirectories
                            }
                            catch (Exception)
                            {   //Delete only zip file, otherwise directory will be reused
                                File.Delete(Environment.GetEnvironmentVariable("TMP") + "\\" + strBaseFileName + ".zip"); //Only zip file
                            }
                        }
                        // Success or failure is reported only when bError is clear, and then
                        // depends on bMCFFileWasCreated. When bError is set, no message is shown
                        // here and the flag is reset so the next Create starts clear.
                        if (!bError)
                        {
                            if (bMCFFileWasCreated)
                            {
                                MessageBox.Show("Execution was successful!", "ARC2MCF");
                            }
                            else
                            {
                                MessageBox.Show("Execution was not successful!", "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Error);
                            }
                        }
                        else
                        {
                            bError = false;
                        }
                        // Clearing these lists keeps GUD names, MD entries and per-channel lines
                        // from this run out of the next Create, since the steps above add to them.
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
            }
        }
        /// <summary>
        /// Scans INIContent line by line and fills MN_AXCONF_MACHAX_NAME_TAB at 1-based positions.
        /// </summary>
        public void AssignVariables()
        {
            int nChannel = 0;
            foreach (string s in INIContent)
            {
                char[] delimiterChars = { ' ', '[', ']', '=', '(', ')', ',', '"' };
                words = s.Split(delimiterChars, System.StringSplitOptions.RemoveEmptyEntries);
                // A line that starts with "CHANDATA" sets nChannel from its second token;
                // int.Parse throws if that token is not a number.
                if (s.IndexOf("CHANDATA") == 0)
                {
                    nChannel = int.Parse(words[1].Trim());
                }
                // Splitting on the delimiter set turns N10000 $MN_AXCONF_MACHAX_NAME_TAB[0]="X1"
                // into N10000, $MN_AXCONF_MACHAX_NAME_TAB, 0 and X1. Adding 1 to the index stores
                // "X1" in slot 1, and lines with three tokens or fewer are skipped.
                if (s.IndexOf("N10000 $MN_AXCONF_MACHAX_NAME_TAB") == 0)//0203      ;MN_AXCONF_MACHAX_NAME_TAB
                {
                    if(words.Count() > 3)
                    MN_AXCONF_MACHAX_NAME_TAB[int.Parse(words[2].Trim()) + 1] = words[3].Trim();
                }
            }
        }

        /// <summary>
        /// The loop body maps MN_AXCONF_MACHAX_NAME_TAB onto controls. For a TextBox named
        /// tb_1_&lt;n&gt; it writes a non-null entry n into the box, and while doing so it checks
        /// cbArray[1..31]. For a Label named AX&lt;n&gt; it shows entry n, or an empty string when
        /// that entry is null.
        /// </summary>
        public void FillMachineDialog()
        {
            int cnt = 1; //Index
            Panel pnl = new System.Windows.Forms.Panel();
            foreach (Control x in pnl.Controls)
            {
                if (x.GetType() == typeof(TextBox))
                {
                    TextBox TB = (TextBox)x;
                    while (cnt < 32)
                    {
                        Console.WriteLine(TB.Name + "  ;  tb_1_" + cnt);
                        if (TB.Name == "tb_1_" + cnt)
                        {
                            if (MN_AXCONF_MACHAX_NAME_TAB[cnt] != null)
                            {
                                TB.Text = MN_AXCONF_MACHAX_NAME_TAB[cnt];
                            }
                        }
                        cbArray[cnt].Checked = true;
                        cnt++;
                    }
                }
                // cnt is reset before the Label test so that, for any control, its scan starts at
                // 1 whatever the TextBox scan left behind.
                cnt = 1;
                if (x.GetType() == typeof(Label))
                {
                    Label lbl = (Label)x;
                    while (cnt < 32)
                    {
                        if (lbl.Name == "AX" + cnt)
                        {
                            if (MN_AXCONF_MACHAX_NAME_TAB[cnt] != null)
                            {
                                lbl.Text = MN_AXCONF_MACHAX_NAME_TAB[cnt];
                            }
                            else
                            {
                                lbl.Text = "";
                            }
                        }
                        cnt++;
                    }
                }
                cnt = 1;
            }
        }

        /// <summary>
        /// Moves the selected list entry up one place by removing and reinserting it, then
        /// reselects it. For example, index 2 becomes index 1, and the entry at index 0 stays where
        /// it is. The CCF copy walks the list in this order.
        /// </summary>
        public void BtUp_Click(object sender, System.EventArgs e)
        {
            if (listBox1.Items.Count == 0 || listBox1.SelectedItem == null)
                return;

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
        /// Mirror of BtUp_Click: the selected entry moves down one place, and the last entry stays
        /// where it is.
        /// </summary>
        public void BtDown_Click(object sender, System.EventArgs e)
        {
            if (listBox1.Items.Count == 0 || listBox1.SelectedItem == null)
                return;

            int indx = listBox1.SelectedIndex;
            string strItem = listBox1.SelectedItem.ToString();
            if (indx >= 0 && indx < (listBox1.Items.Count - 1))
            {
                listBox1.Items.RemoveAt(indx);
                listBox1.Items.Insert(indx + 1, strItem);
                listBox1.Items.IndexOf(indx + 1);
                listBox1.SelectedIndex = indx + 1;
            }
        }

        /// <summary>
        /// ReadArchive_for_XML has to fill the channel and axis fields first; with zero channels
        /// only a message is shown and no control is changed.
        /// </summary>
        public void Read_NCArchive()
        {
            int i;
            int j = 1;
            int k;
            ReadArchive_for_XML();
            if (nChannelNumber == 0)
            {
                MessageBox.Show("There are no channels defined within the nc archive!", "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                //# Read CHAN/DATA **********************************

                lblCycleTime.Text = (dCYCLE_TIME * 1000).ToString();
                // Times are shown in milliseconds. The IPO time is the one ReadArchive_for_XML
                // settled on, e.g. the base cycle times the ratio: 0.002 s * 2 * 1000 = 4.
                lblIPOCycleTime.Text = dIPO_CYCLE_TIME.ToString();
                // A value other than 0 or 1 leaves the unit label as it was.
                if (nSCALING_SYSTEM_IS_METRIC == 0)
                    lblMeasuringUnit.Text = "Inch";
                if (nSCALING_SYSTEM_IS_METRIC == 1)
                    lblMeasuringUnit.Text = "Metric";
                // Motion precision is shown multiplied by dScalingFactor.
                lblMotionPrecision.Text = (nMotionPrecision * MachineDlg.dScalingFactor).ToString();
                int n;
                i = 0;
                k = 0;
                string strChaN = "";
                // Joins the channel names with ';', for example "1", "2" and "3" become "1;2;3";
                // with one channel only the first name is shown.
                strChaN = strChannelName[0];
                while (i + 1 < nChannelNumber)
                {
                    strChaN = strChaN + ";" + strChannelName[i + 1];
                    i++;
                }
                lblAvailableChannels.Text = strChaN;
                Console.WriteLine("ChannelName: " + strChannelName[0]);

                //********************************************************

                i = 101;
                // i runs 101..131 in step with j = 1..31, so i-100 and j name the same axis. A
                // defined axis gets its name label and a type: rotary plus modulo plus spindle
                // gives "Spindle", rotary plus modulo gives "InfRot", rotary alone gives "Rot",
                // and anything else gives "Linear". An undefined axis has both labels cleared.
                while (i < 132)
                {
                    if (MN_AXCONF_MACHAX_NAME[j] != null)
                    {
                        k = 0;
                        while (k < 32)
                        {
                            n = 1;
                            while (n < nChannelNumber+1)
                            {
                                Console.WriteLine("Index: " + n.ToString() +
                                    System.Environment.NewLine + "ChannelName: " + GetChannelNameFromIndex(n).ToString());
                                // MC_AXCONF_MACHAX_USED is indexed by the value
                                // GetChannelNameFromIndex returns for position n, and any non-zero
                                // entry is an axis number whose cbArray box gets checked.
                                if (MC_AXCONF_MACHAX_USED[GetChannelNameFromIndex(n), k] != 0)
                                {
                                    Console.WriteLine();
                                    cbArray[MC_AXCONF_MACHAX_USED[GetChannelNameFromIndex(n), k]].Checked = true;
                                }
                                n++;
                            }
                            k++;
                        }
                        LabelArray[i - 100].Width = 40;
                        LabelArray[i - 100].Text = MN_AXCONF_MACHAX_NAME[j];
                        if (strJointIsRotAx[i - 100] == "1")
                        {
                            if (strJointTypeIsModulo[i - 100] == "1")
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

                // For each axis number i (1..31), each slot j (0..31) and each channel k from
                // nChannelNumber down to 1, the radio button [k,i] is checked when slot j of
                // channel k holds i. For example, MC_AXCONF_MACHAX_USED[2,0] == 3 checks
                // rbArray[2,3]. Here the channel index is k itself, not a parsed name.
                j = 0;
                i = 1;
                k = nChannelNumber;
                while (i < 32)
                {
                    while (j < 32)
                    {
                        while (k > 0)
                        {
                            if (MC_AXCONF_MACHAX_USED[k, j] == i)
                            {
                                rbArray[k, i].Checked = true;
                            }
                            k--;
                        }
                        k = nChannelNumber;
                        j++;
                    }
                    i++;
                    j = 0;
                    k = nChannelNumber;
                }

                j = 0;
                int l;
                // For channel position l, strChannelName[l-1] is parsed into the channel number
                // used as the first index, and int.Parse throws on a name that is not a number. A
                // slot that holds axis a fills tbArray[l*100+a] with that axis's name; for
                // example, l = 1 with slot 0 holding 4 fills tbArray[104].
                for (l = 1; l < nChannelNumber + 1; l++)
                {
                    while (j < 32)
                    {
                        if (MC_AXCONF_MACHAX_USED[Int32.Parse(strChannelName[l - 1]), j] != 0)
                        {
                            tbArray[l * 100 + MC_AXCONF_MACHAX_USED[Int32.Parse(strChannelName[l - 1]), j]].Text = MN_AXCONF_MACHAX_NAME[MC_AXCONF_MACHAX_USED[Int32.Parse(strChannelName[l - 1]), j]];
                        }
                        // A slot j whose nMasterChan entry equals this channel's number gets axis
                        // j's name in tbArray[l*100+j] and its radio button [l,j] checked.
                        if (nMasterChan[j] != 0)
                        {
                            if (nMasterChan[j] == Int32.Parse(strChannelName[l - 1]))
                            {
                                tbArray[l * 100 + j].Text = MN_AXCONF_MACHAX_NAME[j];
                                rbArray[l, j].Checked = true;
                            }
                        }
                        Console.WriteLine(MN_AXCONF_MACHAX_NAME[j]);
                        j++;
                    }
                    j = 0;
                }
            }
        }
    }
}
