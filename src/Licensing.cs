/*
 * Decides whether the program may run by looking for a license in three places in turn: a local
 * encrypted node-locked file, a text file fetched from a web server, and a local encrypted demo
 * file. LicenseCheck first fills the static fields for processor ID, adapter MAC addresses,
 * computer name and user name, and both checkers compare against them, so those fields must be set
 * first. Each source is split into lines, and "KEY: value" lines are parsed into shared static
 * fields. MODE entries go into a list control on the first open form. Computer name, user name,
 * processor ID, MAC address and expiry date are then tested in that order, and each test runs only
 * if the ones before it passed.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.IO;
using System.Security.Cryptography;
using System.Management;
using System.Net.NetworkInformation;
using System.Runtime.InteropServices;
using System.Net;

namespace ARC2MCF
{
    public class Licensing
    {
        /// <summary>
        /// The as cast gives null when the first open form is not an OEM, so every MODE line
        /// depends on that form being open and of that type when this class is first touched.
        /// </summary>
        public static OEM OEMForm = Application.OpenForms[0] as OEM;

        /// <summary>
        /// Shared result flag: each checker overwrites it at every stage, and CheckLicenseFile
        /// returns its current value when it has no file to read.
        /// </summary>
        public static bool bLicenseCheck = false;
        public static string HWIDToCheck;

        public static string HWID=null;
        public static string[] strComputerNameList;
        public static string[] strMACAdress;
        public static int u=0;
        public static int nCounter = 0;
        public static string[] strHWID;
        public static bool bLicenseCheckMAC = false;
        public static bool bLicenseCheckComputerName = false;
        public static bool bLicenseCheckHWID = false;
        public static bool bLicenseLoginName = false;
        public static bool bLicenseCheckExpDate = false;
        public static bool bCheckInternetConnection = false;
        public static string[] strLoginName;
        public static string strExpirationDate = null;
        public static DateTime dExpirationDate;
        public static string[] strMode;
        public static string strings;
        public static string strProcessorID = null;
        public static int nIndex;
        public static string strFileComputername;
        public static string strFileUsername;
        public static string strFileHWID;
        public static string strFileExpiryDate;
        public static string strFileMode;
        /// <summary>
        /// MAC strings of this machine, filled by CollectPCProperties; the checkers pass when any
        /// one of them appears in strFileMACAddress.
        /// </summary>
        public static List<string> strNetworkAdapter = new List<string>();
        /// <summary>
        /// Upper-cased MAC addresses collected from every MAC line of the license text that was
        /// parsed.
        /// </summary>
        public static List<string> strFileMACAddress = new List<string>();
        /// <summary>
        /// Raw license lines; both CheckServerLicense and CheckLicenseFile append to this list and
        /// then parse it.
        /// </summary>
        public static List<string> LicenseArgs = new List<string>();

        public static bool bLicenseCheckFile = false;
        public static bool bLicenseCheckDemo = false;
        public static bool bLicenseCheckServer = false;
        public static string strMachineToolList_File;
        public static string strMachineToolList_Demo;
        public static string strMachineToolList_Server;

        public static string strLicenseFileData;
        public static string strFileExpiryDateDemo;
        public static string[] strLicenseMode;
        public static string strComputername;
        public static string strUsername;

        public static string[] words;
        public static bool siteResponds = false;

        /// <summary>
        /// Returns true as soon as one source passes, and tries them in a fixed order: node-locked
        /// local file, then the server file, then the demo file.
        /// </summary>
        public static bool LicenseCheck()
        {
            // COLLECT HWID AND MAC-ADDRESSES FROM CURRENT MACHINE
            CollectPCProperties();

            // COLLECT MACHINE NAME AND USERNAME FROM CURRENT MACHINE
            strComputername = Environment.GetEnvironmentVariable("COMPUTERNAME");
            // Spaces become underscores so the name fits the license file name pattern and matches
            // the server file's user name, which is normalised the same way.
            strUsername = Environment.GetEnvironmentVariable("USERNAME");
            if (strUsername.Contains(" "))
                strUsername = strUsername.Replace(" ", "_");

            // NODLOCKED LICENSE FILE (LOCALLY)
            bLicenseCheck = CheckLicenseFile("Nodelocked");

            // Returning here keeps the server and demo checks from running, and from adding more
            // MODE items, once the local file passes.
            if (bLicenseCheck)
                return bLicenseCheck;

            else
            {
                // NODLOCKED LICENSE FILE (SERVER)
                if (!bLicenseCheck)
                {
                    // Uses the same computer and user names, so it looks for the file
                    // COMPUTERNAME_username.txt under the license path on the server.
                    bLicenseCheck = CheckServerLicense("license.example", "http://license.example/");
                    WriteDebugLog("Server2: Valid License = " + bLicenseCheck.ToString());
                }

                // DEMO LICENSE FILE (LOCALLY)
                if (!bLicenseCheck)
                {
                    // The demo file is tried only after both node-locked sources have failed.
                    bLicenseCheck = CheckLicenseFile("Demo");
                    WriteDebugLog("Demo: Valid License = " + bLicenseCheck.ToString());
                }


                return bLicenseCheck;
            }
        }

        /// <summary>
        /// Builds the file name, pings the host, checks that a network is up, probes the URL,
        /// downloads the text, parses it and then runs the identity and expiry checks. For example,
        /// computer "ws01" and user "Jo_Doe" give "WS01_jo_doe.txt".
        /// </summary>
        public static bool CheckServerLicense(string server, string link)
        {
            int i = 0;
            bLicenseCheck = false;
            int j = 0;
            // The name is kept in MachineDlg.strLicenseFile and also used in the messages below.
            MachineDlg.strLicenseFile = strComputername.ToUpper() + "_" + strUsername.ToLower() + ".txt";

            // This is a process-wide setting, so it applies to the probe and download below and to
            // any later web request in the process.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12;

            // Ping's the remote host
            // Create a ping object
            Ping myPing = new Ping();

            PingReply reply;
            try
            {
                // Only an exception from Send ends the check here; the reply's status is not
                // examined.
                reply = myPing.Send(server);
            }
            catch (System.Exception e)
            {
                return false;
            }


            

            // If no network interface is up, the check returns false before any HTTP request is
            // made.
            bool ok1 = NetworkInterface.GetIsNetworkAvailable();
            if (!ok1)
            {
                Console.WriteLine("Network is not detected!");
                return false;
            }

            // Check if License File is available on webserver
            try
            {
                // GetResponse throws a WebException for an error status such as 404, so a missing
                // file returns false here before the download.
                HttpWebRequest request = (HttpWebRequest)WebRequest.Create(link + "license/" + MachineDlg.strLicenseFile);
                HttpWebResponse response = (HttpWebResponse)request.GetResponse();
                response.Close();
            }
            catch (Exception e1)
            {
                WriteDebugLog("License file is not available on Server " + link);
                return false;
            }

            WebClient wc = new WebClient();

            string downloadstring = "";
            try
            {
                string ServerSetup = link + "license/" + MachineDlg.strLicenseFile;
                // The same URL is fetched a second time, now as the text to be parsed.
                downloadstring = wc.DownloadString(ServerSetup);

                WriteDebugLog("    " + link);
                Console.WriteLine(downloadstring);
                strMachineToolList_Server = downloadstring;
            }
            catch (Exception e1)
            {
                WriteDebugLog("Server License Information");
                // Only the messages "1" and "7" show a box. Any other exception falls through with
                // downloadstring still empty, and the empty check below then rejects it.
                if (e1.Message == "1")
                {
                    MessageBox.Show("Server is not available!", "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    WriteDebugLog("   Server is not available!");
                    return false;
                }
                else if (e1.Message == "7")
                {
                    MessageBox.Show("License file " + MachineDlg.strLicenseFile + " is not available!", "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    WriteDebugLog("    License file " + MachineDlg.strLicenseFile + " is not available on server!");
                    return false;
                }
            }

            // An empty body ends the check with a message rather than being parsed.
            if (downloadstring == "")
            {
                MessageBox.Show("License file has no information!", "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                WriteDebugLog("   License file has no information!");
                return false;
            }
            else
            {
                // READ EACH LINE OF THE LICENSE FILE AND STORE THE VALUES IN DIFFERENT VARIABLES
                if (downloadstring.Contains("\r\n"))
                {
                    words = downloadstring.Split(new string[] { "\r\n" }, StringSplitOptions.RemoveEmptyEntries);
                }
                else
                {
                    if (downloadstring.Contains("\n"))
                    {
                        words = downloadstring.Split(new string[] { "\n" }, StringSplitOptions.RemoveEmptyEntries);
                    }
                }
                i = 0;
                while (i < words.Count())
                {
                    LicenseArgs.Add(words[i]);
                    i++;
                }

                i = 0;
                // read license file
                try
                {
                    foreach (string line in LicenseArgs)
                    {
                        {
                            // Each line is split into tokens on spaces, commas and tabs, so the
                            // key and its colon must form one token. For example, "HWID: ABC123"
                            // gives words[0] "HWID:" and words[1] "ABC123".
                            words = line.Split(new char[] { ' ', ',', '\t' }, StringSplitOptions.RemoveEmptyEntries);

                            if (words[0].Trim().ToUpper() == "COMPUTERNAME:")
                                strFileComputername = words[1].Trim();

                            // The user name is cut from the whole line rather than from tokens, so
                            // names with spaces survive. It is upper-cased and spaces become
                            // underscores: "Username: Jo Doe" gives "JO_DOE".
                            if (line.ToUpper().Contains("USERNAME:"))
                            {
                                strFileUsername = line.ToUpper().Replace("USERNAME:", "");
                                strFileUsername = strFileUsername.Trim();
                                strFileUsername = strFileUsername.Replace(" ", "_");
                            }

                            if (words[0].Trim().ToUpper() == "HWID:")
                                strFileHWID = words[1].Trim();

                            // Both spellings of the key are accepted, and the address is stored
                            // upper-cased so it can be compared with the upper-cased local
                            // adapters.
                            if (words[0].Trim().ToUpper() == "MAC-ADRESS:" || words[0].Trim().ToUpper() == "MAC-ADDRESS:")
                            {
                                if (!strFileMACAddress.Contains(words[1].Trim()))
                                    strFileMACAddress.Add(words[1].Trim().ToUpper());
                            }
                            if (words[0].Trim().ToUpper() == "EXP.-DATE:")
                                strFileExpiryDate = words[1].Trim();

                            // Every token after MODE: is added to the list once, skipping entries
                            // already present, and the first item is then selected.
                            if (words[0].Trim().ToUpper() == "MODE:")
                            {
                                i = 1;
                                while (i < words.Count())
                                {
                                    if (OEMForm.MachineToolBuilder.Items.IndexOf(words[i]) < 0)
                                        OEMForm.MachineToolBuilder.Items.Add(words[i]);

                                    i++;
                                }
                                if (OEMForm.MachineToolBuilder.Items.Count > 0)
                                    OEMForm.MachineToolBuilder.SelectedIndex = 0;
                            }
                        }
                    }
                }
                catch (Exception e)
                {

                }


                // From here each test is case-insensitive and runs only if the previous one left
                // bLicenseCheck true, so the first mismatch decides the result and is the only one
                // logged.
                if (strFileComputername.ToUpper() == strComputername.ToUpper())
                {
                    bLicenseCheck = true;
                    WriteDebugLog("    Computername: " + strFileComputername);
                }
                else
                {
                    bLicenseCheck = false;
                    WriteDebugLog(strFileComputername.ToUpper() + " <> " + strComputername.ToUpper());
                }

                if (bLicenseCheck)
                {
                    // The local name is normalised the same way as the file's user name, spaces to
                    // underscores, before the comparison.
                    if (strFileUsername.ToUpper() == strUsername.ToUpper().Replace(" ", "_"))
                    {
                        bLicenseCheck = true;
                        WriteDebugLog("    Username: " + strFileUsername);
                    }
                    else
                    {
                        bLicenseCheck = false;
                        WriteDebugLog(strFileUsername.ToUpper() + " <> " + strUsername.ToUpper());
                    }
                }

                if (bLicenseCheck)
                {
                    // strProcessorID comes from the first processor that CollectPCProperties
                    // found.
                    if (strFileHWID.ToUpper() == strProcessorID.ToUpper())
                    {
                        bLicenseCheck = true;
                        WriteDebugLog("    HWID: " + strFileHWID);
                    }
                    else
                    {
                        bLicenseCheck = false;
                        WriteDebugLog(strFileHWID.ToUpper() + " <> " + strProcessorID.ToUpper());
                    }
                }

                // This local hides the static strHWID array and only holds the matched MAC address
                // for the log.
                string strHWID = "";

                if (bLicenseCheck)
                {
                    bool bmac = false;
                    // Every local adapter is tested; one match is enough, and if several match,
                    // the last one is logged.
                    while (j < strNetworkAdapter.Count())
                    {
                        if (strFileMACAddress.Contains(strNetworkAdapter[j].ToUpper()))
                        {
                            bmac = true;
                            strHWID = strNetworkAdapter[j].ToUpper();
                        }
                        j++;
                    }
                    if (bmac)
                    {
                        bLicenseCheck = true;
                        WriteDebugLog("    MAC-Address: " + strHWID);
                    }
                    else
                    {
                        bLicenseCheck = false;
                        WriteDebugLog("    MAC-Address not found!"
                            );
                    }
                }


                if (bLicenseCheck)
                {
                    // The expiry date is tested only after all identity checks have passed;
                    // Expirationdate may also show its own message box.
                    bLicenseCheck = Expirationdate(strFileExpiryDate);
                    WriteDebugLog("    Expiry-Date: " + strFileExpiryDate);
                }

                return bLicenseCheck;
            }
        }

        /// <summary>
        /// "Nodelocked" reads StartupPath\COMPUTERNAME_username.enc and "Demo" reads
        /// ARC2MCF_DEMO.enc under MachineDlg.strAppPath. With any other value strAppPath stays
        /// empty, File.Exists("") is false, and the method returns whatever bLicenseCheck already
        /// holds.
        /// </summary>
        public static bool CheckLicenseFile(string LicenseType)
        {

            int i = 0;

            // OPEN LICENSE FILE
            string strAppPath = "";
            
            if (LicenseType == "Nodelocked")
            {
                strAppPath = Application.StartupPath + "\\" + strComputername.ToUpper() + "_" + strUsername.ToLower() + ".enc";
                if (File.Exists(strAppPath))
                {
                    WriteDebugLog("Nodelocked License Information");
                }
                else
                {
                    WriteDebugLog("Nodelocked license file is not available!");
                    return false;
                }
            }

            if (LicenseType == "Demo")
            { 
                strAppPath = MachineDlg.strAppPath + "\\ARC2MCF_DEMO.enc";
                if (File.Exists(strAppPath))
                {
                    WriteDebugLog("Demo License Information");
                }
                else
                { 
                    WriteDebugLog("Demo license file is not available!");
                    return false;
                }
            }
            if (File.Exists(strAppPath))
            { 
                // The same ASCII string supplies both the DES key and the IV, so the file only
                // decrypts with exactly these bytes.
                string sKey = "CHANGEME"; 

                DESCryptoServiceProvider DES = new DESCryptoServiceProvider(); 

                DES.Key = ASCIIEncoding.ASCII.GetBytes(sKey); 
                DES.IV = ASCIIEncoding.ASCII.GetBytes(sKey); 

                FileStream fs1 = new FileStream(strAppPath, FileMode.Open, FileAccess.Read); 
                ICryptoTransform desencrypt = DES.CreateDecryptor(); 
                CryptoStream cryptostreamDecr = new CryptoStream(fs1, desencrypt, CryptoStreamMode.Read); 

                // The file is decrypted while it is read, and the whole plaintext is loaded into
                // memory at once.
                string strLicenseText = new StreamReader(cryptostreamDecr).ReadToEnd();

                string strDecrypt = strLicenseText;

                int y = 0;

                // The text is split on Environment.NewLine, which is CRLF on Windows, so LF-only
                // text stays a single line.
                string[] words = strDecrypt.Split(new string[] { Environment.NewLine }, StringSplitOptions.RemoveEmptyEntries);

                y = 0;
                while (y < words.Count())
                {
                    LicenseArgs.Add(words[y]);
                    y++;
                }
                y = 0;
                foreach (string line in LicenseArgs)
                {
                    // The split is capped at 10 tokens, with the last one holding any remainder.
                    // Unlike the server parser, USERNAME here takes only the first token, so
                    // "Username: Jo Doe" gives "Jo".
                    words = line.Split(new string[] { " ", ",", "\t" }, 10, StringSplitOptions.RemoveEmptyEntries);
                    if (words[0].Trim().ToUpper() == "COMPUTERNAME:")
                    {
                        strFileComputername = words[1].Trim();
                    }
                    if (words[0].Trim().ToUpper() == "USERNAME:")
                    {
                        strFileUsername = words[1].Trim();
                    }
                    if (words[0].Trim().ToUpper() == "HWID:")
                    {
                        strFileHWID = words[1].Trim();
                    }

                    if (words[0].Trim().ToUpper() == "MAC-ADRESS:" || words[0].Trim().ToUpper() == "MAC-ADDRESS:")
                    {
                        if (!strFileMACAddress.Contains(words[1].Trim().ToUpper()))
                            strFileMACAddress.Add(words[1].Trim().ToUpper());
                    }
                    if (words[0].Trim().ToUpper() == "EXP.-DATE:")
                    {
                        strFileExpiryDate = words[1].Trim();
                    }
                    if (words[0].Trim().ToUpper() == "MODE:")
                    {
                        // A MODE line with no values adds "Default". Items are added without
                        // checking for duplicates, and the first one is selected.
                        if (words.Length == 1)
                        {
                            OEMForm.MachineToolBuilder.Items.Add("Default");
                        }
                        else
                        {
                            y = 1;
                            while (y < words.Count())
                            {
                                OEMForm.MachineToolBuilder.Items.Add(words[y]);
                                y++;
                            }
                        }
                        OEMForm.MachineToolBuilder.SelectedIndex = 0;
                    }
                }
                // Only node-locked files go through the identity checks; a demo file skips
                // straight to the expiry date.
                if (LicenseType == "Nodelocked")
                {
                    if (strFileComputername.ToUpper() == strComputername.ToUpper())
                    {
                        bLicenseCheck = true;
                        bLicenseCheckComputerName = true;
                    }
                    else
                    {
                        bLicenseCheck = false;
                        bLicenseCheckComputerName = false;
                    }
                    WriteDebugLog("    Computername: " + strFileComputername.ToUpper() + " ; " + strComputername.ToUpper() + " ; " + bLicenseCheckComputerName.ToString());

                    if (bLicenseCheck)
                    {
                        if (strFileUsername.ToUpper() == strUsername.ToUpper())
                        {
                            bLicenseCheck = true;
                            bLicenseLoginName = true;
                        }
                        else
                        {
                            bLicenseCheck = false;
                            bLicenseLoginName = false;
                        }
                        WriteDebugLog("    Username: " + strFileUsername.ToUpper() + " ; " + strUsername.ToUpper() + " ; " + bLicenseLoginName.ToString());
                    }

                    if (bLicenseCheck)
                    {
                        if (strFileHWID.ToUpper() == strProcessorID.ToUpper())
                        {
                            bLicenseCheck = true;
                            bLicenseCheckHWID = true;
                        }
                        else
                        {
                            bLicenseCheck = false;
                            bLicenseCheckHWID = false;
                        }
                        WriteDebugLog("    HWID: " + strFileHWID.ToUpper() + " ; " + strProcessorID.ToUpper() + " ; " + bLicenseCheckHWID.ToString());

                    }
                    // idx remembers the last matching adapter for the log line; if none match it
                    // stays 0, and the log shows the first adapter.
                    int idx = 0;
                    string strHWID = "";

                    if (bLicenseCheck)
                    {
                        bool bmac = false;
                        while (i < strNetworkAdapter.Count())
                        {
                            if (strFileMACAddress.Contains(strNetworkAdapter[i].ToUpper()))
                            {
                                bmac = true;
                                strHWID = strNetworkAdapter[i].ToUpper();
                                idx = i;
                            }
                            i++;
                        }
                        if (bmac)
                        {
                            bLicenseCheck = true;
                            bLicenseCheckMAC = true;
                        }
                        else
                        {
                            bLicenseCheck = false;
                            bLicenseCheckMAC = false;
                        }
                        WriteDebugLog("    MAC-Adress: " + strHWID + " ; " + strNetworkAdapter[idx].ToUpper() + " ; " + bLicenseCheckMAC.ToString());

                    }

                }

                // Node-locked files reach the expiry test only if the identity checks passed,
                // while a demo file is always tested for expiry.
                if (LicenseType == "Nodelocked")
                {
                    if (bLicenseCheck)
                    {
                        bLicenseCheck = Expirationdate(strFileExpiryDate);
                        bLicenseCheckExpDate = bLicenseCheck;
                        WriteDebugLog("    Expiry-Date: " + strFileExpiryDate + ", " + bLicenseCheckExpDate.ToString());
                    }
                }
                else
                {
                    bLicenseCheck = Expirationdate(strFileExpiryDate);
                    WriteDebugLog("    Expiry-Date: " + strFileExpiryDate);
                }

                WriteDebugLog("Nodelocked: Valid License = " + bLicenseCheck.ToString());


                // A demo always gets a "Default" item, selected, whatever the expiry result was.
                if (LicenseType == "Demo")
                {
                    OEMForm.MachineToolBuilder.Items.Add("Default");
                    OEMForm.MachineToolBuilder.SelectedIndex = 0;
                }
            }
            return bLicenseCheck;
        }

        /// <summary>
        /// The exact lowercase value "permanent" passes without a date. Other values must be
        /// MM/dd/yyyy or contain a dot; ParseExact throws a FormatException for anything else, and
        /// it is not caught here. The result is also stored in bLicenseCheckExpDate.
        /// </summary>
        public static bool Expirationdate(string strFileExpiryDate)
        {
            // TEST EXPIRY DATE
            double days;
            DateTime Now = DateTime.Now;
            if (strFileExpiryDate == "permanent")
            {
                bLicenseCheckExpDate = true;
            }
            else
            {
                // A dotted value in DD.MM.YYYY form is rearranged to MM/DD/YYYY by swapping the
                // day and month substrings. A string too short for Substring returns false.
                if (strFileExpiryDate.Contains("."))
                {
                    try
                    {
                        strFileExpiryDate = strFileExpiryDate.Substring(3, 2) + "/" + strFileExpiryDate.Substring(0, 2) + "/" + strFileExpiryDate.Substring(6, 4);
                    }
                    catch (Exception ex)
                    {
                        return false;
                    }
                }

                dExpirationDate = DateTime.ParseExact(strFileExpiryDate, "MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture);
                // The parsed date falls at midnight, and floor rounds any part of a day down.
                // Traced: at 10:00, an expiry five days later gives about 4.58 days, so days is 4
                // and the box says "4 days". An expiry of tomorrow gives about 0.58, so days is 0
                // and the license is reported expired.
                days = Math.Floor((dExpirationDate - Now).TotalDays);

                if (days < 0)
                {
                    MessageBox.Show("License expired on " + strFileExpiryDate + "!", "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    bLicenseCheckExpDate = false;
                }
                else if (days <= 30)
                {
                    if (days > 0)
                    {
                        if (days > 1)
                        {
                            MessageBox.Show("The license will expire in " + Convert.ToInt32(days).ToString() + " days!", "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                        }
                        else
                        {
                            MessageBox.Show("The license will expire in " + Convert.ToInt32(days).ToString() + " day!", "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                        }
                        bLicenseCheckExpDate = true;
                    }

                    else
                    {
                        MessageBox.Show("License expired on " + strFileExpiryDate + "!", "ARC2MCF", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        bLicenseCheckExpDate = false;
                    }
                }
                else
                {
                    bLicenseCheckExpDate = true;
                }
            }
            return bLicenseCheckExpDate;
        }


        /// <summary>
        /// Reads ProcessorId from WMI, keeping only the first processor returned or an empty string
        /// if there is none. Then it collects the physical address of every non-loopback,
        /// non-tunnel adapter.
        /// </summary>
        public static void CollectPCProperties()
        {
            ManagementObjectSearcher searcher = new ManagementObjectSearcher("Select ProcessorId From Win32_processor");
            ManagementObjectCollection mObject = searcher.Get();
            string cpu_id = "";


            foreach (ManagementObject obj in mObject)
            {
                cpu_id = obj["ProcessorId"].ToString();
                break;  // Just get the first one

            }
            strProcessorID = cpu_id;

            int i = 0;

            foreach (NetworkInterface nic in NetworkInterface.GetAllNetworkInterfaces())
            {
                if (nic.NetworkInterfaceType != NetworkInterfaceType.Loopback && nic.NetworkInterfaceType != NetworkInterfaceType.Tunnel)
                {
                    // Addresses are added only once, so adapters that share an address, such as
                    // several with an empty one, add a single entry. Entries from earlier calls
                    // stay in the list.
                    if (!strNetworkAdapter.Contains(nic.GetPhysicalAddress().ToString()))
                    {
                        strNetworkAdapter.Add(nic.GetPhysicalAddress().ToString());
                        i++;
                    }
                }
            }
        }

        /// <summary>
        /// A line is appended only when the log file already exists in the startup folder, so
        /// creating that file turns logging on. The file is opened and closed on every call.
        /// </summary>
        public static void WriteDebugLog(string strLine)
        {
            if (File.Exists(Application.StartupPath + "\\" + "ARC2MCF_Debug.log"))
            {
                StreamWriter sw = new StreamWriter(Application.StartupPath + "\\" + "ARC2MCF_Debug.log", true);
                sw.WriteLine(strLine);
                sw.Close();
            }
        }
    }
}
