/*
 * Reads three optional per-version lists from the cfg folder: used machine-data entries, unused
 * variable names, and extra variable declarations with array bounds. Then walks INIContent from
 * its first line up to a line beginning with M17, sending accepted lines to
 * Module_DEF.WriteChannel for the channel named by the latest CHANDATA marker. After the walk it
 * appends OEM-specific settings taken from dialog state, fixed DEFINE lines, tool carrier
 * definitions, one M17 per channel, and deletes subprogram files of unchecked channels. The list
 * reads must come first, because strMD, strUV, strGUDVariables and nGUDArrayVariables decide which
 * INIContent lines are kept. strZeile, a, b, words and strTemp are shared fields used as scratch
 * throughout.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using ARC2MCF;

namespace ARC2MCF
{
    public partial class MachineDlg : Form
    {
        /// <summary>
        /// Returns nothing and works only through fields. If the first line of UsedMD.txt has the
        /// wrong format, it sets bError and returns before anything is read from INIContent or
        /// written to any channel.
        /// </summary>
        public void ReadArchive_for_SPF()
        {
            Grob grobForm = new Grob();
            // Local aliases for the dialog forms whose controls are read by the OEM sections after
            // the INIContent walk.
            BRARIVEL brarivelForm = BRARIVEL;
            Index indexForm = Index;

            Console.WriteLine("nChannelNumber = " + nChannelNumber);

            // Decides, for each line that is not machine data, whether it is written. It is reset
            // for each such line and can be set by the variable match and cleared again by the
            // unused-variable check.
            bool bIdentified = false;
            string strLineName, strGUDName;
            int i = 0, j = 0;

            // The file is optional. When it is missing, strMD and nMDCount keep the values they
            // already had.
            if (File.Exists(strAppPath + "\\cfg\\" + strNXVersion + "\\UsedMD.txt"))
            {
                StreamReader objReader = new StreamReader(strAppPath + "\\cfg\\" + strNXVersion + "\\UsedMD.txt");
                // Only the first line is format-checked. It must start with N1 to N6 or with ";".
                // For example, "N10000 $MN_..." passes, but "MD10000 ..." shows both messages and
                // aborts.
                strZeile = objReader.ReadLine();
                if (strZeile.IndexOf("N1") != 0 && strZeile.IndexOf("N2") != 0 && strZeile.IndexOf("N3") != 0
                    && strZeile.IndexOf("N4") != 0 && strZeile.IndexOf("N5") != 0 && strZeile.IndexOf("N6") != 0
                    && strZeile.IndexOf(";") != 0)
                {
                    MessageBox.Show("The format Of " + strAppPath + "\\cfg\\" + strNXVersion + "\\UsedMD.txt Is Not correct!");
                    MessageBox.Show("The execution will be interrupted!");
                    // bError tells the caller the run was interrupted. Closing the reader before
                    // returning releases the file handle.
                    bError = true;
                    objReader.Close();
                    return;
                }

                while (strZeile != null)
                {
                    // Lines starting with ";" are comments and are skipped. Empty lines are still
                    // added, but the match loop later ignores entries equal to "".
                    if (strZeile.IndexOf(";") != 0)
                    {
                        strMD.Add(strZeile);
                    }
                    strZeile = objReader.ReadLine();
                }
                // nMDCount bounds the match loop for machine-data lines in the walk below.
                nMDCount = strMD.Count();
                objReader.Close();
            }

            i = 0;
            if (File.Exists(strAppPath + "\\cfg\\" + strNXVersion + "\\UnusedVariables.txt"))
            {
                StreamReader objReader = new StreamReader(strAppPath + "\\cfg\\" + strNXVersion + "\\UnusedVariables.txt");
                // The null-conditional makes end of file give null instead of throwing, which ends
                // the loop. Entries are stored uppercased.
                strZeile = objReader.ReadLine()?.ToUpper();
                while (strZeile != null)
                {
                    // Skips comment lines and empty lines, so strUV never holds an empty entry
                    // that Contains would match on every line.
                    if (strZeile.IndexOf(";") != 0 && strZeile.Length > 0)
                    {
                        strUV.Add(strZeile);
                    }
                    strZeile = objReader.ReadLine()?.ToUpper();
                }
                nUVCount = strUV.Count();
                objReader.Close();
            }

            // Starting at nGUDVariables appends the new entries after those already in
            // strGUDVariables instead of overwriting them.
            i = nGUDVariables;
            if (File.Exists(strAppPath + "\\cfg\\" + strNXVersion + "\\AdditionalVariables.txt"))
            {
                StreamReader objReader = new StreamReader(strAppPath + "\\cfg\\" + strNXVersion + "\\AdditionalVariables.txt");
                strZeile = objReader.ReadLine()?.ToUpper();
                while (strZeile != null)
                {
                    if (strZeile.IndexOf(";") != 0 && strZeile.Length > 0)
                    {
                        if (strZeile.Contains("["))
                        {
                            // Splits an array declaration into a stored name ending in "[" plus
                            // bounds. For "ABC[5]": a=3, b=5, the name becomes "ABC[", strTemp
                            // becomes "5", and nGUDArrayVariables[i,1] becomes 5. For "ABC[3,4]":
                            // strTemp is "3,4", giving bound 3 in slot 1 and bound 4 in slot 2.
                            a = strZeile.IndexOf("[");
                            b = strZeile.IndexOf("]");
                            strGUDVariables[i] = strZeile.Substring(0, a + 1);
                            strTemp = strZeile.Substring(a + 1, b - a - 1);
                            if (!strZeile.Contains(","))
                            {
                                nGUDArrayVariables[i, 1] = int.Parse(strTemp);
                            }
                            else
                            {
                                a = strTemp.IndexOf(",");
                                nGUDArrayVariables[i, 1] = int.Parse(strTemp.Substring(0, a));
                                nGUDArrayVariables[i, 2] = int.Parse(strTemp.Substring(a + 1));
                            }
                        }
                        else
                        {
                            // A declaration without brackets is stored as a plain name, with no
                            // bounds recorded.
                            strGUDVariables[i] = strZeile;
                        }
                        i++;
                    }
                    strZeile = objReader.ReadLine()?.ToUpper();
                }
                objReader.Close();
                // The new total becomes the count used by the debug dump and by the variable match
                // loop.
                nGUDVariables = i;
            }

            i = 0;
            // Debug file
            StreamWriter objVarList = new StreamWriter(Path.GetDirectoryName(strSelectedFile) + "\\debug\\VariablesList.log");
            if (nGUDVariables > 0)
            {
                while (i < nGUDVariables)
                {
                    objVarList.WriteLine(strGUDVariables[i]);
                    i++;
                }
            }
            objVarList.Close();

            j = 0;
            // cc is reused as a loop counter, as an axis number parsed from AX references, and as
            // scratch for trimmed lengths.
            int cc, nUV = 0, nChannelIndex, kk = 0;
            string strData;
            strData = Directory.GetParent(strARCFile).ToString();

            // Lines that come before any CHANDATA marker go to channel 1.
            int nChannel = 1;

            if (strARCFile != strARCINIFile)
            {
                // Called only when the archive and INI file names differ, and before INIContent is
                // read below.
                CreateARCINIFile();
            }

            for (cc = 0; cc < nChannelNumber; cc++)
            {
                // Makes sure the subprog folder exists. The final step deletes files from it for
                // unchecked channels.
                if (!Directory.Exists(strTargetPath.ToString() + "\\subprog"))
                {
                    Directory.CreateDirectory(strTargetPath.ToString() + "\\subprog");
                }

                if (tbArray[1 + cc + 100].Visible)
                {
                }
            }

            // The first line gets the same trailing-text cut as every later line. For "N20070
            // $MC_AXCONF_MACHAX_USED[0]=1 ;x", the last space is past position 10 and there is no
            // quote, so " ;x" is removed. For a line ending in "=\"X 1\"", the last space comes
            // before the last quote, so the line is left intact.
            strZeile = INIContent[j];
            if (strZeile.Trim().LastIndexOf(" ") != 0)
            {
                a = strZeile.LastIndexOf(" ");
                b = strZeile.LastIndexOf("\"");
                if (a > 10 && a > b)
                {
                    strZeile = strZeile.Substring(0, a);
                }
                cc = strZeile.Trim().Length;
            }
            // The loop stops at the first line that starts with M17, or after the last line.
            while (INIContent[j].IndexOf("M17") != 0)
            {
                // Switches the target channel. For "CHANDATA(2)", splitting on the parentheses
                // gives words[1]="2", so all following lines go to channel 2 until the next
                // marker.
                if (strZeile.Contains("CHANDATA("))
                {
                    words = strZeile.Split(new char[] { '(', ')' });
                    nChannel = int.Parse(words[1]);
                }
                // Lines starting with N1 to N6 are machine data and are filtered against strMD.
                // All other lines go to the variable filter in the else branch.
                if (strZeile.IndexOf("N1") == 0 || strZeile.IndexOf("N2") == 0 || strZeile.IndexOf("N3") == 0
                    || strZeile.IndexOf("N4") == 0 || strZeile.IndexOf("N5") == 0 || strZeile.IndexOf("N6") == 0)
                {
                    i = 0;
                    // Every strMD entry found inside the line starts its own pass through the
                    // branches below, so the written output depends on how many entries the line
                    // contains.
                    while (i < nMDCount)
                    {
                        if (strZeile.Contains(strMD[i]) && strMD[i] != "")
                        {
                            FormatString();

                            // The axis name tables and the used-axis table are written only when
                            // bResult is set for the axis the table index refers to.
                            if (strZeile.Contains("N10000 $MN_AXCONF_MACHAX_NAME_TAB") || strZeile.Contains("N20070 $MC_AXCONF_MACHAX_USED") || strZeile.Contains("N20080 $MC_AXCONF_CHANAX_NAME_TAB"))
                            {
                                if (strZeile.Contains("N10000 $MN_AXCONF_MACHAX_NAME_TAB") || strZeile.Contains("N20080 $MC_AXCONF_CHANAX_NAME_TAB"))
                                {
                                    // For "N10000 $MN_AXCONF_MACHAX_NAME_TAB[0]=\"X1\"", the split
                                    // gives ["N10000 $MN_AXCONF_MACHAX_NAME_TAB", "0", "X1"].
                                    // Index 0 checks bResult[1]. The written line keeps the prefix
                                    // and index but takes its quoted value from
                                    // MN_AXCONF_MACHAX_NAME[1], not from the original text.
                                    words = strZeile.Split(new char[] { '=', '"', '[', ']' }, StringSplitOptions.RemoveEmptyEntries);
                                    if (bResult[Convert.ToInt32(words[1].Trim()) + 1])
                                    {
                                        Module_DEF.WriteChannel(nChannel, words[0].Trim() + "[" + words[1].Trim() + "]=\"" + MN_AXCONF_MACHAX_NAME[Convert.ToInt32(words[1].Trim()) + 1] + "\"");
                                    }
                                }
                                else
                                {
                                    // For "N20070 $MC_AXCONF_MACHAX_USED[2]=3", words[1] is "2",
                                    // so bResult[3] decides whether the line is written. The line
                                    // is written unchanged.
                                    words = strZeile.Split(new char[] { '=', '"', '[', ']' }, StringSplitOptions.RemoveEmptyEntries);
                                    if (bResult[Convert.ToInt32(words[1].Trim()) + 1])
                                    {
                                        Module_DEF.WriteChannel(nChannel, strZeile);
                                    }
                                }
                            }
                            else
                            {
                                // Here bResult is indexed by the number after "AX". For "N32300
                                // $MA_X[AX3]=2", the split gives three words and cc=3. For "N32000
                                // $MA_Y[1,AX2]=5", it gives four words and cc=2. Like the table
                                // branch, this indexes bResult by a 1-based axis number: table
                                // index 0 maps to 1, and AX3 maps to 3.
                                if (strZeile.Contains("[AX") || strZeile.Contains(",AX"))
                                {
                                    words = strZeile.Split(new char[] { ',', '=', '[', ']' }, StringSplitOptions.RemoveEmptyEntries);

                                    if (words.Length == 3)
                                    {
                                        cc = Convert.ToInt32(words[1].Substring(2));
                                    }
                                    if (words.Length == 4)
                                    {
                                        cc = Convert.ToInt32(words[2].Substring(2));
                                    }

                                    if (bResult[cc])
                                    {
                                        Console.WriteLine(strZeile);
                                        Module_DEF.WriteChannel(nChannel, strZeile);
                                    }
                                }
                                else
                                {
                                    // Blank machine-data lines are dropped rather than written.
                                    if (strZeile.Trim() != "")
                                    {
                                        // An empty axis definition is replaced by X. Splitting
                                        // "N20100 $MC_DIAMETER_AX_DEF=\"\"" on space, '=' and '"'
                                        // leaves two words, so the value is set to "X". A line
                                        // with a value gives three words and is kept as written.
                                        if(strZeile.Contains("N20100 $MC_DIAMETER_AX_DEF"))
                                        {
                                            words = strZeile.Split(new char[] {' ', '=', '"' }, StringSplitOptions.RemoveEmptyEntries);
                                            if(words.Length == 2)
                                            {
                                                strZeile = "N20100 $MC_DIAMETER_AX_DEF=\"X\"";
                                            }
                                        }

                                        Console.WriteLine(strZeile);
                                        Module_DEF.WriteChannel(nChannel, strZeile);
                                    }
                                }
                            }
                        }
                        i++;
                    }
                }
                else
                {
                    bIdentified = false;
                    i = 0;
                    while (i < nGUDVariables)
                    {
                        // A prefix test against the stored name. Array names are stored ending in
                        // "[", so "ABC[" matches "ABC[2]=7".
                        if (strZeile.IndexOf(strGUDVariables[i]) == 0 && strGUDVariables[i] != null)
                        {
                            a = strZeile.IndexOf("[");
                            b = strZeile.IndexOf("=");
                            if (a == -1 && b == -1)
                            {
                                // A line with neither "[" nor "=" ends the search through the
                                // remaining variables and stays unidentified.
                                break;
                            }
                            else
                            {
                                if (a == -1 && b != 0)
                                {
                                    // Takes the name part of the line. "R_VAL=5" gives "R_VAL"
                                    // (text before "="), and "ABC[2]=7" gives "ABC" (text before
                                    // "[").
                                    strLineName = strZeile.Substring(0, b);
                                }
                                else
                                {
                                    strLineName = strZeile.Substring(0, a);
                                }

                                a = strGUDVariables[i].IndexOf("[");
                                b = strGUDVariables[i].IndexOf("=");

                                if (a == -1 && b == -1)
                                {
                                    // A plain entry is compared by its trimmed full text. Entry
                                    // "R_VAL" passes the prefix test for "R_VALUE=5", but its line
                                    // name "R_VALUE" differs, so that line is not identified by
                                    // this entry.
                                    strGUDName = strGUDVariables[i].Trim();
                                }
                                else
                                {
                                    if (a == -1 && b != -1)
                                    {
                                        strGUDName = strZeile.Substring(0, b);
                                    }
                                    else
                                    {
                                        strGUDName = strZeile.Substring(0, a);
                                    }
                                }

                                if (strLineName == strGUDName)
                                {
                                    bIdentified = true;
                                    if (strZeile.Contains("[") && strGUDVariables[i].Contains("["))
                                    {
                                        // strTemp is the index text between the first "[" and the
                                        // first "]". Its comma count kk gives the number of
                                        // dimensions minus one.
                                        a = strZeile.IndexOf("[");
                                        b = strZeile.IndexOf("]");
                                        strTemp = strZeile.Substring(a + 1, b - a - 1);

                                        kk = StrCount(strTemp, ",");

                                        if (kk == 0)
                                        {
                                            // One dimension: the index must be below the stored
                                            // bound. With bound 5, "ABC[4]=1" is kept and
                                            // "ABC[5]=1" is dropped.
                                            if (nGUDArrayVariables[i, 1] > int.Parse(strTemp.Trim()))
                                            {
                                                bIdentified = true;
                                            }
                                            else
                                            {
                                                bIdentified = false;
                                            }
                                        }
                                        if (kk == 1)
                                        {
                                            b = strTemp.IndexOf(",");
                                            // Two dimensions: both indices must be below their
                                            // bounds. With bounds 3 and 4, "[2,3]" is kept and
                                            // "[3,0]" is dropped.
                                            if (nGUDArrayVariables[i, 1] > int.Parse(strTemp.Substring(0, b).Trim()) && nGUDArrayVariables[i, 2] > int.Parse(strTemp.Substring(b + 1).Trim()))
                                            {
                                                bIdentified = true;
                                            }
                                            else
                                            {
                                                bIdentified = false;
                                            }
                                        }
                                        if (kk == 2)
                                        {
                                            a = strTemp.IndexOf(",");
                                            b = strTemp.LastIndexOf(",");
                                            // Console trace of each stored bound next to the
                                            // matching index text, before the three-dimension
                                            // check.
                                            Console.WriteLine(nGUDArrayVariables[i, 1]);
                                            Console.WriteLine(strTemp.Substring(0, a).Trim());
                                            Console.WriteLine(nGUDArrayVariables[i, 2]);
                                            Console.WriteLine(strTemp.Substring(a + 1, b - a - 1).Trim());
                                            Console.WriteLine(nGUDArrayVariables[i, 3]);
                                            Console.WriteLine(strTemp.Substring(b + 1).Trim());

                                            // Three dimensions: each index is compared with its
                                            // bound in slots 1, 2 and 3 of nGUDArrayVariables.
                                            if (nGUDArrayVariables[i, 1] > int.Parse(strTemp.Substring(0, a).Trim()) && nGUDArrayVariables[i, 2] > int.Parse(strTemp.Substring(a + 1, b - a - 1).Trim()) && nGUDArrayVariables[i, 3] > int.Parse(strTemp.Substring(b + 1).Trim()))
                                            {
                                                bIdentified = true;
                                            }
                                            else
                                            {
                                                bIdentified = false;
                                            }
                                        }
                                    }
                                    else
                                    {
                                        // A scalar match, or a line or entry without brackets, is
                                        // accepted without any bound check.
                                        bIdentified = true;
                                    }
                                }
                            }
                        }
                        i++;
                    }

                    // Runs after the variable match, so any strUV entry found anywhere in the line
                    // suppresses it even when a declared variable matched.
                    while (nUV < nUVCount)
                    {
                        if (strZeile.Contains(strUV[nUV]))
                        {
                            bIdentified = false;
                        }
                        nUV++;
                    }
                    // nUV is reset here because the loop above counts it up without reinitialising
                    // it.
                    nUV = 0;

                    if (bIdentified)
                    {
                        FormatString();
                        // For tool-carrier lines, the quoted value is searched in the first 32
                        // machine axis names. kk stops at the first match, and kk==32 means none
                        // matched.
                        if (strZeile.IndexOf("$TC_CARR35") == 0 || strZeile.IndexOf("$TC_CARR36") == 0)
                        {
                            words = strZeile.Split(new char[] { '"' });
                            strTemp = words[1];
                            kk = 0;
                            while (kk < 32)
                            {
                                if (MN_AXCONF_MACHAX_NAME[kk] != strTemp)
                                {
                                    kk++;
                                }
                                else
                                {
                                    break;
                                }
                            }
                            // On a match the line is written unchanged. Otherwise it is rebuilt
                            // from the text before the first quote plus a new quoted value. An
                            // empty value stays empty. Any text after the closing quote is not
                            // carried over.
                            if (kk == 32)
                            {
                                if (words[1] != "")
                                {
                                    strTemp = strTemp + 1;
                                    strZeile = words[0] + "\"" + strTemp + "\"";
                                }
                                else
                                {
                                    strZeile = words[0] + "\"\"";
                                }
                            }
                        }
                        // Identified lines go to the channel set by the latest CHANDATA marker.
                        Module_DEF.WriteChannel(nChannel, strZeile);
                    }
                }

                // This check runs for every line, whichever branch handled it above. Matching
                // lines additionally produce a DBO_ line in channel 1. For MACHINE="abc", the text
                // from the first quote on is "\"abc\"", and removing the quotes writes
                // "DBO_MACHINE=abc".
                if (strOEMName == "Grob")
                {
                    if(strZeile.Contains("MACHINE=\""))
                    {
                        //MACHINE="3-Achsen-Senkmaschine"
                        a = strZeile.IndexOf("\"");
                        strZeile = strZeile.Substring(a);
                        strZeile = strZeile.Replace("\"","");
                        Module_DEF.WriteChannel(1, "DBO_MACHINE=" + strZeile);
                    }

                    // Checks the same, possibly shortened, strZeile. A line carrying Module="..."
                    // gives "DBO_MODULE=" plus the unquoted value.
                    if (strZeile.Contains("Module=\""))
                    {
                        //Module="GxxxAxx"
                        a = strZeile.IndexOf("\"");
                        strZeile = strZeile.Substring(a);
                        strZeile = strZeile.Replace("\"", "");
                        Module_DEF.WriteChannel(1, "DBO_MODULE=" + strZeile);
                    }
                }


                // The break ends the walk at the last line when INIContent has no M17 line, before
                // the loop condition would index past the end.
                j++;
                if (j == INIContent.Count) break;
                strZeile = INIContent[j];
                // Same trailing-text cut as before the loop: the part after the last space is
                // dropped only when that space is past position 10 and after the last quote.
                if (strZeile.Trim().Contains(" "))
                {
                    a = strZeile.LastIndexOf(" ");
                    b = strZeile.LastIndexOf("\"");
                    if (a > 10 && a > b)
                    {
                        strZeile = strZeile.Substring(0, a);
                    }
                    cc = strZeile.Trim().Length;
                }
            }

            // Machine definition of BRARIVEL Mori CTX/NTX/NHX
            if (strOEMName == "BRARIVEL")
            {
                // OEM settings below always go to channel 1, after every line from the walk. Each
                // radio button that is checked writes its own declaration and value.
                if (brarivelForm.rbCTX_NTX.Checked)
                {
                    if (brarivelForm.RadioButton7.Checked)
                    {
                        Module_DEF.WriteChannel(1, "DEF NCK String[32] $NX_TC_B1_LOC");
                        Module_DEF.WriteChannel(1, "$NX_TC_B1_LOC=\"LEFT\"");
                    }
                    if (brarivelForm.RadioButton8.Checked)
                    {
                        Module_DEF.WriteChannel(1, "DEF NCK String[32] $NX_TC_B1_LOC");
                        Module_DEF.WriteChannel(1, "$NX_TC_B1_LOC=\"RIGHT\"");
                    }
                }

                // The declaration is written in both cases, so the variable exists with True or
                // False depending on the checkbox.
                if (brarivelForm.TRAORI_Supported.Checked)
                {
                    Module_DEF.WriteChannel(1, "DEF NCK BOOL $NX_TRAORI");
                    Module_DEF.WriteChannel(1, "$NX_TRAORI=True");
                }
                else
                {
                    Module_DEF.WriteChannel(1, "DEF NCK BOOL $NX_TRAORI");
                    Module_DEF.WriteChannel(1, "$NX_TRAORI=False");
                }
                if (brarivelForm.TRANSMIT_Supported.Checked)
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

            // Machine definition of GROB
            if (strOEMName == "Grob")
            {
                // Each type flag that is set writes its own line, so several can appear together,
                // in this fixed order.
                if (Grob.bDBNCI_typGxxxAxx)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_typGxxxAxx=True");
                }
                if (Grob.bDBNCI_typGxxxBxx)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_typGxxxBxx=True");
                }
                if (Grob.bDBNCI_typGxxxABxx)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_typGxxxABxx=True");
                }
                if (Grob.bDBNCI_typGxxx2Bxx)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_typGxxx2Bxx=True");
                }
                if (Grob.bDBNCI_typGxxxA2Bxx)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_typGxxxA2Bxx=True");
                }
                if (Grob.bDBNCI_typGx0xx1x)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_typGx0xx1x=True");
                }
                if (Grob.bDBNCI_typGx0xx2x)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_typGx0xx2x=True");
                }
                if (Grob.bDBNCI_typGx0xxSx)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_typGx0xxSx=True");
                }
                if (Grob.bDBNCI_typGx2xx2x)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_typGx2xx2x=True");
                }
                if (Grob.bDBNCI_typGx2xx4x)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_typGx2xx4x=True");
                }
                if (Grob.bDBNCI_typGx2xxSx)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_typGx2xxSx=True");
                }
                if (Grob.bDBNCI_TYPG35X)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_TYPG35X=True");
                }
                if (Grob.bDBNCI_TYPG55X)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_TYPG55X=True");
                }
                if (Grob.bDBNCI_TYPG75X)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_TYPG75X=True");
                }
                if (Grob.bDBNCI_typGxxxA_Limitswitch)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_typGxxxA_Limitswitch=True");
                }
                if (Grob.bDBNCI_typGxxxB_Limitswitch)
                {
                    Module_DEF.WriteChannel(1, "DBNCI_typGxxxB_Limitswitch=True");
                }

                // A blank separator line before the DEFINE aliases.
                Module_DEF.WriteChannel(1, " ");

                // Add Variables for old GROB programs
                Module_DEF.WriteChannel(1, "DEFINE A_2 As A2");
                Module_DEF.WriteChannel(1, "DEFINE B_2 As B2");
                Module_DEF.WriteChannel(1, "DEFINE X_2 As X2");
                Module_DEF.WriteChannel(1, "DEFINE Z_1 As Z");
                Module_DEF.WriteChannel(1, "DEFINE Z_2 As Z2");
                Module_DEF.WriteChannel(1, "DEFINE XV As X5");
                Module_DEF.WriteChannel(1, "DEFINE C_2 As C2");
            }

            // Machine specific definitions for Y-axis BRARIVEL Mori Machines
            if (strOEMName == "BRARIVEL")
            {
                // Any of the three layouts enables both $A_DBB entries. The turning-cycle extras
                // are added only when TurnCycle800 is also checked.
                if (brarivelForm.rbDuoblockHTxC.Checked || brarivelForm.rbDuoblockTTxC.Checked || brarivelForm.rbMonoblockTTxC.Checked)
                {
                    Module_DEF.WriteChannel(1, "$A_DBB[70]=1");
                    Module_DEF.WriteChannel(1, "$A_DBB[73]=1");

                    if (brarivelForm.TurnCycle800.Checked)
                    {
                        Module_DEF.WriteChannel(1, " ");
                        Module_DEF.WriteChannel(1, "$P_GG[22]=2");              // assignment to equip revision level -> Implementation for 70, PI_106
                        Module_DEF.WriteChannel(1, "$P_GG[53]=1");              // G422/G420 only using chamfer modal, Implementation for 70, PI_105
                        Module_DEF.WriteChannel(1, "$P_CUTMOD_ERR=//H0//");     // error number in case of programming with active radius offset, Implementation for 70, PI_111
                        Module_DEF.WriteChannel(1, "$P_TFAST=0");               // .spf tool selection with $P_TFAST=0, Spindle stop with speed not equal zero, Implementation for 70, PI_112
                    }
                }

                if (brarivelForm.rbCTX_NTX.Checked)
                {
                    if (brarivelForm.cbToolCarrierLength.Checked)
                    {
                        // The tool carrier length is appended exactly as typed in the text box.
                        Module_DEF.WriteChannel(1, "$NX_TOOLCARRIERLENGTH=" + brarivelForm.tbToolCarrierLength.Text);
                    }
                }
            }

            // Machine specific definitions for INDEX Machines
            if (strOEMName == "Index")
            {
                // The null-conditional writes an empty quoted value when ComboBox5 has no
                // selection. ComboBox1 to ComboBox4 call SelectedItem.ToString() directly, so each
                // needs a selection before this runs.
                Module_DEF.WriteChannel(1, "$NX_MACHINE_LINE=\"" + indexForm.ComboBox5.SelectedItem?.ToString() + "\"");

                // The first two comparisons uppercase both sides, so they ignore case. The later
                // comparisons need exact text, including the "&&" in the item names.
                if (indexForm.ComboBox1.SelectedItem.ToString().ToUpper() == "Motorized Milling Spindle with Joint B".ToUpper())
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE1=\"MMS_B\"");
                }
                if (indexForm.ComboBox1.SelectedItem.ToString().ToUpper() == "Motorized Milling Spindle with Joint B && Toolbar".ToUpper())
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE1=\"MMS_B_TB\"");
                }
                if (indexForm.ComboBox1.SelectedItem.ToString() == "Motorized Milling Spindle with Joint B && Turret")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE1=\"MMS_B_TURRET\"");
                }
                if (indexForm.ComboBox1.SelectedItem.ToString() == "Motorized Milling Spindle with Joints AB")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE1=\"MMS_AB\"");
                }
                if (indexForm.ComboBox1.SelectedItem.ToString() == "MFU with Turret && Joint B")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE1=\"MFU_TURRET_B\"");
                }
                // Turret types also write an orientation: LEFT when RadioButton1 is checked,
                // otherwise RIGHT.
                if (indexForm.ComboBox1.SelectedItem.ToString() == "Turret XZ")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE1=\"TURRET_XZ\"");
                    if (indexForm.RadioButton1.Checked)
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE1_ORIENTATION=\"LEFT\"");
                    }
                    else
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE1_ORIENTATION=\"RIGHT\"");
                    }
                }
                if (indexForm.ComboBox1.SelectedItem.ToString() == "Turret XYZ")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE1=\"TURRET_XYZ\"");
                    if (indexForm.RadioButton1.Checked)
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE1_ORIENTATION=\"LEFT\"");
                    }
                    else
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE1_ORIENTATION=\"RIGHT\"");
                    }
                }
                if (indexForm.ComboBox1.SelectedItem.ToString() == "Turret XYZB")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE1=\"TURRET_XYZB\"");
                    if (indexForm.RadioButton1.Checked)
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE1_ORIENTATION=\"LEFT\"");
                    }
                    else
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE1_ORIENTATION=\"RIGHT\"");
                    }
                }


                // The same item-to-value mapping for carrier 2, with RadioButton3 choosing the
                // turret orientation.
                if (indexForm.ComboBox2.SelectedItem.ToString() == "Motorized Milling Spindle with Joint B")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE2=\"MMS_B\"");
                }
                if (indexForm.ComboBox2.SelectedItem.ToString() == "Motorized Milling Spindle with Joint B && Toolbar")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE2=\"MMS_B_TB\"");
                }
                if (indexForm.ComboBox2.SelectedItem.ToString() == "Motorized Milling Spindle with Joint B && Turret")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE2=\"MMS_B_TURRET\"");
                }
                if (indexForm.ComboBox2.SelectedItem.ToString() == "Motorized Milling Spindle with Joints AB")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE2=\"MMS_AB\"");
                }
                if (indexForm.ComboBox2.SelectedItem.ToString() == "MFU with Turret && Joint B")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE2=\"MFU_TURRET_B\"");
                }
                if (indexForm.ComboBox2.SelectedItem.ToString() == "Turret XZ")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE2=\"TURRET_XZ\"");
                    if (indexForm.RadioButton3.Checked)
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE2_ORIENTATION=\"LEFT\"");
                    }
                    else
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE2_ORIENTATION=\"RIGHT\"");
                    }
                }
                if (indexForm.ComboBox2.SelectedItem.ToString() == "Turret XYZ")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE2=\"TURRET_XYZ\"");
                    if (indexForm.RadioButton3.Checked)
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE2_ORIENTATION=\"LEFT\"");
                    }
                    else
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE2_ORIENTATION=\"RIGHT\"");
                    }
                }
                if (indexForm.ComboBox2.SelectedItem.ToString() == "Turret XYZB")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE2=\"TURRET_XYZB\"");
                    if (indexForm.RadioButton3.Checked)
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE2_ORIENTATION=\"LEFT\"");
                    }
                    else
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE2_ORIENTATION=\"RIGHT\"");
                    }
                }


                // The same mapping for carrier 3, with RadioButton5 choosing the turret
                // orientation.
                if (indexForm.ComboBox3.SelectedItem.ToString() == "Motorized Milling Spindle with Joint B")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE3=\"MMS_B\"");
                }
                if (indexForm.ComboBox3.SelectedItem.ToString() == "Motorized Milling Spindle with Joint B && Toolbar")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE3=\"MMS_B_TB\"");
                }
                if (indexForm.ComboBox3.SelectedItem.ToString() == "Motorized Milling Spindle with Joint B && Turret")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE3=\"MMS_B_TURRET\"");
                }
                if (indexForm.ComboBox3.SelectedItem.ToString() == "Motorized Milling Spindle with Joints AB")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE3=\"MMS_AB\"");
                }
                if (indexForm.ComboBox3.SelectedItem.ToString() == "MFU with Turret && Joint B")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE3=\"MFU_TURRET_B\"");
                }
                if (indexForm.ComboBox3.SelectedItem.ToString() == "Turret XZ")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE3=\"TURRET_XZ\"");
                    if (indexForm.RadioButton5.Checked)
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE3_ORIENTATION=\"LEFT\"");
                    }
                    else
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE3_ORIENTATION=\"RIGHT\"");
                    }
                }
                if (indexForm.ComboBox3.SelectedItem.ToString() == "Turret XYZ")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE3=\"TURRET_XYZ\"");
                    if (indexForm.RadioButton5.Checked)
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE3_ORIENTATION=\"LEFT\"");
                    }
                    else
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE3_ORIENTATION=\"RIGHT\"");
                    }
                }
                if (indexForm.ComboBox3.SelectedItem.ToString() == "Turret XYZB")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE3=\"TURRET_XYZB\"");
                    if (indexForm.RadioButton5.Checked)
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE3_ORIENTATION=\"LEFT\"");
                    }
                    else
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE3_ORIENTATION=\"RIGHT\"");
                    }
                }


                // The same mapping for carrier 4, with RadioButton7 choosing the turret
                // orientation.
                if (indexForm.ComboBox4.SelectedItem.ToString() == "Motorized Milling Spindle with Joint B")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE4=\"MMS_B\"");
                }
                if (indexForm.ComboBox4.SelectedItem.ToString() == "Motorized Milling Spindle with Joint B && Toolbar")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE4=\"MMS_B_TB\"");
                }
                if (indexForm.ComboBox4.SelectedItem.ToString() == "Motorized Milling Spindle with Joint B && Turret")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE4=\"MMS_B_TURRET\"");
                }
                if (indexForm.ComboBox4.SelectedItem.ToString() == "Motorized Milling Spindle with Joints AB")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE4=\"MMS_AB\"");
                }
                if (indexForm.ComboBox4.SelectedItem.ToString() == "MFU with Turret && Joint B")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE4=\"MFU_TURRET_B\"");
                }
                if (indexForm.ComboBox4.SelectedItem.ToString() == "Turret XZ")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE4=\"TURRET_XZ\"");
                    if (indexForm.RadioButton7.Checked)
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE4_ORIENTATION=\"LEFT\"");
                    }
                    else
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE4_ORIENTATION=\"RIGHT\"");
                    }
                }
                if (indexForm.ComboBox4.SelectedItem.ToString() == "Turret XYZ")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE4=\"TURRET_XYZ\"");
                    if (indexForm.RadioButton7.Checked)
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE4_ORIENTATION=\"LEFT\"");
                    }
                    else
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE4_ORIENTATION=\"RIGHT\"");
                    }
                }
                if (indexForm.ComboBox4.SelectedItem.ToString() == "Turret XYZB")
                {
                    Module_DEF.WriteChannel(1, "$NX_TCTYPE4=\"TURRET_XYZB\"");
                    if (indexForm.RadioButton7.Checked)
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE4_ORIENTATION=\"LEFT\"");
                    }
                    else
                    {
                        Module_DEF.WriteChannel(1, "$NX_TCTYPE4_ORIENTATION=\"RIGHT\"");
                    }
                }

            }

            // Machine definition of Weisser HM650/HM800
            if (strOEMName == "Weisser")
            {
                // This OEM writes only the tool carrier length, and only when its checkbox is
                // ticked.
                if (Weisser.cbToolCarrierLength.Checked)
                {
                    Module_DEF.WriteChannel(1, "$NX_TOOLCARRIERLENGTH=" + Weisser.tbToolCarrierLength.Text);
                }
            }

            // Written to channel 1 for every OEM, after the OEM sections.
            Module_DEF.WriteChannel(1, ";Settings for using CYCLE832 Advanced");
            Module_DEF.WriteChannel(1, "DEFINE _OFF AS 0");           // NXROUGHnothing
            Module_DEF.WriteChannel(1, "DEFINE _FINISH AS 1");        // NXROUGHfinish
            Module_DEF.WriteChannel(1, "DEFINE _SEMIFIN AS 2");       // NXROUGHsemiFinish
            Module_DEF.WriteChannel(1, "DEFINE _ROUGH AS 3");         // NXROUGHroughing    
            Module_DEF.WriteChannel(1, "DEFINE _ORI_FINISH AS 11");   // NXROUGHorientRFinish
            Module_DEF.WriteChannel(1, "DEFINE _ORI_SEMIFIN AS 12");  // NXROUGHorientRSemiFinis
            Module_DEF.WriteChannel(1, "DEFINE _ORI_ROUGH AS 13");    // NXROUGHorientRRoughing

            nChannelIndex = 0;

            int nVersion = 0;
            // The version is the second space-separated word of the selected item, so "NX 12"
            // gives 12. A missing second word or a non-numeric word is caught and gives 10.
            string[] strVersionWords = OEM.NXVersionList.SelectedItem.ToString().Split(new char[] { ' ' });
            try
            {
                nVersion = int.Parse(strVersionWords[1]);
            }
            catch (Exception e)
            {
                nVersion = 10;
            }
            
            // Console trace of every carrier type and carrier name that is set.
            for (cc = 0; cc < 22; cc++)
            {
                if (TOOLCARRIERTYPE[cc] != null)
                {
                    Console.WriteLine("TOOLCARRIERTYPE"+cc+" = "+TOOLCARRIERTYPE[cc]);
                }
            }
            for (cc = 0; cc < 9; cc++)
            {
                if (TOOLCARRIER[cc] != null)
                {
                    Console.WriteLine("TOOLCARRIER" + cc + " = " + TOOLCARRIER[cc]);

                }
            }

            // Carrier 1 as a turret: channel 1 gets the carrier name "$P_CHANNO", the type and the
            // slot count from NUMBEROFSLOTS[1].
            if (TOOLCARRIERTYPE[1] == "TURRET")
            {
                Module_DEF.WriteChannel(1, "DEF NCK STRING[32] $NX_TOOLCARRIER");
                Module_DEF.WriteChannel(1, "$NX_TOOLCARRIER=\"$P_CHANNO\"");
                Module_DEF.WriteChannel(1, "DEF NCK STRING[32] $NX_TOOLCARRIERTYPE");
                Module_DEF.WriteChannel(1, "$NX_TOOLCARRIERTYPE=\"TURRET\"");
                Module_DEF.WriteChannel(1, "DEF NCK INT $NX_NUMBEROFSLOTS");
                Module_DEF.WriteChannel(1, "$NX_NUMBEROFSLOTS=" + NUMBEROFSLOTS[1]);
            }
            if (TOOLCARRIERTYPE[1] == "CHAIN")
            {
                // With no carrier name given, the first axis from 1 to 30 that has joint type "1"
                // and both modulo and spindle flags equal to 1 becomes the carrier. If no axis
                // qualifies, nothing is written for the chain.
                if (TOOLCARRIER[1] == null)
                {
                    for (cc = 1; cc < 31; cc++)
                    {
                        if (strJointType[cc] == "1" && nAxisIsModulo[cc] == 1 && nAxisIsSpindle[cc] == 1)
                        {
                            Module_DEF.WriteChannel(1, "DEF NCK STRING[32] $NX_TOOLCARRIER");
                            Module_DEF.WriteChannel(1, "$NX_TOOLCARRIER=\"" + MN_AXCONF_MACHAX_NAME[cc] + "\"");
                            Module_DEF.WriteChannel(1, "DEF NCK STRING[32] $NX_TOOLCARRIERTYPE");
                            Module_DEF.WriteChannel(1, "$NX_TOOLCARRIERTYPE=\"CHAIN\"");
                            Module_DEF.WriteChannel(1, "DEF NCK INT $NX_NUMBEROFSLOTS");
                            Module_DEF.WriteChannel(1, "$NX_NUMBEROFSLOTS=" + NUMBEROFSLOTS[1]);
                            Module_DEF.WriteChannel(1, "M6666 ;GV_strMachPocketJunction=getVariable(\"$NX_TOOLCARRIER\")");
                            break;
                        }
                    }
                }
                else
                {
                    // An explicitly named chain carrier is written directly, with the same lines
                    // as the axis-derived case.
                    Module_DEF.WriteChannel(1, "DEF NCK STRING[32] $NX_TOOLCARRIER");
                    Module_DEF.WriteChannel(1, "$NX_TOOLCARRIER=\"" + TOOLCARRIER[1] + "\"");
                    Module_DEF.WriteChannel(1, "DEF NCK STRING[32] $NX_TOOLCARRIERTYPE");
                    Module_DEF.WriteChannel(1, "$NX_TOOLCARRIERTYPE=\"CHAIN\"");
                    Module_DEF.WriteChannel(1, "DEF NCK INT $NX_NUMBEROFSLOTS");
                    Module_DEF.WriteChannel(1, "$NX_NUMBEROFSLOTS=" + NUMBEROFSLOTS[1]);
                    Module_DEF.WriteChannel(1, "M6666 ;GV_strMachPocketJunction=getVariable(\"$NX_TOOLCARRIER\")");
                }
            }

            // Carriers 2 to 99 with a nonzero slot count and a turret or chain type write
            // definitions only on multichannel machines. Each qualifying carrier writes into every
            // listed channel again.
            for (cc = 2; cc < 100; cc++)
            {
                if (NUMBEROFSLOTS[cc] != 0)
                {
                    if ((TOOLCARRIERTYPE[cc] == "TURRET" || TOOLCARRIERTYPE[cc] == "CHAIN") && cc < 100)
                    {
                        nChannelIndex = 1;
                        if (nNumberOfChannels > 1) // Multichannel machine
                        {
                            nChannelIndex = 1;
                            // Walks nChannelNameList from index 1 and stops at the first 0 entry
                            // or at index 9. Each listed channel gets the carrier, type and slot
                            // declarations for carrier cc.
                            while (nChannelNameList[nChannelIndex] != 0 && nChannelIndex < 9)
                            {
                                Module_DEF.WriteChannel(nChannelNameList[nChannelIndex], "DEF NCK STRING[32] $NX_TOOLCARRIER");
                                Module_DEF.WriteChannel(nChannelNameList[nChannelIndex], "DEF NCK STRING[32] $NX_TOOLCARRIERTYPE");
                                if (TOOLCARRIERTYPE[cc] == "TURRET")
                                {
                                    Module_DEF.WriteChannel(nChannelNameList[nChannelIndex], "$NX_TOOLCARRIER=$P_CHANNO");
                                    Module_DEF.WriteChannel(nChannelNameList[nChannelIndex], "$NX_TOOLCARRIERTYPE=\"TURRET\"");
                                }
                                if (TOOLCARRIERTYPE[cc] == "CHAIN")
                                {
                                    Module_DEF.WriteChannel(nChannelNameList[nChannelIndex], "$NX_TOOLCARRIER=$P_CHANNO");
                                    Module_DEF.WriteChannel(nChannelNameList[nChannelIndex], "$NX_TOOLCARRIERTYPE=\"CHAIN\"");
                                }
                                Module_DEF.WriteChannel(nChannelNameList[nChannelIndex], "DEF NCK INT $NX_NUMBEROFSLOTS");
                                Module_DEF.WriteChannel(nChannelNameList[nChannelIndex], "$NX_NUMBEROFSLOTS=" + NUMBEROFSLOTS[cc]);
                                nChannelIndex++;
                            }
                        }
                    }
                }
            }

            // Ends each channel's output with M17, the same marker that ends the INIContent walk.
            // Channel names are taken from the first nChannelNumber entries of nChannelNameList.
            for (nChannelIndex = 0; nChannelIndex < nChannelNumber; nChannelIndex++)
            {
                Module_DEF.WriteChannel(nChannelNameList[nChannelIndex], "M17");
            }

            for (j = 0; j < nChannelNumber; j++)
            {
                // cbChannel is indexed one past j, so the channel at list position 0 uses
                // cbChannel[1]. File.Delete does not throw when the file is absent, so channels
                // with no output file are harmless.
                if (!cbChannel[j + 1].Checked)
                {
                    File.Delete(strTargetPath.ToString() + "\\subprog\\CHANDATA_" + nChannelNameList[j].ToString() + ".SPF");
                }
            }
        }
    }
}
