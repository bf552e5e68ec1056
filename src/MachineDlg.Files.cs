/*
 * Part of the MachineDlg form that moves data between the loaded ARC file, the shared static
 * tables of the class and the output folders. It collects the INITIAL.INI block of the ARC file
 * into strINITIALINI and maps joints to channels through MC_AXCONF_MACHAX_USED and
 * nChannelNameList. It writes debug logs and one CHANDATA subprogram per checked channel, keeps
 * the CCF list in strCCFList and listBox1, and copies cycle and OEM subprograms beside the ARC
 * file. EncodeXML runs external encryptors on the machine XML in strTempFolder and sets
 * bMCFFileWasCreated, which TidyUp reads afterwards, so TidyUp belongs after EncodeXML.
 */
using System.Windows.Forms;
using System;
using System.Text;
using System.IO;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;

namespace ARC2MCF
{
    public partial class MachineDlg : System.Windows.Forms.Form
    {
        /// <summary>
        /// Balances quotes in the shared strZeile. An odd count of 1 or 3 single quotes cuts the
        /// line at its last one, so "A='x' 'c" (3 quotes) becomes "A='x' ". An odd count of 1 or 3
        /// double quotes appends one, so X="ab becomes X="ab". Counts of 5 or more are left as they
        /// are.
        /// </summary>
        public static void FormatString()
        {
            int nQuotes = StrCount(strZeile, "'");
            if (nQuotes == 1 || nQuotes == 3)
                strZeile = strZeile.Substring(0, strZeile.LastIndexOf("'"));

            // The double quotes are counted after the single-quote cut, so a double quote that
            // stood behind the last single quote is already gone and does not count.
            nQuotes = StrCount(strZeile, "\"");
            if (nQuotes == 1 || nQuotes == 3)
                // Use +, because now the " is on last position of the line           
                strZeile = strZeile + "\"";
        }
        /// <summary>
        /// Counts occurence of <c>sFind</c> string in <c>sText</c> string.
        /// </summary>
        public static int StrCount(string sText, string sFind)
        {
            // char.Parse accepts exactly one character, so sFind must be a one-character string; a
            // longer or empty string throws FormatException and null throws ArgumentNullException.
            char sC = char.Parse(sFind);
            int count = 0;
            for (int i = 0; i < sText.Length; i++)
            {
                if (sText[i] == sC)
                {
                    count++;
                }
            }
            return count;
        }
        /// <summary>
        /// Scans the ARC file for the first header line that holds both INITIAL.INI and
        /// _N_INITIAL_INI and appends the lines of that block to strINITIALINI. The header line
        /// itself is not stored. strINITIALINI is not cleared here, so a second call appends a
        /// second copy.
        /// </summary>
        public static void CreateARCINIFile()
        {
            int n = 0;
            // Encoding.Default reads the file with the system ANSI code page on .NET Framework,
            // not as UTF-8.
            StreamReader sr = new StreamReader(strARCFile, System.Text.Encoding.Default);
            string line = "";
            do
            {
                line = sr.ReadLine();
                if (line != null)
                {
                    if ((line.Contains("INITIAL.INI")) && (line.Contains("_N_INITIAL_INI")))
                    {
                        // Reads the block body up to and including the first line that starts with
                        // M17. If the file ends before that, the block ends there.
                        do
                        {                         
                            line = sr.ReadLine();  
                            if (line == null) break;
                            // Text from the first " '" onward is dropped and the rest trimmed.
                            // Lines without " '" keep their leading spaces, so an indented M17
                            // line does not match the check that follows.
                            if (line.Contains(" '"))
                            {                               
                                line = line.Substring(0, line.IndexOf(" '")).Trim();
                            }
                            // Only a line that starts exactly with M17 ends the block; that line
                            // is stored as well.
                            if (line.IndexOf("M17".ToUpper()) == 0)
                            {
                                strINITIALINI.Add(line);
                                // Setting line to null also ends the outer read loop, so any later
                                // INITIAL.INI block in the file is never read.
                                line = null;
                                break;
                            }
                            else
                            {
                                // Empty lines, including lines that were only a comment before the
                                // cut, are not stored.
                                if (line != "")
                                {
                                    strINITIALINI.Add(line);
                                }                               
                            }
                            n++;
                        }
                        while (true);
                    }
                }
            }
            while (line != null);
            sr.Close();
            sr.Dispose();
        }
        /// <summary>
        /// Returns the channel number, taken from nChannelNameList, that lists nJointNumber in one
        /// of its 32 slots of MC_AXCONF_MACHAX_USED, or 0 when no channel does. For example, with
        /// nChannelNameList {1, 2} and joint 5 in row 2, slot 3, the search passes all 32 slots of
        /// channel 1 and returns 2. The row index is the channel number, not its position in the
        /// list.
        /// </summary>
        public static int GetChannelOfJoint(int nJointNumber)
        {
            int nAxisNoOfChannel = 0;
            int nChannelNumber = 0;
            // Debug output to the console only; it has no effect on the result.
            Console.WriteLine("MN_AXCONF_MACHAX_NAME[" + nJointNumber.ToString() + "] = " + MN_AXCONF_MACHAX_NAME[nJointNumber]);
            while (nChannelNumber < MachineDlg.nChannelNumber)
            {
                do
                {
                    // An unnamed joint (MN_AXCONF_MACHAX_NAME[nJointNumber] is null) matches no
                    // slot, so it reaches the fallback of 0.
                    if (!(MC_AXCONF_MACHAX_USED[nChannelNameList[nChannelNumber], nAxisNoOfChannel] == nJointNumber) || MN_AXCONF_MACHAX_NAME[nJointNumber] == null)
                    {
                        nAxisNoOfChannel++;
                    }
                    else
                    {
                        return nChannelNameList[nChannelNumber];
                    }
                }
                while (nAxisNoOfChannel < 32);
                // After all 32 slots of a channel, the slot counter starts again at 0 for the next
                // channel.
                nChannelNumber++;
                nAxisNoOfChannel = 0;
            }
            return 0;
        }
        /// <summary>
        /// Returns the 1-based position of nChannelOfJoint in nChannelNameList, which is the index
        /// that cbChannel uses for that channel. With nChannelNameList {2, 1}, channel 1 gives 2.
        /// The loop has no bound, so a channel that is not in the list runs past its end and the
        /// indexer throws.
        /// </summary>
        public static int GetCheckBoxOfChannel(int nChannelOfJoint)
        {
            int nCheckBoxnumber = 0;
            while (nChannelOfJoint != nChannelNameList[nCheckBoxnumber])
            {
                nCheckBoxnumber++;
            }
            return nCheckBoxnumber+1;
        }
        /// <summary>
        /// Writes one block of limits and dynamic values for each named joint 1 to 31 into
        /// KinematicVariables.log. Joints with a null name are skipped, and slot 0 is never
        /// written.
        /// </summary>
        public static void WriteKinematicVariablesLog()
        {
            int n = 1;
            // Creates the debug folder beside the ARC file when it is missing.
            if (!(Directory.Exists(Directory.GetParent(strARCFile) + @"\debug")))
            {
                System.IO.Directory.CreateDirectory(Directory.GetParent(strARCFile) + @"\debug");
            }
            // The log goes to strTargetPath\debug, and StreamWriter replaces any earlier file of
            // that name.
            StreamWriter sw3 = new StreamWriter(strTargetPath + @"\debug\" + "KinematicVariables.log");
            while (n < 32)
            {
                if (MachineDlg.MN_AXCONF_MACHAX_NAME[n] != null)
                {
                    sw3.WriteLine("Name:         " + MN_AXCONF_MACHAX_NAME[n]);
                    sw3.WriteLine("JointNumber:  " + n.ToString());
                    sw3.WriteLine("isSpindle:    " + nAxisIsSpindle[n].ToString());
                    sw3.WriteLine("JointType:    " + nAxisIsModulo[n].ToString());
                    sw3.WriteLine("SoftLimitMin: " + dAxisLimitMinus[n].ToString());
                    sw3.WriteLine("HardLimitMin: " + dAxisLimitMinus2[n].ToString());
                    sw3.WriteLine("SoftLimitMax: " + dAxisLimitPlus[n].ToString());
                    sw3.WriteLine("HardLimitMax: " + dAxisLimitPlus2[n].ToString());
                    sw3.WriteLine("Velocity:     " + dMaxVelo[n].ToString());
                    sw3.WriteLine("Acceleration: " + dMaxAccel[n].ToString());
                    sw3.WriteLine("Kv-Factor:    " + dKV[n].ToString());
                    sw3.WriteLine("Jerk:         " + dJerk[n].ToString());
                    sw3.WriteLine("Jump:         " + dJump[n].ToString());
                    sw3.WriteLine("LimitFine:    " + dLimitFine[n].ToString());
                    sw3.WriteLine("LimitCoarse:  " + dLimitCoarse[n].ToString());
                    sw3.WriteLine("******************************************************");
                }
                n++;
            }
            sw3.Close();
        }
        /// <summary>
        /// For channels 1 to 8, writes the collected lines of lChannel1 to lChannel8 to
        /// subprog\CHANDATA_n.SPF, replacing any earlier file. A channel is written only when its
        /// list is not empty and its check box is checked. The subprog folder must already exist,
        /// or StreamWriter throws DirectoryNotFoundException.
        /// </summary>
        public static void WriteCHANDATA()
        {
            if (Enumerable.Count(lChannel1) > 0)
            {
                // The check box index is the channel's position in nChannelNameList plus 1. A
                // channel number missing from the list gives IndexOf -1, so cbChannel[0] decides
                // for it.
                if (cbChannel[nChannelNameList.IndexOf(1) + 1].Checked == true)
                {
                    StreamWriter sw = new StreamWriter(strTargetPath + @"\subprog\" + "CHANDATA_1.SPF");
                    foreach (string line in lChannel1)
                    {
                        sw.WriteLine(line.ToString());
                    }
                    sw.Close();
                }
            }
            if (Enumerable.Count(lChannel2) > 0)
            {
                if (cbChannel[nChannelNameList.IndexOf(2) + 1].Checked == true)
                {
                    StreamWriter sw = new StreamWriter(strTargetPath + @"\subprog\" + "CHANDATA_2.SPF");
                    foreach (string line in lChannel2)
                    {
                        sw.WriteLine(line.ToString());
                    }
                    sw.Close();
                }
            }
            if (Enumerable.Count(lChannel3) > 0)
            {
                if (cbChannel[nChannelNameList.IndexOf(3) + 1].Checked == true)
                {
                    StreamWriter sw = new StreamWriter(strTargetPath + @"\subprog\" + "CHANDATA_3.SPF");
                    foreach (string line in lChannel3)
                    {
                        sw.WriteLine(line.ToString());
                    }
                    sw.Close();
                }
            }
            if (Enumerable.Count(lChannel4) > 0)
            {
                if (cbChannel[nChannelNameList.IndexOf(4) + 1].Checked == true)
                {
                    StreamWriter sw = new StreamWriter(strTargetPath + @"\subprog\" + "CHANDATA_4.SPF");
                    foreach (string line in lChannel4)
                    {
                        sw.WriteLine(line.ToString());
                    }
                    sw.Close();
                }
            }
            if (Enumerable.Count(lChannel5) > 0)
            {
                if (cbChannel[nChannelNameList.IndexOf(5) + 1].Checked == true)
                {
                    StreamWriter sw = new StreamWriter(strTargetPath + @"\subprog\" + "CHANDATA_5.SPF");
                    foreach (string line in lChannel5)
                    {
                        sw.WriteLine(line.ToString());
                    }
                    sw.Close();
                }
            }
            if (Enumerable.Count(lChannel6) > 0)
            {
                if (cbChannel[nChannelNameList.IndexOf(6) + 1].Checked == true)
                {
                    StreamWriter sw = new StreamWriter(strTargetPath + @"\subprog\" + "CHANDATA_6.SPF");
                    foreach (string line in lChannel6)
                    {
                        sw.WriteLine(line.ToString());
                    }
                    sw.Close();
                }
            }
            if (Enumerable.Count(lChannel7) > 0)
            {
                if (cbChannel[nChannelNameList.IndexOf(7) + 1].Checked == true)
                {
                    StreamWriter sw = new StreamWriter(strTargetPath + @"\subprog\" + "CHANDATA_7.SPF");
                    foreach (string line in lChannel7)
                    {
                        sw.WriteLine(line.ToString());
                    }
                    sw.Close();
                }
            }
            if (Enumerable.Count(lChannel8) > 0)
            {
                if (cbChannel[nChannelNameList.IndexOf(8) + 1].Checked == true)
                {
                    StreamWriter sw = new StreamWriter(strTargetPath + @"\subprog\" + "CHANDATA_8.SPF");
                    foreach (string line in lChannel8)
                    {
                        sw.WriteLine(line.ToString());
                    }
                    sw.Close();
                }
            }
        }
        /// <summary>
        /// Adds the selected CCF files to strCCFList and listBox1. A file is skipped if its path is
        /// already in the list box.
        /// </summary>
        public void BtAddCCF_Click(object sender, EventArgs e)
        {
            string path, file;
            int nBackslashPos = 0;
            int n = 0;
            int nCCFExists = 0;
            int nFiles = 0;
            int i = 0;
            bool bExists;
            // nFiles counts the live, non-blank entries of strCCFList. Entries blanked by
            // BtRemoveCFF_Click are not counted.
            while (n < Enumerable.Count(strCCFList))
            {
                if (strCCFList[n] != "")
                {
                    nFiles++;
                }
                n++;
            }
            openFileDialog1.FileName = ""; // default file name
            openFileDialog1.Title = "Open";
            openFileDialog1.Filter = "CCF File (*.CCF)|*.CCF";
            openFileDialog1.Multiselect = true;
            if (openFileDialog1.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                // Use FileNames, since multiselect returns array
                strCCFFiles = openFileDialog1.FileNames;
                while (i < strCCFFiles.Length)
                {
                    if (tbARC_FILE.Text != "")
                    {
                        if (Directory.GetParent(strCCFFiles[i]) != Directory.GetParent(tbARC_FILE.Text))
                        {
                            // strTargetPath is set to the folder of the ARC file named in
                            // tbARC_FILE, not to the folder of the CCF file.
                            strTargetPath = Directory.GetParent(tbARC_FILE.Text).ToString();
                        }                      
                    }
                    // Search position of '\' in path
                    nBackslashPos = strCCFFiles[i].IndexOf(@"\");
                    // nCCFList holds the 1-based position within the current selection; after the
                    // loop it equals the number of files chosen.
                    nCCFList = i + 1;
                    // Part of the path behind the first '\'
                    file = strCCFFiles[i].Substring(nBackslashPos + 1);
                    nCCFExists = 0;
                    bExists = false;
                    // The check runs only while live entries exist; with nFiles at 0, every
                    // selected file is added without a check.
                    while (nCCFExists < nFiles)
                    {
                        // The list box holds full paths, so the full path is looked for.
                        if (listBox1.Items.Contains(strCCFFiles[i]))
                        {
                            MessageBox.Show(file + " still exists in list!", "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                            bExists = true;
                            break;
                        }
                        nCCFExists++;
                    }
                    if (!bExists)
                    {
                        path = strCCFFiles[i];
                        strCCFList.Add(path);
                        // strCCFList and listBox1 get the same full path, which lets
                        // BtRemoveCFF_Click match the two by text.
                        listBox1.Items.Add(path);
                    }
                    i++;
                }
            }
            else {}
        }
        /// <summary>
        /// Removed entries are blanked to "" rather than deleted, so indices into strCCFList stay
        /// stable and BtAddCCF_Click can count the live entries. With nothing selected, nothing
        /// is removed.
        /// </summary>
        public void BtRemoveCFF_Click(object sender, EventArgs e)
        {
            int n = 0;
            if (listBox1.SelectedItem == null) return;
            while (n < strCCFList.Count)
            {
                // Every entry equal to the selected path is blanked, so duplicates in strCCFList
                // are all cleared at once.
                if (listBox1.SelectedItem.ToString() == strCCFList[n])
                {
                    strCCFList[n] = "";
                }
                n++;
            }
            // Only the selected item is taken out of the list box.
            listBox1.Items.Remove(listBox1.SelectedItem);
        }
        /// <summary>
        /// Writes channel and geometry-axis values to the console, then opens the GeoAxes window
        /// without blocking. The ToString calls throw if strChannelName[0] is null.
        /// </summary>
        public void BtGeoAxes_Click(object sender, EventArgs e)
        {
            Console.WriteLine("Number of Channels: " + MachineDlg.nChannelNumber.ToString());
            Console.WriteLine("strChannelName[0] = " + MachineDlg.strChannelName[0].ToString());
            Console.WriteLine("GeoAxis[1,0] = " + MachineDlg.nGeoAxes[1, 0].ToString());
            Console.WriteLine("GeoAxis[1,1] = " + MachineDlg.nGeoAxes[1, 1].ToString());
            Console.WriteLine("GeoAxis[1,2] = " + MachineDlg.nGeoAxes[1, 2].ToString());

            Console.WriteLine("nChannelNameList[0] = " + MachineDlg.nChannelNameList[0].ToString());

            GeoAxes GeoAxesDialog = new ARC2MCF.GeoAxes();
            GeoAxesDialog.Show();
        }
        public static void Vorbelegung()
        {
            int n = 0;
            do
            {
                // Nothing
                n++;
            }
            while (n < 32);
        }
        /// <summary>
        /// Writes a dump of the internal tables to CheckInternalVariables.log in a debug folder
        /// beside strSelectedFile, replacing any earlier file. The dump holds the cycle values,
        /// nMainspindle 1 to 8, one block per named joint 1 to 31, and then the 32 slots of
        /// MC_AXCONF_MACHAX_USED and MCS_AXIS_USAGE for each channel.
        /// </summary>
        public static void WriteInternalVariables()
        {
            MachineDlg MachineDlg = new MachineDlg();
            if (!(Directory.Exists(Directory.GetParent(strSelectedFile) + @"\debug")))
            {
                System.IO.Directory.CreateDirectory(Directory.GetParent(strSelectedFile) + @"\debug");
            }
            StreamWriter sw3 = new StreamWriter(Directory.GetParent(strSelectedFile) + @"\debug\" + "CheckInternalVariables.log");
            int n = 1;
            int nAxisNo = 1;
            sw3.WriteLine("dCYCLE_TIME = " + dCYCLE_TIME.ToString());
            sw3.WriteLine("nIPO_TIME_RATIO = " + nIPO_TIME_RATIO.ToString());
            sw3.WriteLine("dIPO_CYCLE_TIME = " + dIPO_CYCLE_TIME.ToString());
            sw3.WriteLine("nMotionPrecision = " + nMotionPrecision.ToString());
            sw3.WriteLine("nLookAhead = " + nLookAhead.ToString());
            sw3.WriteLine(" ");
            sw3.WriteLine("-------------------------------------------------------------------- ");
            sw3.WriteLine(" ");
            
            while (n < 9)
            {
                sw3.WriteLine("nMainspindle[" + n.ToString() + "] = " + nMainspindle[n].ToString());
                n++;
            }
            sw3.WriteLine(" ");
            sw3.WriteLine("-------------------------------------------------------------------- ");
            sw3.WriteLine(" ");
            n = 1;
            while (n < 32)
            {
                if (MachineDlg.MN_AXCONF_MACHAX_NAME[n] != null)
                {
                    sw3.WriteLine("MN_AXCONF_MACHAX_NAME[" + n.ToString() + "] = " + MN_AXCONF_MACHAX_NAME[n].ToString());
                    // strJointType may be null for a named joint, so that line is written only
                    // when a value is present.
                    if (strJointType[n] != null)
                        sw3.WriteLine("strJointType[" + n.ToString() + "] = " + strJointType[n].ToString());
                    sw3.WriteLine("nAxisIsModulo[" + n.ToString() + "] = " + nAxisIsModulo[n].ToString());
                    sw3.WriteLine("nMasterChan[" + n.ToString() + "] = " + nMasterChan[n].ToString());
                    sw3.WriteLine("nAxisIsSpindle[" + n.ToString() + "] = " + nAxisIsSpindle[n].ToString());
                    sw3.WriteLine("dAxisLimitMinus[" + n.ToString() + "] = " + dAxisLimitMinus[n].ToString());
                    sw3.WriteLine("dAxisLimitPlus[" + n.ToString() + "] = " + dAxisLimitPlus[n].ToString());
                    sw3.WriteLine("dAxisLimitMinus2[" + n.ToString() + "] = " + dAxisLimitMinus2[n].ToString());
                    sw3.WriteLine("dAxisLimitPlus2[" + n.ToString() + "] = " + dAxisLimitPlus2[n].ToString());
                    sw3.WriteLine("dMaxAccel[" + n.ToString() + "] = " + dMaxAccel[n].ToString());
                    sw3.WriteLine("dKV[" + n.ToString() + "] = " + dKV[n].ToString());
                    sw3.WriteLine("dLimitFine[" + n.ToString() + "] = " + dLimitFine[n].ToString());
                    sw3.WriteLine("dLimitCoarse[" + n.ToString() + "] = " + dLimitCoarse[n].ToString());
                    sw3.WriteLine("dJerk[" + n.ToString() + "] = " + dJerk[n].ToString());
                    sw3.WriteLine("dJump[" + n.ToString() + "] = " + dJump[n].ToString());
                    sw3.WriteLine("-------------------------------------------------------------------- ");
                }
                n++;
            }
            sw3.WriteLine(" ");
            sw3.WriteLine("-------------------------------------------------------------------- ");
            sw3.WriteLine(" ");
            nAxisNo = 1;
            n = 0;
            // Rows 1 to nChannelNumber are dumped by count. These match the rows that
            // GetChannelOfJoint reads only when the channel names run 1, 2, 3 and so on.
            while (nAxisNo < nChannelNumber + 1)
            {
                while (n < 32)
                {
                    sw3.WriteLine("MC_AXCONF_MACHAX_USED[" + nAxisNo.ToString() + ", " + n.ToString() + "] = " + MC_AXCONF_MACHAX_USED[nAxisNo, n].ToString());
                    n++;
                }
                sw3.WriteLine(" ");
                sw3.WriteLine("-------------------------------------------------------------------- ");
                sw3.WriteLine(" ");
                n = 0;
                while (n < 32)
                {
                    sw3.WriteLine("MCS_AXIS_USAGE[" + nAxisNo.ToString() + ", " + n.ToString() + "] = " + MCS_AXIS_USAGE[nAxisNo, n].ToString());
                    n++;
                }
                sw3.WriteLine("-------------------------------------------------------------------- ");
                sw3.WriteLine(" ");
                // n reaches 32 in the loop above and must start again at 0 before the next
                // channel's first loop.
                n = 0;
                nAxisNo++;
            }
            sw3.Close();
        }
        /// <summary>
        /// Opens the Authentication window without blocking; this handler reads and sets no state.
        /// </summary>
        public void BtLicense_Click(object sender, EventArgs e)
        {
            Authentication AuthenticationWindow = new ARC2MCF.Authentication();
            AuthenticationWindow.Show();
        }

        /// <summary>
        /// Opens Explorer on the folder of the ARC file. It refuses when strARCFile is empty or the
        /// file is gone.
        /// </summary>
        public void BtViewFolder_Click(object sender, EventArgs e)
        {
            if (strARCFile == "" || !(File.Exists(strARCFile)))
            { 
                MessageBox.Show("No ARC file selected or file does not exist!", "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Hand);                
            }
            else
            {
                Process process = new Process();
                // Explorer is started from the Windows directory given by the windir environment
                // variable.
                process.StartInfo.FileName = System.Environment.GetEnvironmentVariable("windir") + "\\explorer.exe";
                process.StartInfo.Arguments = Directory.GetParent(strARCFile).ToString();
                process.Start();
            }
        }
        /// <summary>
        /// Returns the 1-based position of the channel number nChanno within the first
        /// nChannelNumber entries of nChannelNameList, or 0 if it is not there. With {1, 3},
        /// nChanno 3 gives 2. Unlike GetCheckBoxOfChannel, the search stops at nChannelNumber.
        /// </summary>
        public int GetChannelIndex(int nChanno)
        {
            int nChannel = 0;
            while (nChannel < nChannelNumber)
            {
                if (nChannelNameList[nChannel] == nChanno)
                {
                    return nChannel + 1;
                }
                nChannel++;
            }
            return 0;
        }
        /// <summary>
        /// When cbToggle is checked, the text in AuthorKey is hidden behind the system password
        /// character.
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
        /// nChannel is a counter from 0 to 8, compared as text with strChannelName at index nIndex-1.
        /// nIndex must be at least 1. A name of "0" and no match both return 0.
        /// </summary>
        public static int GetChannelNameFromIndex(int nIndex)
        {
            int nChannel = 0;
            while (nChannel < 9)
            {
                // Example: with strChannelName[0] equal to "2" and nIndex 1, the loop returns 2.
                // Names such as "10" never match and give 0.
                if (strChannelName[nIndex - 1] == nChannel.ToString())
                {
                    return nChannel;
                }
                nChannel++;
            }
            return 0;
        }
        /// <summary>
        /// Converts strTempFolder\&lt;strMachineName&gt;.xml into an MCF file by running
        /// CFEncrypt_NX.exe, and then CFEncrypt_TX.exe if no MCF appeared. The result is copied
        /// beside the ARC file, and bMCFFileWasCreated records whether an MCF was found.
        /// </summary>
        public void EncodeXML()
        {
            string strTEMP;
            string strXMLFile = strMachineName + ".xml";

            strTEMP = System.Environment.GetEnvironmentVariable("TMP");
            // A leftover MCF in the folder named by the TMP variable is deleted first.
            if (File.Exists(strTEMP + @"\" + strMachineName + ".MCF"))
            {
                File.Delete(strTEMP + @"\" + strMachineName + ".MCF");
            }
            strXMLCryptFile_NX = Application.StartupPath + "\\CFEncrypt_NX.exe";
            strXMLCryptFile_TX = Application.StartupPath + "\\CFEncrypt_TX.exe";
     
            Process process = new Process();
            string output="";         

            bMCFFileWasCreated = false;
            try
            {
                if (File.Exists(strXMLCryptFile_NX))
                {
                    Console.WriteLine("Encrypt_NX");

                    process.StartInfo.FileName = strXMLCryptFile_NX;
                    // The XML path is put in quotes, so a temp folder with spaces reaches the tool
                    // as one argument.
                    process.StartInfo.Arguments = "-eMCF \"" + strTempFolder + @"\" + strXMLFile + "\"";
                    process.StartInfo.UseShellExecute = false;
                    process.StartInfo.RedirectStandardOutput = true;
                    process.StartInfo.WindowStyle = ProcessWindowStyle.Hidden;
                    process.StartInfo.CreateNoWindow = true;
                    process.Start();
                    // The redirected output is read to its end before WaitForExit, so a child that
                    // writes more than the pipe buffer holds does not block.
                    output = process.StandardOutput.ReadToEnd();
                    process.WaitForExit();
                    // bMCFFileWasCreated starts false on each run and is set once the MCF exists.
                    if (File.Exists(strTempFolder + @"\" + strXMLFile.Replace(".xml", ".MCF")))
                    {
                        bMCFFileWasCreated = true;
                    }
                    if (bMCFFileWasCreated == false)
                    {
                        // The same Process object is reused for the second tool, after the first
                        // has exited.
                        process.StartInfo.FileName = strXMLCryptFile_TX;
                        process.StartInfo.Arguments = "-eMCF \"" + strTempFolder + @"\" + strXMLFile + "\"";
                        process.StartInfo.UseShellExecute = false;
                        process.StartInfo.RedirectStandardOutput = true;
                        process.StartInfo.WindowStyle = ProcessWindowStyle.Hidden;
                        process.StartInfo.CreateNoWindow = true;
                        process.Start();
                        output = process.StandardOutput.ReadToEnd();
                        process.WaitForExit();
                        if (File.Exists(strTempFolder + @"\" + strXMLFile.Replace(".xml", ".MCF")))
                        {
                            bMCFFileWasCreated = true;
                        }

                        // The TX tool's output is checked for its license text, and the user is
                        // told that no MCF was made.
                        if (output.Contains("No valid license available!"))
                        {
                            MessageBox.Show("No \"Advanced\" license for Machine Configurator available!\r\n\r\nMCF file was not created!",
                            "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        }       
                    }                  
                }
            }
            catch (Exception){}
            // Waits one second before checking for the MCF in strTempFolder.
            System.Threading.Thread.Sleep(1000);
            if (File.Exists(strTempFolder + @"\" + strMachineName + ".MCF"))
            {
           
                // File.Copy without the overwrite flag throws IOException when an MCF of that name
                // already sits beside the ARC file.
                File.Copy(strTempFolder + @"\" + strMachineName + ".MCF", Directory.GetParent(tbARC_FILE.Text) + @"\" + strMachineName + ".MCF");
            }
        }
        /// <summary>
        /// Deletes the temporary files of a conversion from strTempFolder. The XML is deleted only
        /// when bMCFFileWasCreated is true, so after a failed encryption it stays in place. The
        /// temporary MCF and the zip named after the ARC file are always deleted when present.
        /// </summary>
        public void TidyUp()
        {
            string strXMLFile = strMachineName + ".xml";
            string strTargetPath = Directory.GetParent(strARCFile).ToString();
            if (bMCFFileWasCreated == true)
            {
                if (File.Exists(strTempFolder + @"\" + strXMLFile))
                {
                    File.Delete(strTempFolder + @"\" + strXMLFile);
                }
                if (File.Exists(strTempFolder + @"\" + strXMLFile))
                {
                    File.Delete(strTempFolder + @"\" + strXMLFile);
                }
            }
            if (File.Exists(strTempFolder + @"\" + strMachineName + ".MCF"))
            {
                File.Delete(strTempFolder + @"\" + strMachineName + ".MCF");
            }
            // Replace is case-sensitive, so only a lowercase .dsf extension becomes .zip; for any
            // other name the file looked for keeps its name.
            if (File.Exists(strTempFolder + @"\" + Path.GetFileName(tbARC_FILE.Text).Replace(".dsf",".zip")))
            {
                File.Delete(strTempFolder + @"\" + Path.GetFileName(tbARC_FILE.Text).Replace(".dsf", ".zip"));
            }
        }
        /// <summary>
        /// Finds the joint from the clicked control. ButtonBase.ToString returns the type name,
        /// then ", Text: " and the text, so part 1 of the split is the button text. The first two
        /// characters of the trimmed text are skipped and the rest is parsed as the joint index, so
        /// a text of "XY7" gives joint 7. Non-digits there make int.Parse throw FormatException.
        /// </summary>
        public static void btn_Click(object sender, EventArgs e)
        {
            string[] strSenderParts = sender.ToString().Split(':');
            int nJointIndex = int.Parse(strSenderParts[1].Trim().Substring(2));
            // The modulo dialog is used only for a rotational or inf_rotational joint whose modulo
            // flag is "1" and that is not a spindle. Every other joint gets the plain
            // AxisInformation dialog.
            if ((strJointType[nJointIndex] == "rotational" || strJointType[nJointIndex] == "inf_rotational") && strJointTypeIsModulo[nJointIndex] == "1" && nAxisIsSpindle[nJointIndex] == 0)
            {
                // Configure modulo for rotational axes and infinite axes
                // Display of Window only possible for rotary rotational axes (rotary axes)
                ARC2MCF.AxisInformation_Modulo.AxisProperties(nJointIndex);
            }
            else 
            {
                ARC2MCF.AxisInformation.AxisProperties(nJointIndex);
            }
        }
        /// <summary>
        /// Copy cycles for NCK version and OEM-specific subprograms
        /// </summary>
        public void CopySourceFiles()
        {
            // The BRARIVEL dialog that OEM showed, with the user's choices.
            BRARIVEL brarivel = BRARIVEL;
            // Files go into the subprog folder beside the ARC file in tbARC_FILE. That folder must
            // exist, and a missing source file makes File.Copy throw, with nothing here to catch
            // it.
            string strTargetPath = Directory.GetParent(tbARC_FILE.Text).ToString();
            // Nothing is copied unless a source folder exists under strAppPath.
            if (Directory.Exists(strAppPath + @"\source"))
            {
                // The version checks are independent, so a string that holds two of these versions
                // copies both files. The 02.06.57 and 04.04.23 files both land as
                // SinumerikSL_Cycles.cyc and overwrite each other, while the 04.07.62 file keeps
                // its own name.
                if (strNCKVersion.Contains("02.06.57"))
                {
                    File.Copy(strAppPath + @"\source\general\" + "SinumerikSL_Cycles_26.cyc", strTargetPath + @"\subprog\SinumerikSL_Cycles.cyc", true);
                }
                if (strNCKVersion.Contains("04.04.23"))
                {
                    File.Copy(strAppPath + @"\source\general\" + "SinumerikSL_Cycles_44.cyc", strTargetPath + @"\subprog\SinumerikSL_Cycles.cyc", true);
                }
                if (strNCKVersion.Contains("04.07.62"))
                {
                    File.Copy(strAppPath + @"\source\general\" + "SinumerikSL_Cycles_47_SP2_HF1.cyc", strTargetPath + @"\subprog\SinumerikSL_Cycles_47_SP2_HF1.cyc", true);
                }

                if (strOEMName == "BRARIVEL")
                {
                    if (brarivel.cbSteadyRest.Checked == true)
                    {
                        if (brarivel.rbRL_POS_M.Checked)
                        {
                            File.Copy(strAppPath + @"\source\BRARIVEL\" + "RL_POS_M.SPF", strTargetPath + @"\subprog\RL_POS_M.SPF", true);
                            File.Copy(strAppPath + @"\source\BRARIVEL\" + "RL_INIT.SPF", strTargetPath + @"\subprog\RL_INIT.SPF", true);
                        }
                        else
                        {
                            File.Copy(strAppPath + @"\source\BRARIVEL\" + "LUETFAHR.SPF", strTargetPath + @"\subprog\LUETFAHR.SPF", true);
                            File.Copy(strAppPath + @"\source\BRARIVEL\" + "REITFAHR.SPF", strTargetPath + @"\subprog\REITFAHR.SPF", true);
                        }
                        // These two files are copied whenever the steady-rest box is checked,
                        // whichever radio button was chosen above.
                        File.Copy(strAppPath + @"\source\BRARIVEL\" + "RL_POS_M.SPF", strTargetPath + @"\subprog\RL_POS_M.SPF", true);
                        File.Copy(strAppPath + @"\source\BRARIVEL\" + "RL_INIT.SPF", strTargetPath + @"\subprog\RL_INIT.SPF", true);
                    }
                    if (brarivel.rbCTX_NTX.Checked)
                    {
                        if (brarivel.cbAddMag.Checked)
                        {
                            // The tool-change program is renamed to strBRARIVEL_CTX_TC_Name. If
                            // that name is empty, the file becomes ".SPF" with the AddMag option.
                            // Without AddMag, the copy is skipped.
                            File.Copy(strAppPath + @"\source\BRARIVEL\" + "TC_AddMag.SPF", strTargetPath + @"\subprog\" + strBRARIVEL_CTX_TC_Name + ".SPF", true);
                            File.Copy(strAppPath + @"\source\BRARIVEL\" + "CSE_GIVE_TOOL_MAG1.SPF", strTargetPath + @"\subprog\CSE_GIVE_TOOL_MAG1.SPF", true);
                            File.Copy(strAppPath + @"\source\BRARIVEL\" + "CSE_TAKE_TOOL_MAG1.SPF", strTargetPath + @"\subprog\CSE_TAKE_TOOL_MAG1.SPF", true);
                            File.Copy(strAppPath + @"\source\BRARIVEL\" + "CSE_GIVE_TOOL_MAG6.SPF", strTargetPath + @"\subprog\CSE_GIVE_TOOL_MAG6.SPF", true);
                            File.Copy(strAppPath + @"\source\BRARIVEL\" + "CSE_TAKE_TOOL_MAG6.SPF", strTargetPath + @"\subprog\CSE_TAKE_TOOL_MAG6.SPF", true);
                            File.Copy(strAppPath + @"\source\BRARIVEL\" + "CSE_MOUNT_TOOL.SPF", strTargetPath + @"\subprog\CSE_MOUNT_TOOL.SPF", true);
                        }
                        else
                        {
                            if(strBRARIVEL_CTX_TC_Name != "")
                            {
                                File.Copy(strAppPath + @"\source\BRARIVEL\" + "TC.SPF", strTargetPath + @"\subprog\" + strBRARIVEL_CTX_TC_Name + ".SPF", true);
                            }
                        }
                        // TC_BC_POS and ActivateCurrentTool are copied for CTX_NTX with or without
                        // the AddMag option.
                        File.Copy(strAppPath + @"\source\BRARIVEL\" + "TC_BC_POS.SPF", strTargetPath + @"\subprog\TC_BC_POS.SPF", true);
                        File.Copy(strAppPath + @"\source\BRARIVEL\" + "ActivateCurrentTool.PRG", strTargetPath + @"\subprog\ActivateCurrentTool.PRG", true);
                    }
                    // The three block layouts share one target name, DM_WWMAG.SPF. cbLaser picks
                    // the laser or default source file for it.
                    if (brarivel.rbMonoblockTTxC.Checked == true || brarivel.rbDuoblockHTxC.Checked == true || brarivel.rbDuoblockTTxC.Checked == true)
                    {
                        if (brarivel.cbLaser.Checked)
                        {
                            File.Copy(strAppPath + @"\source\BRARIVEL\" + "DM_WWMAG_LASER.SPF", strTargetPath + @"\subprog\DM_WWMAG.SPF", true);
                        }
                        else
                        {
                            File.Copy(strAppPath + @"\source\BRARIVEL\" + "DM_WWMAG_DEFAULT.SPF", strTargetPath + @"\subprog\DM_WWMAG.SPF", true);
                        }
                    }
                }
            }
        }
    }
}
