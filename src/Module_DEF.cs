/*
 * Copies GUD definition blocks out of an archive text file into one file per block under a subprog
 * folder, then reads the declarations back into the shared variable tables of MachineDlg.
 * Extract_GUD_Files loads the optional ignore-keyword list, FindGUDFiles collects the block names
 * from the archive's directory lines, and SearchWriteGUDFiles rereads the whole archive once for
 * each name, copying each block's lines up to an end marker. CreateVariablesList and
 * ExpandVariablesList reduce declaration lines to "DEF scope type names" heads and pass them to
 * AddVariablesToGUDList, which splits out names and array sizes through AddGUDArrayVariables. The
 * lists and counters held here are static, are never cleared, and grow across calls. Smaller
 * helpers open configuration files in an editor, map axis names to numbers and collect channel
 * lines.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace ARC2MCF
{
    public static class Module_DEF
    {
        /// <summary>
        /// The form at index 0 of Application.OpenForms, read when the type is initialized; the
        /// as-cast gives null if that form is not a MachineDlg.
        /// </summary>
        public static MachineDlg MyMachine = Application.OpenForms[0] as MachineDlg;
        /// <summary>
        /// Block file names found in the archive's directory lines, in archive order and with
        /// duplicates kept; every scan appends to this list and nothing here clears it.
        /// </summary>
        public static List<string> strGUDFiles = new List<string>();
        /// <summary>
        /// Keywords to strip from lines, one per line of cfg\IgnoreKeywordDEF.txt. The stripping
        /// loops stop at the first empty entry, so entries after an empty line have no effect.
        /// Loading the file again appends the keywords a second time.
        /// </summary>
        public static List<string> IgnoreKeywordDEF = new List<string>();
        /// <summary>
        /// Also taken from index 0 of the open forms, so at most one of MyMachine and OEMForm can
        /// be non-null; the as-cast gives null for a form of another type.
        /// </summary>
        public static OEM OEMForm = Application.OpenForms[0] as OEM;
        /// <summary>
        /// The form at index 1 of the open forms, or null if that form is not a BRARIVEL; it is
        /// read only when strOEMName selects that branch.
        /// </summary>
        public static BRARIVEL BRARIVELForm = Application.OpenForms[1] as BRARIVEL;
        /// <summary>
        /// Declaration heads collected by CreateVariablesList, e.g. "DEF NCK INT A". The list is
        /// never cleared, so a second call adds the same heads again before they are parsed.
        /// </summary>
        public static List<string> strVarList = new List<string>();
        /// <summary>
        /// Next free row in MachineDlg.strGUDVariables and nGUDArrayVariables. Both arrays use this
        /// index, so a name and its sizes stay on the same row.
        /// </summary>
        public static int nGUDVariableCount = 0;
        /// <summary>
        /// Scratch array shared by the parsing methods. AddGUDArrayVariables overwrites it on every
        /// call, so its content holds only until the next split.
        /// </summary>
        public static string[] wordsPart;
        /// <summary>
        /// Space-split words of the head being parsed by AddVariablesToGUDList; entries are
        /// rewritten in place as names are cut apart.
        /// </summary>
        public static string[] words;

        /// <summary>
        /// Single-pass variant: one reader walks the archive while index m steps through
        /// strGUDFiles, so a block is found only if it appears in the same order as its directory
        /// line. Header matching turns every '.' of the name into '_', and ignore keywords are
        /// stripped from body lines as well as from headers.
        /// </summary>
        public static void Extract_GUD_Files_bak()
        {
            StreamReader sReader = new StreamReader(MachineDlg.strARCFile, System.Text.Encoding.Default);
            int m = 0;
            int nKeyword = 0;
            string strLine = "";
            bool GrobDBVar = false;
            StreamReader srIgnoreExpression;
            // The keyword file is optional; without it, no stripping happens.
            if (System.IO.File.Exists(MachineDlg.strAppPath + "\\cfg\\IgnoreKeywordDEF.txt"))
            {
                StreamReader srIgnorKeyword = new StreamReader(MachineDlg.strAppPath + "\\cfg\\IgnoreKeywordDEF.txt", System.Text.Encoding.Default);
                strLine = srIgnorKeyword.ReadLine();
                while (strLine != null)
                {
                    IgnoreKeywordDEF.Add(strLine);
                    m++;
                    strLine = srIgnorKeyword.ReadLine();
                }
                srIgnorKeyword.Close();
            }
            m = 0;
            // A first reader collects block names by the same rule as FindGUDFiles and adds them
            // to the same static list.
            while (!sReader.EndOfStream)
            {
                strLine = sReader.ReadLine();
                // Only lines shorter than 80 characters that start with the directory prefix
                // count. The text after the last backslash is the block name, so "DEF.DIR\ABC.DEF"
                // gives "ABC.DEF".
                if (strLine.IndexOf("DEF.DIR\\") == 0 && strLine.Length < 80)
                {
                    strGUDFiles.Add(strLine.Substring(strLine.LastIndexOf("\\") + 1));
                }

                if (strLine.IndexOf("\\DEF.DIR\\") == 0 && strLine.Length < 80)
                {
                    strGUDFiles.Add(strLine.Substring(strLine.LastIndexOf("\\") + 1));
                }

            }
            sReader.Close();
            // A second reader starts again at the top of the archive for the block search. The
            // loop ends when every name has had its block or when the archive runs out.
            srIgnoreExpression = new StreamReader(MachineDlg.strARCFile, System.Text.Encoding.Default);
            m = 0;
            while (strGUDFiles.Count > m && !srIgnoreExpression.EndOfStream)
            {
                strLine = srIgnoreExpression.ReadLine();
                if (strLine != null)
                {
                    strLine = strLine.Trim();
                    nKeyword = 0;
                    while (nKeyword < IgnoreKeywordDEF.Count && IgnoreKeywordDEF[nKeyword] != "")
                    {
                        // If the keyword stands at the very start of the line, none of its copies
                        // in that line are stripped. Otherwise only copies with a space on both
                        // sides are removed: with keyword K, "DEF NCK K INT A" becomes "DEF NCK
                        // INT A", while a K at the end of the line stays.
                        if (strLine.IndexOf(IgnoreKeywordDEF[nKeyword]) != 0)
                        {
                            strLine = strLine.Replace(" " + IgnoreKeywordDEF[nKeyword] + " ", " ");
                        }


                        nKeyword++;
                    }
                    // Header test for the current name: the line must contain the name itself and
                    // "_N_" followed by the name with its dots turned into underscores, so
                    // "ABC.DEF" needs "_N_ABC_DEF".
                    if (((strLine.IndexOf(strGUDFiles[m]) != -1) && (strLine.IndexOf("_N_" + strGUDFiles[m].Replace(".", "_")) != -1)))
                    {
                        if (!System.IO.Directory.Exists(Directory.GetParent(MachineDlg.strARCFile) + "\\subprog\\"))
                        {
                            System.IO.Directory.CreateDirectory(Directory.GetParent(MachineDlg.strARCFile) + "\\subprog\\");
                        }

                        // Creates the output file named after the block in subprog next to the
                        // archive, or overwrites it.
                        StreamWriter sw = new StreamWriter(Directory.GetParent(MachineDlg.strARCFile) + "\\subprog\\" + strGUDFiles[m]);
                        // If the header line already holds a declaration, it is kept from "DEF "
                        // on. Any comment, from the first ';', is then written as a line of its
                        // own.
                        if (strLine.ToUpper().Contains("DEF NCK") || strLine.ToUpper().Contains("DEF CHAN"))
                        {
                            sw.WriteLine(strLine.Substring(strLine.ToUpper().IndexOf("DEF ")));
                        }

                        if (strLine.Contains(";"))
                        {
                            sw.WriteLine(strLine.Substring(strLine.IndexOf(";")));
                        }

                        // Body loop: it runs until an end-marker line closes the writer and
                        // advances m, or until the archive ends.
                        while (true)
                        {
                            strLine = srIgnoreExpression.ReadLine();
                            // An archive that ends inside a block, without an end marker, ends it.
                            if (strLine == null)
                            {
                                sw.Close();
                                break;
                            }
                            nKeyword = 0;
                            while (nKeyword < IgnoreKeywordDEF.Count && IgnoreKeywordDEF[nKeyword] != "")
                            {
                                if (strLine.IndexOf(IgnoreKeywordDEF[nKeyword]) != 0)
                                {
                                    strLine = strLine.Replace(" " + IgnoreKeywordDEF[nKeyword] + " ", " ");
                                }


                                nKeyword++;
                            }
                            // Lines that start with ';' are copied unchanged and never tested for
                            // markers.
                            if (strLine.IndexOf(";") == 0)
                            {
                                sw.WriteLine(strLine);
                            }
                            else
                            {
                                // Any line that merely contains one of these marker texts enters
                                // this branch. A line that also holds "DEFINE" or "DEF " is copied
                                // whole and does not end the block.
                                if (-1 != strLine.ToUpper().IndexOf("M17") || -1 != strLine.ToUpper().IndexOf("M02") || -1 != strLine.ToUpper().IndexOf("M30") || -1 != strLine.ToUpper().IndexOf("M2") || strLine.ToUpper().IndexOf("RET") != -1)
                                {
                                    if ((-1 == strLine.ToUpper().IndexOf("DEFINE")) && (-1 == strLine.ToUpper().IndexOf("DEF ")))
                                    {
                                        if ((strLine.ToUpper().IndexOf("M17") != -1))
                                        {
                                            strLine = strLine.Trim();
                                            // The block ends here only when the trimmed line
                                            // starts with the marker, or starts with N and
                                            // contains it. Otherwise the line is copied, and the
                                            // marker tests that follow still run on it.
                                            if ((strLine.ToUpper().IndexOf("M17") == 0) || ((strLine.ToUpper().IndexOf("N") == 0) && (strLine.ToUpper().IndexOf("M17") != -1)))
                                            {
                                                // On an end line, the line itself and a line holding
                                                // one space are written, the file is closed and m
                                                // moves on to the next name. The other marker
                                                // branches end the same way.
                                                sw.WriteLine(strLine);
                                                sw.WriteLine(" ");
                                                sw.Close();
                                                m++;
                                                break;
                                            }
                                            else
                                            {
                                                sw.WriteLine(strLine);
                                            }
                                        }




                                        if ((strLine.ToUpper().IndexOf("M02") != -1))
                                        {
                                            strLine = strLine.Trim();

                                            if ((strLine.ToUpper().IndexOf("M02") == 0) || ((strLine.ToUpper().IndexOf("N") == 0) && (strLine.ToUpper().IndexOf("M02") != -1)))
                                            {
                                                sw.WriteLine(strLine);
                                                sw.WriteLine(" ");
                                                sw.Close();

                                                m++;
                                                break;
                                            }
                                            else
                                            {
                                                sw.WriteLine(strLine);
                                            }
                                        }
                                        if ((strLine.ToUpper().IndexOf("M30") != -1))
                                        {
                                            strLine = strLine.Trim();
                                            if ((strLine.ToUpper().IndexOf("M30") == 0) || ((strLine.ToUpper().IndexOf("N") == 0) && (strLine.ToUpper().IndexOf("M30") != -1)))
                                            {
                                                sw.WriteLine(strLine);
                                                sw.WriteLine(" ");
                                                sw.Close();
                                                m++;
                                                break;
                                            }
                                            else
                                            {
                                                sw.WriteLine(strLine);
                                            }
                                        }

                                        if ((strLine.ToUpper().IndexOf("M2") != -1))
                                        {
                                            strLine = strLine.Trim();
                                            // For "M2", a line starting with N also needs the
                                            // marker to begin exactly three characters before the
                                            // end of the trimmed line.
                                            if ((strLine.ToUpper().IndexOf("M2") == 0) || ((strLine.ToUpper().IndexOf("N") == 0) && (strLine.ToUpper().IndexOf("M2") != -1) && (strLine.ToUpper().IndexOf("M2") == (strLine.Length - 3))))
                                            {
                                                sw.WriteLine(strLine);
                                                sw.WriteLine(" ");
                                                sw.Close();
                                                m++;
                                                break;
                                            }
                                            else
                                            {
                                                sw.WriteLine(strLine);
                                            }
                                        }
                                        if ((strLine.ToUpper().IndexOf("RET") != -1))
                                        {
                                            strLine = strLine.Trim();
                                            if ((strLine.ToUpper().IndexOf("RET") == 0) || ((strLine.ToUpper().IndexOf("N") == 0) && (strLine.ToUpper().IndexOf("RET") != -1)))
                                            {
                                                // A RET line ends the block only if it has no ';' or
                                                // its first ';' comes after RET, so a RET inside a
                                                // comment does not end it.
                                                if ((strLine.IndexOf(";") > strLine.ToUpper().IndexOf("RET")) || (-1 == strLine.IndexOf(";")))
                                                {
                                                    sw.WriteLine(strLine);
                                                    sw.WriteLine(" ");
                                                    sw.Close();
                                                    m++;
                                                    break;
                                                }
                                                else
                                                {
                                                    sw.WriteLine(strLine);
                                                }
                                            }
                                        }
                                    }
                                    else
                                    {
                                        sw.WriteLine(strLine);
                                    }
                                }
                                else
                                {
                                    // For the OEM name tested here, a line that defines one of the
                                    // listed DB names on one of the listed system arrays is
                                    // written with a leading ';', so it lands in the file as a
                                    // comment line. The flag is reset for every line.
                                    if (MachineDlg.strOEMName == "Grob")
                                    {
                                        GrobDBVar = false;
                                        if (strLine.ToUpper().IndexOf("DEFINE DBI_") != -1 && strLine.ToUpper().IndexOf("$A_DBB[") != -1)
                                        {
                                            GrobDBVar = true;
                                        }

                                        if (strLine.ToUpper().IndexOf("DEFINE DBNCI_") != -1 && strLine.ToUpper().IndexOf("$A_DBB[") != -1)
                                        {
                                            GrobDBVar = true;
                                        }

                                        if (strLine.ToUpper().IndexOf("DEFINE DBR_") != -1 && strLine.ToUpper().IndexOf("$A_DBB[") != -1)
                                        {
                                            GrobDBVar = true;
                                        }

                                        if (strLine.ToUpper().IndexOf("DEFINE DBO_") != -1 && strLine.ToUpper().IndexOf("$A_DBB[") != -1)
                                        {
                                            GrobDBVar = true;
                                        }

                                        if (strLine.ToUpper().IndexOf("DEFINE DBR_") != -1 && strLine.ToUpper().IndexOf("$A_DBR[") != -1)
                                        {
                                            GrobDBVar = true;
                                        }

                                        if (strLine.ToUpper().IndexOf("DEFINE DBO_") != -1 && strLine.ToUpper().IndexOf("$A_DBW[") != -1)
                                        {
                                            GrobDBVar = true;
                                        }

                                        if (GrobDBVar)
                                        {
                                            sw.WriteLine(";" + strLine);
                                        }
                                        else
                                        {
                                            sw.WriteLine(strLine);
                                        }
                                    }
                                    else
                                    {
                                        sw.WriteLine(strLine);
                                        // The line is written before the name capture, so
                                        // capturing the TC name never changes the output. The
                                        // capture rule is the same as the one in
                                        // SearchWriteGUDFiles.
                                        if (MachineDlg.strOEMName == "BRARIVEL")
                                        {
                                            if (BRARIVELForm.rbCTX_NTX.Checked)
                                            {
                                                if (strLine.ToUpper().IndexOf("DEFINE TC AS ") != -1 && strLine.ToUpper().IndexOf("TC_") != -1)
                                                {

                                                    MachineDlg.strBRARIVEL_CTX_TC_Name = strLine.Substring(strLine.ToUpper().IndexOf("TC_")).Trim();
                                                }
                                            }

                                        }
                                    }
                                }
                            }
                        }
                    }

                }

            }
            srIgnoreExpression.Close();

        }

        /// <summary>
        /// Entry point for extraction. The keywords must be loaded first, because
        /// SearchWriteGUDFiles strips them from the lines it checks for headers. Each name found
        /// costs one full read of the archive.
        /// </summary>
        public static void Extract_GUD_Files()
        {
            int m = 0;
            string strLine = "";
            if (System.IO.File.Exists(MachineDlg.strAppPath + "\\cfg\\IgnoreKeywordDEF.txt"))
            {
                StreamReader srIgnorKeyword = new StreamReader(MachineDlg.strAppPath + "\\cfg\\IgnoreKeywordDEF.txt", System.Text.Encoding.Default);
                strLine = srIgnorKeyword.ReadLine();
                while (strLine != null)
                {
                    IgnoreKeywordDEF.Add(strLine);
                    m++;
                    strLine = srIgnorKeyword.ReadLine();
                }
                srIgnorKeyword.Close();
                srIgnorKeyword.Dispose();

            }
            // FindGUDFiles appends to the static list, so running this again would search for each
            // block and rewrite it again.
            FindGUDFiles();
            m = 0;
            // A name listed twice in the archive is processed twice; the second pass rewrites the
            // same file.
            while (strGUDFiles.Count > m)
            {
                SearchWriteGUDFiles(strGUDFiles[m]);
                m++;
            }
        }

        /// <summary>
        /// Rereads the whole archive for headers of one block name and copies every matching block
        /// into subprog\&lt;name&gt;. Several blocks under one name therefore end up in one file,
        /// and each block that reaches an end line is followed by a line holding one space. The
        /// output file is created, or truncated, even when no header is found.
        /// </summary>
        public static void SearchWriteGUDFiles(string strGUDFileName)
        {
            StreamReader sReader = new StreamReader(MachineDlg.strARCFile, System.Text.Encoding.Default);
            if (!System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(MachineDlg.strARCFile) + "\\subprog\\")) System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(MachineDlg.strARCFile) + "\\subprog\\");
            StreamWriter sw = new StreamWriter(System.IO.Path.GetDirectoryName(MachineDlg.strARCFile) + "\\subprog\\" + strGUDFileName);
            string strLine = "";
            bool bVarFound = false;
            bool GrobDBVar = false;
            // Outer loop: it looks for headers. After a block ends, scanning resumes on the next
            // line, so later blocks with the same name are appended.
            while (!sReader.EndOfStream)
            {
                strLine = sReader.ReadLine();
                int nKeyword = 0;
                // Ignore keywords are stripped only here, from lines checked as headers. Body
                // lines read in the inner loop are copied without stripping.
                while (nKeyword < IgnoreKeywordDEF.Count && IgnoreKeywordDEF[nKeyword] != "")
                {
                    if (strLine.IndexOf(IgnoreKeywordDEF[nKeyword]) != 0)
                    {
                        strLine = strLine.Replace(" " + IgnoreKeywordDEF[nKeyword] + " ", " ");
                    }

                    nKeyword++;
                }

                if (strLine != null)
                {
                    // Both header tests need the name, in any case, plus "_N_" and the name with
                    // its extension dot turned into an underscore. For "ABC.DEF" the second test
                    // wants "_N_ABC_DEF"; for "ABC.INI" the first test wants "_N_ABC_INI". Only
                    // the header's comment, from the first ';', is written, never its code part.
                    if ((strLine.ToUpper().Contains(strGUDFileName.ToUpper()) && strLine.ToUpper().Contains("_N_" + strGUDFileName.ToUpper().Replace(".INI", "_INI"))))
                    {
                        bVarFound = true;
                        if (strLine.Contains(";"))
                        {
                            sw.WriteLine(strLine.Substring(strLine.IndexOf(";")));
                        }
                    }
                    if ((strLine.ToUpper().Contains(strGUDFileName.ToUpper()) && strLine.ToUpper().Contains("_N_" + strGUDFileName.ToUpper().Replace(".DEF", "_DEF"))))
                    {
                        bVarFound = true;
                        if (strLine.Contains(";"))
                        {
                            sw.WriteLine(strLine.Substring(strLine.IndexOf(";")));
                        }
                    }

                    // Body loop: it copies lines until an end marker, or the end of the archive,
                    // stops it.
                    while (bVarFound)
                    {
                        strLine = sReader.ReadLine();
                        // An archive that ends inside a block, without an end marker, ends it.
                        if (strLine == null) break;

                        // A line containing one of these marker texts is written first and then
                        // tested as an end line. Lines without any of them go to the OEM handling
                        // below.
                        if (-1 != strLine.ToUpper().IndexOf("M17") || -1 != strLine.ToUpper().IndexOf("M02") || -1 != strLine.ToUpper().IndexOf("M30") || -1 != strLine.ToUpper().IndexOf("M2") || strLine.ToUpper().IndexOf("RET") != -1)
                        {
                            sw.WriteLine(strLine);

                            // An end line either starts with the marker, or starts with N, has the
                            // marker after a space and ends with it. The length is taken from the
                            // untrimmed line, so "N10 M17" (M17 at 4, length 7) ends the block,
                            // while "N10 M17 " with a trailing space does not.
                            if ((strLine.ToUpper().IndexOf("M17") == 0) || ((strLine.ToUpper().IndexOf("N") == 0) && (strLine.ToUpper().Contains(" M17")) && (strLine.Trim().ToUpper().IndexOf("M17") == (strLine.Length - 3))))
                            {
                                bVarFound = false;
                                sw.WriteLine(" ");
                                break;
                            }
                            // The same rule applies to the two-character marker: "N10 M2" has M2
                            // at 4 and length 6, so it ends the block.
                            if ((strLine.ToUpper().IndexOf("M2") == 0) || ((strLine.ToUpper().IndexOf("N") == 0) && (strLine.ToUpper().Contains(" M2")) && (strLine.Trim().ToUpper().IndexOf("M2") == (strLine.Length - 2))))
                            {
                                bVarFound = false;
                                sw.WriteLine(" ");
                                break;
                            }

                            if ((strLine.ToUpper().IndexOf("M02") == 0) || ((strLine.ToUpper().IndexOf("N") == 0) && (strLine.ToUpper().Contains(" M02")) && (strLine.Trim().ToUpper().IndexOf("M02") == (strLine.Length - 3))))
                            {
                                bVarFound = false;
                                sw.WriteLine(" ");
                                break;
                            }
                            if ((strLine.ToUpper().IndexOf("M30") == 0) || ((strLine.ToUpper().IndexOf("N") == 0) && (strLine.ToUpper().Contains(" M30")) && (strLine.Trim().ToUpper().IndexOf("M30") == (strLine.Length - 3))))
                            {
                                bVarFound = false;
                                sw.WriteLine(" ");
                                break;
                            }

                            // For RET, the same end rule applies, and any ';' must also come after
                            // " RET". In "RET ;x" the text " RET" is not found (index -1), so the
                            // ';' at 4 passes and the block ends.
                            if ((strLine.ToUpper().IndexOf("RET") == 0) || ((strLine.ToUpper().IndexOf("N") == 0) && (strLine.ToUpper().Contains(" RET")) && (strLine.Trim().ToUpper().IndexOf("RET") == (strLine.Length - 3))))
                            {
                                if ((strLine.Contains(";")))
                                {
                                    if (strLine.IndexOf(";") > strLine.ToUpper().IndexOf(" RET"))
                                    {
                                        bVarFound = false;
                                        sw.WriteLine(" ");
                                        break;
                                    }
                                }
                                else
                                {
                                    bVarFound = false;
                                    sw.WriteLine(" ");
                                    break;
                                }

                            }
                        }
                        else
                        {
                            // For the OEM name tested here, six pairs get a leading ';': a DEFINE
                            // of DBI_, DBNCI_, DBR_ or DBO_ on $A_DBB[, DBR_ on $A_DBR[, and DBO_
                            // on $A_DBW[. Other lines are copied unchanged. Lines that took the
                            // marker branch above are never commented out this way.
                            if (MachineDlg.strOEMName == "Grob")
                            {
                                GrobDBVar = false;
                                if (strLine.ToUpper().IndexOf("DEFINE DBI_") != -1 && strLine.ToUpper().IndexOf("$A_DBB[") != -1)
                                {
                                    GrobDBVar = true;
                                }

                                if (strLine.ToUpper().IndexOf("DEFINE DBNCI_") != -1 && strLine.ToUpper().IndexOf("$A_DBB[") != -1)
                                {
                                    GrobDBVar = true;
                                }

                                if (strLine.ToUpper().IndexOf("DEFINE DBR_") != -1 && strLine.ToUpper().IndexOf("$A_DBB[") != -1)
                                {
                                    GrobDBVar = true;
                                }

                                if (strLine.ToUpper().IndexOf("DEFINE DBO_") != -1 && strLine.ToUpper().IndexOf("$A_DBB[") != -1)
                                {
                                    GrobDBVar = true;
                                }

                                if (strLine.ToUpper().IndexOf("DEFINE DBR_") != -1 && strLine.ToUpper().IndexOf("$A_DBR[") != -1)
                                {
                                    GrobDBVar = true;
                                }

                                if (strLine.ToUpper().IndexOf("DEFINE DBO_") != -1 && strLine.ToUpper().IndexOf("$A_DBW[") != -1)
                                {
                                    GrobDBVar = true;
                                }

                                if (GrobDBVar)
                                {
                                    sw.WriteLine(";" + strLine);
                                }
                                else
                                {
                                    sw.WriteLine(strLine);
                                }
                            }
                            else
                            {
                                sw.WriteLine(strLine);
                                // For this OEM with the radio button checked, the last "DEFINE TC
                                // AS " line seen sets strBRARIVEL_CTX_TC_Name. The line must also
                                // contain "TC_", in any case. The name is everything from the
                                // first "TC_" to the end, so "DEFINE TC AS TC_A" gives "TC_A".
                                if (MachineDlg.strOEMName == "BRARIVEL")
                                {
                                    if (BRARIVELForm.rbCTX_NTX.Checked)
                                    {
                                        if (strLine.ToUpper().IndexOf("DEFINE TC AS ") != -1 && strLine.ToUpper().IndexOf("TC_") != -1)
                                        {

                                            MachineDlg.strBRARIVEL_CTX_TC_Name = strLine.Substring(strLine.ToUpper().IndexOf("TC_")).Trim();
                                        }
                                    }

                                }
                            }
                        }
                    }
                }
            }
            // The writer buffers its output, so the file content is complete only once it is
            // closed here.
            sw.Close();
            sw.Dispose();

            sReader.Close();
            sReader.Dispose();
        }

        /// <summary>
        /// Lists block names from the archive's directory lines, in archive order. The two prefixes
        /// can never both match one line, since one starts with 'D' and the other with '\'. A name
        /// listed twice is added twice, and lines of 80 characters or more are skipped.
        /// </summary>
        public static void FindGUDFiles()
        {
            StreamReader sReader = new StreamReader(MachineDlg.strARCFile, System.Text.Encoding.Default);

            string strLine = "";
            while (!sReader.EndOfStream)
            {
                strLine = sReader.ReadLine();
                if (strLine.IndexOf("DEF.DIR\\") == 0 && strLine.Length < 80)
                {
                    strGUDFiles.Add(strLine.Substring(strLine.LastIndexOf("\\") + 1));
                }

                if (strLine.IndexOf("\\DEF.DIR\\") == 0 && strLine.Length < 80)
                {
                    strGUDFiles.Add(strLine.Substring(strLine.LastIndexOf("\\") + 1));
                }

            }
            sReader.Close();
            sReader.Dispose();
        }

        /// <summary>
        /// Opens cfg\&lt;strNXVersion&gt;\&lt;sFilename&gt; under the application path in a text
        /// editor. The editor is the program named in the EDITOR environment variable when that is
        /// set, and otherwise WordPad under the ProgramFiles folder. An EDITOR value that is not an
        /// existing file stops with a message, and nothing is opened.
        /// </summary>
        public static void OpenFile(string sFilename)
        {
            MachineDlg MyMachine = new MachineDlg();
            string strFile = "";
            string strEditor = "";
            System.Diagnostics.Process myProcess = new System.Diagnostics.Process();
            if ((!string.IsNullOrEmpty(System.Environment.GetEnvironmentVariable("EDITOR"))) && (System.IO.File.Exists(System.Environment.GetEnvironmentVariable("EDITOR")) != true))
            {
                MessageBox.Show("The environment variable EDITOR contains an invalid path!");

            }
            else
            {
                if (System.IO.File.Exists(MachineDlg.strAppPath + "\\cfg\\" + MachineDlg.strNXVersion + "\\" + sFilename))
                {
                    if (string.IsNullOrEmpty(System.Environment.GetEnvironmentVariable("EDITOR")))
                    {
                        // Both paths are wrapped in quotes so that folders with spaces stay one
                        // argument.
                        strEditor = "\"" + System.Environment.GetEnvironmentVariable("ProgramFiles") + "\\Windows NT\\Accessories\\wordpad.exe\"";
                        strFile = "\"" + MachineDlg.strAppPath + "\\cfg\\" + MachineDlg.strNXVersion + "\\" + sFilename + "\"";
                    }
                    else
                    {
                        strEditor = "\"" + System.Environment.GetEnvironmentVariable("EDITOR") + "\"";
                        strFile = "\"" + MachineDlg.strAppPath + "\\cfg\\" + MachineDlg.strNXVersion + "\\" + sFilename + "\"";
                    }
                    myProcess.StartInfo.FileName = strEditor;

                    myProcess.StartInfo.Arguments = strFile;
                    // Process.Start returns without waiting for the editor to close.
                    myProcess.Start();
                }
                else
                {
                    MessageBox.Show("File " + MachineDlg.strAppPath + "\\cfg\\" + MachineDlg.strNXVersion + "\\" + sFilename + " does not exist!");
                }
            }

        }

        /// <summary>
        /// Uses the same EDITOR check as OpenFile, for a file directly under cfg with no version
        /// folder. An invalid EDITOR value or a missing file shows a message.
        /// </summary>
        public static void OpenFile_NoVersion(string sFilename)
        {
            MachineDlg MyMachine = new MachineDlg();
            string strFile = "";
            string strEditor = "";
            System.Diagnostics.Process myProcess = new System.Diagnostics.Process();
            if ((!string.IsNullOrEmpty(System.Environment.GetEnvironmentVariable("EDITOR"))) && (System.IO.File.Exists(System.Environment.GetEnvironmentVariable("EDITOR")) != true))
            {
                MessageBox.Show("The environment variable EDITOR contains an invalid path!");

            }
            else
            {
                if (System.IO.File.Exists(MachineDlg.strAppPath + "\\cfg\\" + sFilename))
                {
                    if (string.IsNullOrEmpty(System.Environment.GetEnvironmentVariable("EDITOR")))
                    {
                        strEditor = "\"" + System.Environment.GetEnvironmentVariable("ProgramFiles") + "\\Windows NT\\Accessories\\wordpad.exe\"";
                        strFile = "\"" + MachineDlg.strAppPath + "\\cfg\\" + sFilename + "\"";
                    }
                    else
                    {
                        strEditor = "\"" + System.Environment.GetEnvironmentVariable("EDITOR") + "\"";
                        strFile = "\"" + MachineDlg.strAppPath + "\\cfg\\" + sFilename + "\"";
                    }

                }
                else
                {
                    MessageBox.Show("File " + MachineDlg.strAppPath + "\\cfg\\" + MachineDlg.strNXVersion + "\\" + sFilename + " does not exist!");
                }
            }

        }

        /// <summary>
        /// Builds the variable table from the extracted block files. Files in AddDEFFiles are first
        /// copied into subprog, *.DEF names without '_' are recorded in MachineDlg.strGUD2INIFiles,
        /// and the head of each DEF line is collected and parsed. Nothing happens if there is no
        /// subprog folder next to strSelectedFile.
        /// </summary>
        public static void CreateVariablesList()
        {
            string strLine;

            int m = 0;
            int nGUD2INIFiles = 0;

            if (!System.IO.Directory.Exists(Directory.GetParent(MachineDlg.strSelectedFile) + "\\subprog")) return;

            if (Directory.Exists(Directory.GetParent(MachineDlg.strSelectedFile) + "\\AddDEFFiles"))
            {
                foreach (string strFile in System.IO.Directory.GetFiles(Directory.GetParent(MachineDlg.strSelectedFile) + "\\AddDEFFiles"))
                {
                    string fileName = Path.GetFileName(strFile);
                    // Copied names are upper-cased, and File.Copy is told to overwrite, so an
                    // added file replaces an extracted file of the same name.
                    File.Copy(strFile, Directory.GetParent(MachineDlg.strSelectedFile) + "\\subprog\\" + fileName.ToUpper(), true);
                }
            }

            // Both extracted and added files are picked up here, because the copy runs first.
            string[] strDEFFiles = Directory.GetFiles(Directory.GetParent(MachineDlg.strSelectedFile) + "\\subprog\\", "*.DEF");
            foreach (string f in strDEFFiles)
            {
                string strDEFFile = Path.GetFileNameWithoutExtension(f);
                // Only names without an underscore are recorded. Their count goes to
                // nGUD2INIFilesCount, and array slots past it keep whatever they held.
                if (strDEFFile.Contains("_") == false)
                {
                    MachineDlg.strGUD2INIFiles[nGUD2INIFiles] = strDEFFile;
                    nGUD2INIFiles++;

                }
            }
            MachineDlg.nGUD2INIFilesCount = nGUD2INIFiles;


            m = 0;
            while (m < strDEFFiles.Count())
            {
                Console.WriteLine(strDEFFiles[m]);
                StreamReader sReader = new StreamReader(strDEFFiles[m]);
                strLine = sReader.ReadLine();
                while (strLine != null)
                {


                    // From a DEF line that is not REDEF nor behind a ';', the text from "DEF " up to
                    // the first ';', then up to the first '=', is kept in upper case. Example: "DEF
                    // NCK INT A=5 ;x" becomes "DEF NCK INT A". Cutting at ';' first means an '='
                    // inside a comment has no effect.
                    if ((strLine.ToUpper().Contains("DEF ") && (-1 == strLine.ToUpper().IndexOf("REDEF ")) && !strLine.Substring(0, strLine.ToUpper().IndexOf("DEF ")).Contains(";")))
                    {
                        if ((strLine.ToUpper().IndexOf("DEF ") != -1)) strLine = strLine.Substring(strLine.ToUpper().IndexOf("DEF ")).Trim();
                        if (strLine.IndexOf(";") != -1) strLine = strLine.Substring(0, strLine.IndexOf(";")).Trim();
                        if (strLine.IndexOf("=") != -1) strLine = strLine.Substring(0, strLine.IndexOf("=")).Trim();
                        // Heads keep the scope and type words, because AddVariablesToGUDList
                        // expects the first name at word 3.
                        strVarList.Add(strLine.ToUpper());
                        Console.WriteLine(strLine.ToUpper());
                    }
                    strLine = sReader.ReadLine();
                }

                sReader.Close();



                m++;
            }
            // All heads gathered so far are parsed, including those left from earlier calls, and
            // then the whole table is written to the log.
            AddVariablesToGUDList(strVarList);
            WriteDebugGUDVariables();

        }

        /// <summary>
        /// Adds the variables of a definition list chosen by the item selected in
        /// OEMForm.SMACPGUD_Version. Each PGUD method fills a MachineDlg list, which is then read
        /// here. If the selected text matches none of the five items, the list stays empty and
        /// nothing is added.
        /// </summary>
        public static void ExpandVariablesList()
        {
            int m = 0;
            string strLine;

            List<string> result = new List<string>();
            List<string> strGUDVarList = new List<string>();

            if ((OEMForm.SMACPGUD_Version.SelectedItem.ToString() == "04.07.62 (NX11.0 and later)"))
            {
                PGUD.PGUD_040762();
                m = MachineDlg.nPGUD040762Count;
                strGUDVarList = MachineDlg.strPGUD_040762;
            }

            if ((OEMForm.SMACPGUD_Version.SelectedItem.ToString() == "04.05.65"))
            {
                PGUD.PGUD_040565();
                m = MachineDlg.nPGUD040565Count;
                strGUDVarList = MachineDlg.strPGUD_040565;
            }


            if ((OEMForm.SMACPGUD_Version.SelectedItem.ToString() == "04.04.23 (NX8.5 to NX11.0)"))
            {
                PGUD.PGUD_040423();
                m = MachineDlg.nPGUD040423Count;
                strGUDVarList = MachineDlg.strPGUD_040423;
            }

            // Two items with different labels load the same list.
            if ((OEMForm.SMACPGUD_Version.SelectedItem.ToString() == "04.04.23 (NX9.0, NX8.5)"))
            {
                PGUD.PGUD_040423();
                m = MachineDlg.nPGUD040423Count;
                strGUDVarList = MachineDlg.strPGUD_040423;
            }

            if ((OEMForm.SMACPGUD_Version.SelectedItem.ToString() == "02.06.57 (NX8.0)"))
            {
                PGUD.PGUD_020657();
                m = MachineDlg.nPGUD020657Count;
                strGUDVarList = MachineDlg.strPGUD_020657;
            }


            // Lines starting with ';' are skipped. Each kept head runs from "DEF " to just before
            // the first '=', so "DEF NCK INT A=5" gives "DEF NCK INT A". Unlike in
            // CreateVariablesList, the head is neither trimmed nor cut at ';'.
            foreach (string line in strGUDVarList)
            {
                if (line.IndexOf(";") != 0)
                {
                    if ((line.ToUpper().Contains("DEF ") && (-1 == line.ToUpper().IndexOf("REDEF "))))
                    {
                        strLine = line.Substring(line.IndexOf("DEF "));
                        if (strLine.Contains("=")) strLine = strLine.Substring(0, strLine.IndexOf("="));
                        result.Add(strLine);
                    }
                }
            }
            AddVariablesToGUDList(result);

        }

        /// <summary>
        /// Finds a machine axis name in MN_AXCONF_MACHAX_NAME by linear search over indexes 1 to
        /// 31; index 0 is never compared. If nothing matches, it returns 32.
        /// </summary>
        public static int getJointNumber(string strJointName)
        {
            int n = 1;
            while (n < 32 && MachineDlg.MN_AXCONF_MACHAX_NAME[n] != strJointName)
            {
                n++;
            }
            return n;
        }

        /// <summary>
        /// Looks up a name by index, so "3" returns entry 3. A non-numeric string makes int.Parse
        /// throw, and an index outside the array throws as well.
        /// </summary>
        public static string getJointName(string strJointNumber)
        {
            return MachineDlg.MN_AXCONF_MACHAX_NAME[int.Parse(strJointNumber)];
        }

        /// <summary>
        /// Adds a line to the list of channel 1 to 8 unless that list already holds it, so each
        /// line appears at most once per channel. Any other channel number is ignored.
        /// </summary>
        public static void WriteChannel(int nChanno, string sLine)
        {
            switch (nChanno)
            {
                case 1:
                    if (!MachineDlg.lChannel1.Contains(sLine)) MachineDlg.lChannel1.Add(sLine);
                    break;
                case 2:
                    if (!MachineDlg.lChannel2.Contains(sLine)) MachineDlg.lChannel2.Add(sLine);
                    break;
                case 3:
                    if (!MachineDlg.lChannel3.Contains(sLine)) MachineDlg.lChannel3.Add(sLine);
                    break;
                case 4:
                    if (!MachineDlg.lChannel4.Contains(sLine)) MachineDlg.lChannel4.Add(sLine);
                    break;
                case 5:
                    if (!MachineDlg.lChannel5.Contains(sLine)) MachineDlg.lChannel5.Add(sLine);
                    break;
                case 6:
                    if (!MachineDlg.lChannel6.Contains(sLine)) MachineDlg.lChannel6.Add(sLine);
                    break;
                case 7:
                    if (!MachineDlg.lChannel7.Contains(sLine)) MachineDlg.lChannel7.Add(sLine);
                    break;
                case 8:
                    if (!MachineDlg.lChannel8.Contains(sLine)) MachineDlg.lChannel8.Add(sLine);
                    break;
                default:
                    break;
            }

        }

        /// <summary>
        /// Writes the table to debug\GUDVarList.log next to strSelectedFile, overwriting any
        /// earlier log, one entry per line. Writing stops at the first null name or after 2000
        /// entries. Array names already end in '[', so the highest non-zero size slot sets how many
        /// sizes follow: "B[" with sizes 3 and 4 is written as "B[3,4]". A name whose slots are all
        /// zero is written alone.
        /// </summary>
        public static void WriteDebugGUDVariables()
        {
            int m = 0;

            if (!System.IO.Directory.Exists(Directory.GetParent(MachineDlg.strSelectedFile) + "\\debug"))
            {
                System.IO.Directory.CreateDirectory(Directory.GetParent(MachineDlg.strSelectedFile) + "\\debug");
            }
            StreamWriter sw = new StreamWriter(Directory.GetParent(MachineDlg.strSelectedFile) + "\\debug\\GUDVarList.log");

            while (MachineDlg.strGUDVariables[m] != null && m < 2000)
            {
                if (MachineDlg.nGUDArrayVariables[m, 3] != 0)
                {
                    sw.WriteLine(MachineDlg.strGUDVariables[m] + MachineDlg.nGUDArrayVariables[m, 1].ToString() + "," + MachineDlg.nGUDArrayVariables[m, 2].ToString() + "," + MachineDlg.nGUDArrayVariables[m, 3].ToString() + "]");
                }
                else
                {
                    if (MachineDlg.nGUDArrayVariables[m, 2] != 0)
                    {
                        sw.WriteLine(MachineDlg.strGUDVariables[m] + MachineDlg.nGUDArrayVariables[m, 1].ToString() + "," + MachineDlg.nGUDArrayVariables[m, 2].ToString() + "]");
                    }
                    else
                    {
                        if (MachineDlg.nGUDArrayVariables[m, 1] != 0)
                        {
                            sw.WriteLine(MachineDlg.strGUDVariables[m] + MachineDlg.nGUDArrayVariables[m, 1].ToString() + "]");
                        }
                        else
                        {

                            sw.WriteLine(MachineDlg.strGUDVariables[m]);
                        }

                    }
                }
                m++;
            }
            sw.Close();
        }

        /// <summary>
        /// Parses heads of the form "DEF scope type names..." split on spaces. Heads of three words
        /// or fewer are skipped, and word 3 is the first name. Names go to
        /// MachineDlg.strGUDVariables at nGUDVariableCount, array sizes go through
        /// AddGUDArrayVariables, and nGUDVariables is set to the new count at the end.
        /// </summary>
        public static void AddVariablesToGUDList(List<string> strGUDVarList)
        {
            int m = 3;
            string strSubword = "";
            char[] delimiterChars = { ' ' };

            foreach (string strGUDVar in strGUDVarList)
            {
                // Empty entries are dropped, so repeated spaces do not shift word positions: "DEF
                // NCK INT A" still has A at word 3.
                words = strGUDVar.Split(delimiterChars, StringSplitOptions.RemoveEmptyEntries);
                if (words.Count() > 3)
                {
                    // "]," in the first name means several declarations follow, e.g. "A[2],
                    // B[3, 4], C". From word 3 on, an array's sizes split by spaces are joined
                    // again, and text before "]," and any word with "]" is treated as an array.
                    // Other words are scalars, cut at their ','. Text after "]," or that ',' is
                    // read as the next word, so "A[2],B" gives A and B.
                    if (words[3].Contains("],"))
                    {
                        while (m < words.Count())
                        {
                            // An array whose sizes were split by spaces is rebuilt by joining
                            // words until one holds ']'. For example, "B[3," and "4],C" become
                            // "B[3,4],C", and m moves to the joined word.
                            while (words[m].Contains("[") && !words[m].Contains("]") && m + 1 < words.Count())
                            {
                                words[m + 1] = words[m] + words[m + 1];
                                m++;
                            }
                            strSubword = "";
                            // The text before "]," is stored as an array, and what follows is kept
                            // to be parsed on the next pass.
                            if (words[m].Contains("],"))
                            {
                                strSubword = words[m].Substring(words[m].IndexOf("],") + 2);
                                words[m] = words[m].Substring(0, words[m].IndexOf("],"));
                                AddGUDArrayVariables(words[m]);
                            }
                            else
                            {
                                if (words[m].Contains("]"))
                                {
                                    AddGUDArrayVariables(words[m]);
                                }
                                else
                                {
                                    // A scalar followed by ',' in the same word, as in "C,D", is
                                    // cut at the comma, and the rest becomes the next word to
                                    // parse.
                                    if (words[m].Contains(","))
                                    {
                                        strSubword = words[m].Substring(words[m].IndexOf(",") + 1);
                                        words[m] = words[m].Substring(0, words[m].IndexOf(","));
                                    }

                                    if (!VariableExistsInArray(words[m]))
                                    {
                                        MachineDlg.strGUDVariables[nGUDVariableCount] = words[m];
                                        Console.WriteLine(words[m]);
                                        nGUDVariableCount++;
                                    }
                                }

                            }
                            // While leftover text exists after a cut, it replaces the current word
                            // and is parsed again before m moves on; this is how one word yields
                            // several names.
                            if (strSubword == "") m++;
                            else words[m] = strSubword;
                        }
                    }
                    else
                    {
                        // For a single array declaration, word 3 is joined with up to two
                        // following words by spaces, so "B[3," and "4]" give "B[3, 4]". int.Parse
                        // later accepts the space before 4.
                        if (words[3].Contains("["))
                        {
                            wordsPart = words[3].Split(new Char[] { ',', '[', ']' }, StringSplitOptions.RemoveEmptyEntries);
                            strSubword = words[3];
                            if (words.Length > 4) strSubword = strSubword + " " + words[4];
                            if (words.Length > 5) strSubword = strSubword + " " + words[5];
                            AddGUDArrayVariables(strSubword);

                        }
                        else
                        {
                            // This handles comma-separated scalars, e.g. "A,B," followed by "C".
                            // Every name from word 3 and the words after it is stored, split at
                            // ',' and with ';' removed. This path does not check for duplicates.
                            if (words[3].Contains(","))
                            {
                                wordsPart = words[3].Split(new Char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
                                foreach (string strSub in wordsPart)
                                {
                                    MachineDlg.strGUDVariables[nGUDVariableCount] = strSub.Trim();
                                    nGUDVariableCount++;
                                }
                                for (int m2 = 4; m2 < words.Length; m2++)
                                {
                                    foreach (string strSub in words[m2].Replace(";", "").Split(new Char[] { ',' }, StringSplitOptions.RemoveEmptyEntries))
                                    {
                                        MachineDlg.strGUDVariables[nGUDVariableCount] = strSub.Trim();
                                        nGUDVariableCount++;
                                    }
                                }
                            }
                            else
                            {
                                // A single scalar name is stored only if no entry with that name
                                // exists, either bare or with '['.
                                if (!VariableExistsInArray(words[3]))
                                {
                                    MachineDlg.strGUDVariables[nGUDVariableCount] = words[3].Trim();
                                    nGUDVariableCount++;
                                }

                            }
                        }
                    }
                }
                // m starts again at word 3 for the next head.
                m = 3;
            }
            MachineDlg.nGUDVariables = nGUDVariableCount;
        }

        /// <summary>
        /// The stored name gets a trailing '[' to mark it as an array, and its sizes go into slots
        /// 1 to 3 of nGUDArrayVariables; slot 0 is not used. The comma count gives the dimension
        /// count: "B[3,4" has one comma, so it has two sizes, 3 and 4. A size that is missing or
        /// does not parse as an integer is stored as 100. With three or more commas, nothing is
        /// stored and nGUDVariableCount does not move.
        /// </summary>
        public static void AddGUDArrayVariables(string word)
        {
            bool bExists = false;

            // Splitting on ',', '[' and ']' with empty parts removed gives the name first and then
            // the sizes: "B[3, 4" yields B, 3 and " 4".
            wordsPart = word.Split(new Char[] { ',', '[', ']' }, StringSplitOptions.RemoveEmptyEntries);
            // If the name is already stored, bare or as an array, the call does nothing, so the
            // sizes of the first declaration win.
            bExists = VariableExistsInArray(wordsPart[0]);
            if (!bExists)
            {
                int nCommas = NumberOfChar(word, ",");
                Console.WriteLine(word);
                // With no size text at all, as in "A[", wordsPart has only one element. The
                // resulting index error is caught in the same way as a parse error.
                if (nCommas == 0)
                {
                    MachineDlg.strGUDVariables[nGUDVariableCount] = wordsPart[0] + "[";
                    try
                    {
                        MachineDlg.nGUDArrayVariables[nGUDVariableCount, 1] = int.Parse(wordsPart[1]);
                    }
                    catch (Exception)
                    {
                        MachineDlg.nGUDArrayVariables[nGUDVariableCount, 1] = 100;
                    }
                    Console.WriteLine(wordsPart[0]);
                    nGUDVariableCount++;
                }

                if (nCommas == 1) ///xxx[100,12]
                {
                    MachineDlg.strGUDVariables[nGUDVariableCount] = wordsPart[0] + "[";
                    try
                    {
                        MachineDlg.nGUDArrayVariables[nGUDVariableCount, 1] = int.Parse(wordsPart[1]);
                    }
                    catch (Exception)
                    {
                        MachineDlg.nGUDArrayVariables[nGUDVariableCount, 1] = 100;
                    }

                    try
                    {
                        MachineDlg.nGUDArrayVariables[nGUDVariableCount, 2] = int.Parse(wordsPart[2]);
                    }
                    catch (Exception)
                    {
                        MachineDlg.nGUDArrayVariables[nGUDVariableCount, 2] = 100;
                    }

                    Console.WriteLine(wordsPart[0]);
                    nGUDVariableCount++;
                }

                if (nCommas == 2) ///xxx[100,12,2]
                {
                    MachineDlg.strGUDVariables[nGUDVariableCount] = wordsPart[0] + "[";
                    try
                    {
                        MachineDlg.nGUDArrayVariables[nGUDVariableCount, 1] = int.Parse(wordsPart[1]);
                    }
                    catch (Exception)
                    {
                        MachineDlg.nGUDArrayVariables[nGUDVariableCount, 1] = 100;
                    }

                    try
                    {
                        MachineDlg.nGUDArrayVariables[nGUDVariableCount, 2] = int.Parse(wordsPart[2]);
                    }
                    catch (Exception)
                    {
                        MachineDlg.nGUDArrayVariables[nGUDVariableCount, 2] = 100;
                    }

                    try
                    {
                        MachineDlg.nGUDArrayVariables[nGUDVariableCount, 3] = int.Parse(wordsPart[3]);
                    }
                    catch (Exception)
                    {
                        MachineDlg.nGUDArrayVariables[nGUDVariableCount, 3] = 100;
                    }

                    Console.WriteLine(wordsPart[0]);
                    nGUDVariableCount++;
                }
            }
        }

        /// <summary>
        /// Scans strGUDVariables in order up to the first null entry. A word matches a stored name
        /// equal to its trimmed text or to that text plus '[', so "B" is found when "B[" is stored.
        /// The comparison is case-sensitive.
        /// </summary>
        public static bool VariableExistsInArray(string word)
        {
            int m = 0;
            while (MachineDlg.strGUDVariables[m] != null)
            {
                if (MachineDlg.strGUDVariables[m] == word.Trim() || MachineDlg.strGUDVariables[m] == word.Trim() + "[")
                {
                    return true;
                }
                m++;
            }
            return false;

        }

        /// <summary>
        /// Counts the characters of MyString that equal Zeichen. Each character is compared as a
        /// one-character string, so a Zeichen of any other length never matches. "B[3,4" with ","
        /// gives 1.
        /// </summary>
        public static int NumberOfChar(string MyString, string Zeichen)
        {
            int n = 0;
            for (int i = 0; i < MyString.Length; i++)
                if (MyString[i].ToString() == Zeichen)
                {
                    n++;
                }
            return n;
        }
    }
}
