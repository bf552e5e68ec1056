/*
 * Builds and queries the per-joint and per-channel data lists of the machine dialog.
 * AssignNewJointNames reads the name text boxes on the form and writes names into
 * MN_AXCONF_MACHAX_NAME. Each joint takes its name only from the lowest-numbered channel whose box
 * holds text, and only when that channel is checked. The static set methods first create joint
 * entries "1" to "31" and one entry per channel name. fillAxisDataClass and the
 * fillChannelDataClass overloads then set single properties on the entries whose key matches, so
 * the lists must be seeded first. The get methods map between joint name and number, and
 * writeClassContentToFile dumps both lists to text files.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace ARC2MCF
{
    public partial class MachineDlg : Form
    {
        #region public methods
        //********************************************************************
        // Assign new Joint Names for not assigned Joints from selected channels
        //********************************************************************
        public void AssignNewJointNames()
        {
            // Indexed by joint number 1 to 31; marks joints already renamed by an earlier channel,
            // so a later channel cannot overwrite them.
            bool[] bJointAlreadyUpdatet = new bool[999];
            CheckBox[] sCheckBoxName = new CheckBox[9];
            bool[] bIsCheck = new bool[9];
            // Indexed by channel times 100 plus joint, e.g. channel 3 joint 7 sits at 307; the
            // highest index used is 631.
            TextBox[] sTextBoxName = new TextBox[999];

            for (int i = 1; i < 9; i++)
            {
                // Find searches child controls recursively; if no checkbox is found, that channel
                // stays unchecked.
                sCheckBoxName[i] = this.Controls.Find("cbChannel" + i, true).FirstOrDefault() as CheckBox;
                if (sCheckBoxName[i] != null)
                    bIsCheck[i] = sCheckBoxName[i].Checked;
            }
            for (int i = 101; i < 32 + 100; i++)
            {
                // Integer division gives the channel digit, so i = 205 looks up tb_2_205; a box
                // that is not found stays null and is skipped later.
                sTextBoxName[i] = this.Controls.Find("tb_" + i / 100 + "_" + i, true).FirstOrDefault() as TextBox;
            }
            for (int i = 201; i < 32 + 200; i++)
            {
                sTextBoxName[i] = this.Controls.Find("tb_" + i / 100 + "_" + i, true).FirstOrDefault() as TextBox;
            }
            for (int i = 301; i < 32 + 300; i++)
            {
                sTextBoxName[i] = this.Controls.Find("tb_" + i / 100 + "_" + i, true).FirstOrDefault() as TextBox;
            }
            for (int i = 401; i < 32 + 400; i++)
            {
                sTextBoxName[i] = this.Controls.Find("tb_" + i / 100 + "_" + i, true).FirstOrDefault() as TextBox;
            }
            for (int i = 501; i < 32 + 500; i++)
            {
                sTextBoxName[i] = this.Controls.Find("tb_" + i / 100 + "_" + i, true).FirstOrDefault() as TextBox;
            }
            for (int i = 601; i < 32 + 600; i++)
            {
                sTextBoxName[i] = this.Controls.Find("tb_" + i / 100 + "_" + i, true).FirstOrDefault() as TextBox;
            }
            // Channel 1 has first priority: any non-empty name that differs from the stored one is
            // taken directly.
            if (bIsCheck[1])
            {
                for (int i = 101; i < 32 + 100; i++)
                {
                    if (sTextBoxName[i] != null)
                    {
                        if (sTextBoxName[i].Text != "")
                        {
                            // An equal name is not marked as updated, but the non-empty channel 1
                            // box still blocks higher channels through their empty-text checks.
                            if (sTextBoxName[i].Text != MN_AXCONF_MACHAX_NAME[i - 100])
                            {
                                MN_AXCONF_MACHAX_NAME[i - 100] = sTextBoxName[i].Text;
                                bJointAlreadyUpdatet[i - 100] = true;
                            }
                        }
                    }
                }
            }
            if (bIsCheck[2])
            {
                for (int i = 201; i < 32 + 200; i++)
                {

                    // A channel 2 name is used only if the joint's channel 1 box is empty; e.g.
                    // with tb_1_105 empty and tb_2_205 holding "X2", entry 5 becomes "X2" if it
                    // differs.
                    if (!bJointAlreadyUpdatet[i - 200])
                        if (sTextBoxName[i] != null)
                            if ((sTextBoxName[i].Text != "") && (sTextBoxName[i - 100].Text == ""))
                                if (sTextBoxName[i].Text != MN_AXCONF_MACHAX_NAME[i - 200])
                                {
                                    MN_AXCONF_MACHAX_NAME[i - 200] = sTextBoxName[i].Text;
                                    bJointAlreadyUpdatet[i - 200] = true;
                                }
                }
            }
            if (bIsCheck[3])
            {
                for (int i = 301; i < 32 + 300; i++)
                {
                    // Same rule extended: every lower channel box for this joint must be empty, so
                    // the lowest channel with text decides even when that channel is unchecked.
                    if (!bJointAlreadyUpdatet[i - 300])
                        if (sTextBoxName[i] != null)
                            if ((sTextBoxName[i].Text != "") && (sTextBoxName[i - 100].Text == "") && (sTextBoxName[i - 200].Text == ""))
                                if (sTextBoxName[i].Text != MN_AXCONF_MACHAX_NAME[i - 300])
                                {
                                    MN_AXCONF_MACHAX_NAME[i - 300] = sTextBoxName[i].Text;
                                    bJointAlreadyUpdatet[i - 300] = true;
                                }

                }
            }
            if (bIsCheck[4])
            {
                for (int i = 401; i < 32 + 400; i++)
                {
                    // Channel 4 applies only when channels 1 to 3 have no text for this joint.
                    if (!bJointAlreadyUpdatet[i - 400])
                        if (sTextBoxName[i] != null)
                            if ((sTextBoxName[i].Text != "") && (sTextBoxName[i - 100].Text == "") && (sTextBoxName[i - 200].Text == "") && (sTextBoxName[i - 300].Text == ""))
                                if (sTextBoxName[i].Text != MN_AXCONF_MACHAX_NAME[i - 400])
                                {
                                    MN_AXCONF_MACHAX_NAME[i - 400] = sTextBoxName[i].Text;
                                    bJointAlreadyUpdatet[i - 400] = true;
                                }

                }
            }
            if (bIsCheck[5])
            {
                for (int i = 501; i < 32 + 500; i++)
                {
                    // Channel 5 applies only when channels 1 to 4 have no text for this joint.
                    if (!bJointAlreadyUpdatet[i - 500])
                        if (sTextBoxName[i] != null)
                            if ((sTextBoxName[i].Text != "") && (sTextBoxName[i - 100].Text == "") && (sTextBoxName[i - 200].Text == "") && (sTextBoxName[i - 300].Text == "") && (sTextBoxName[i - 400].Text == ""))
                                if (sTextBoxName[i].Text != MN_AXCONF_MACHAX_NAME[i - 500])
                                {
                                    MN_AXCONF_MACHAX_NAME[i - 500] = sTextBoxName[i].Text;
                                    bJointAlreadyUpdatet[i - 500] = true;
                                }
                }
            }
            if (bIsCheck[6])
            {
                for (int i = 601; i < 32 + 600; i++)
                {
                    // Channel 6 is the last fallback and applies only when channels 1 to 5 have no
                    // text for this joint.
                    if (!bJointAlreadyUpdatet[i - 600])
                        if (sTextBoxName[i] != null)
                            if ((sTextBoxName[i].Text != "") && (sTextBoxName[i - 100].Text == "") && (sTextBoxName[i - 200].Text == "") && (sTextBoxName[i - 300].Text == "") && (sTextBoxName[i - 400].Text == "") && (sTextBoxName[i - 500].Text == ""))
                                if (sTextBoxName[i].Text != MN_AXCONF_MACHAX_NAME[i - 600])
                                {
                                    MN_AXCONF_MACHAX_NAME[i - 600] = sTextBoxName[i].Text;
                                    bJointAlreadyUpdatet[i - 600] = true;
                                }
                }
            }
        }
        #endregion

        #region private methods
        //********************************************************************
        // The next methods are for filling the class for joint and         *
        // channel data                                                     *
        //********************************************************************
        public static void setJointNumbersInAxisDataClass()
        {
            // Creates joint numbers "1" to "31" as strings; the fill and lookup methods match on
            // these strings. Each call appends, so calling it twice creates duplicate joint
            // numbers.
            for (int i = 1; i < 32; i++)
            {
                // The static theAxisData field is reused as a temporary; each pass points it at a
                // new object, so the list holds distinct entries.
                theAxisData = new AxisData();
                theAxisData.jointNumber = i.ToString();
                myAxisData.Add(theAxisData);
            }
        }
        public static void setChannelNumbersInChannelDataClass()
        {
            foreach (var nChannel in nChannelNameList)
            {
                theChannelData = new ChannelData();
                theChannelData.channelName = nChannel.ToString();
                // Empty strings rather than null let writeClassContentToFile call ToString and
                // PadLeft on these fields.
                theChannelData.GeoXAxis = "";
                theChannelData.GeoYAxis = "";
                theChannelData.GeoZAxis = "";
                theChannelData.masterSpindle = "";
                myChannelData.Add(theChannelData);
            }
        }
        /// <summary>
        /// Sets one property on every entry whose jointNumber matches; unknown property names and
        /// unmatched joints change nothing. Call order matters: the speed, acceleration and jerk
        /// scaling read type, and jumpAbility reads maxAcceleration, as they stand at the time of
        /// the call.
        /// </summary>
        public static void fillAxisDataClass(string jointNumber, string property, string value)
        {
            foreach (AxisData theAxisData in myAxisData)
            {
                if (theAxisData.jointNumber == jointNumber)
                {
                    if (property == "jointName")
                    {
                        theAxisData.jointName = value;
                        // Naming a joint is what selects it for output.
                        theAxisData.checkedForOutput = true;
                    }
                    if (property == "masterChannel")
                    {
                        theAxisData.masterChannel = value;
                        // With a single channel, the given value is replaced by the first channel
                        // name.
                        if (MachineDlg.nChannelNumber == 1)
                            theAxisData.masterChannel = nChannelNameList[0].ToString();
                    }
                    if (property == "type")
                    {
                        // Values other than "0" and "1" leave type unchanged.
                        if (value == "0") theAxisData.type = "linear";
                        if (value == "1") theAxisData.type = "rotational";
                    }
                    if (property == "isModulo")
                    {
                        if (value == "0") theAxisData.isModulo = false;
                        if (value == "1")
                        {
                            theAxisData.isModulo = true;
                            // Modulo overrides a linear or rotational type, so isModulo must come
                            // after type for this to stay.
                            theAxisData.type = "inf_rotational";
                        }
                    }
                    if (property == "moduloRange")
                    {
                        // double.Parse uses the current culture and throws FormatException on text
                        // that is not a number.
                        theAxisData.moduloRange = double.Parse(value);
                    }
                    if (property == "moduloRangeStart")
                    {
                        theAxisData.moduloRangeStart = double.Parse(value);
                    }
                    if (property == "spindleNumber")
                    {
                        theAxisData.spindleNumber = value;
                        // Any spindle number other than "0" turns the joint into a spindle and
                        // overrides earlier type settings.
                        if (value != "0") theAxisData.type = "spindle";
                    }
                    if (property == "hardLimitMin")
                    {
                        theAxisData.hardLimitMin = double.Parse(value);
                    }
                    if (property == "hardLimitMax")
                    {
                        theAxisData.hardLimitMax = double.Parse(value);
                    }
                    if (property == "softLimitMin")
                    {
                        theAxisData.softLimitMin = double.Parse(value);
                    }
                    if (property == "softLimitMax")
                    {
                        theAxisData.softLimitMax = double.Parse(value);
                    }
                    if (property == "maxSpeed")
                    {
                        // A linear joint gets value / 60. Any other type, including an unset one,
                        // gets value * 360 / 60. E.g. "10000" gives about 166.67 when linear, and
                        // "100" gives 600 otherwise.
                        theAxisData.maxSpeed = double.Parse(value) / 60.0;
                        if (theAxisData.type != "linear")
                        {
                            theAxisData.maxSpeed = double.Parse(value) * 360.0 / 60.0;
                        }
                    }
                    if (property == "maxAcceleration")
                    {
                        // E.g. "2" gives 2000 for a linear joint and 720 for any other type.
                        theAxisData.maxAcceleration = double.Parse(value) * 1000.0;
                        if (theAxisData.type != "linear")
                        {
                            theAxisData.maxAcceleration = double.Parse(value) * 360.0;
                        }
                    }
                    if (property == "finePrecision")
                    {
                        theAxisData.finePrecision = double.Parse(value);
                    }
                    if (property == "coarsePrecision")
                    {
                        theAxisData.coarsePrecision = double.Parse(value);
                    }
                    if (property == "Jerk")
                    {
                        // Scaled like maxAcceleration: times 1000 when linear, times 360
                        // otherwise.
                        theAxisData.Jerk = double.Parse(value) * 1000.0;
                        if (theAxisData.type != "linear")
                        {
                            theAxisData.Jerk = double.Parse(value) * 360.0;
                        }
                    }
                    if (property == "jumpAbility")
                    {
                        // Uses the stored maxAcceleration, so that must be filled first; e.g.
                        // maxAcceleration 2000, value "1.5" and dIPO_clock 4 give 2000 * 0.5 * 4 /
                        // 1000 = 4.
                        theAxisData.jumpAbility = theAxisData.maxAcceleration * (double.Parse(value) - 1) * dIPO_clock / 1000.0;
                    }
                    if (property == "Kv")
                    {
                        theAxisData.Kv = double.Parse(value);
                    }
                }
            }
        }
        /// <summary>
        /// Sets a geometry axis or the master spindle on every channel whose name matches; other
        /// property names do nothing.
        /// </summary>
        public void fillChannelDataClass(string channel, string property, string value)
        {
            foreach (ChannelData theChannelData in myChannelData)
            {
                if (theChannelData.channelName == channel)
                {
                    if (property == "GeoXAxis")
                    {
                        theChannelData.GeoXAxis = value;
                    }
                    if (property == "GeoYAxis")
                    {
                        theChannelData.GeoYAxis = value;
                    }
                    if (property == "GeoZAxis")
                    {
                        theChannelData.GeoZAxis = value;
                    }
                    if (property == "masterSpindle")
                    {
                        theChannelData.masterSpindle = value;
                    }
                }
            }
        }
        /// <summary>
        /// channel must be numeric text because it indexes bListInitialized. The first call for a
        /// channel creates the dictionary. Dictionary.Add throws ArgumentException if the key is
        /// already present.
        /// </summary>
        public void fillChannelDataClass(string channel, string property, string key, string value)
        {
            foreach (ChannelData theChannelData in myChannelData)
            {
                if (theChannelData.channelName == channel)
                {
                    if (property == "usedMachAXList")
                    {
                        if (!bListInitialized[int.Parse(channel)])
                        {
                            theChannelData.usedMachAXList = new Dictionary<string, string>();
                            bListInitialized[int.Parse(channel)] = true;
                        }
                        theChannelData.usedMachAXList.Add(key, value);
                    }
                }

            }
        }
        public void fillChanAXDataClass(string channel, string jointNumber, string jointName)
        {
            theChanAXData = new ChanAXData();
            theChanAXData.channelName = channel;
            theChanAXData.jointName_CHANAX = jointName;
            // The incoming number is shifted up by one, e.g. "0" is stored as "1"; int.Parse
            // throws on non-numeric text.
            theChanAXData.jointNumber_CHANAX = (int.Parse(jointNumber) + 1).ToString();
            // Appends without checking for an existing entry with the same channel and joint.
            myChanAXData.Add(theChanAXData);
        }
        /// <summary>
        /// Linear search that returns the number of the first joint with this name, or an empty
        /// string when none matches.
        /// </summary>
        public string getJointNumber(string value)
        {
            foreach (AxisData theAxisData in myAxisData)
            {
                if (theAxisData.jointName == value)
                    return theAxisData.jointNumber;
            }
            return "";
        }
        /// <summary>
        /// Reverse lookup: name of the first joint with this number, or an empty string when none
        /// matches.
        /// </summary>
        public static string getJointName(string value)
        {
            foreach (AxisData theAxisData in myAxisData)
            {
                if (theAxisData.jointNumber == value)
                    return theAxisData.jointName;
            }
            return "";
        }
        public void writeClassContentToFile()
        {
            // Output goes into a debug folder beside the file named in tbARC_FILE; StreamWriter
            // throws if that folder does not exist.
            string strPathName = Path.GetDirectoryName(tbARC_FILE.Text) + "\\debug\\";

            // StreamWriter with a path overwrites any existing file.
            StreamWriter filewriter = new StreamWriter(strPathName + "ClassOutput.txt");
            foreach (MachineDlg.AxisData res in myAxisData)
            {
                // Only named joints are written, matching the joints selected for output.
                if (!string.IsNullOrEmpty(res.jointName))
                {
                    filewriter.WriteLine("jointNumber:      " + res.jointNumber);
                    filewriter.WriteLine("jointName:        " + res.jointName);
                    filewriter.WriteLine("masterChannel:    " + res.masterChannel);
                    filewriter.WriteLine("type:             " + res.type);
                    filewriter.WriteLine("isModulo:         " + res.isModulo);
                    filewriter.WriteLine("moduloRange:      " + res.moduloRange);
                    filewriter.WriteLine("moduloRangeStart: " + res.moduloRangeStart);
                    filewriter.WriteLine("spindleNumber:    " + res.spindleNumber);
                    filewriter.WriteLine("hardLimitMin:     " + res.hardLimitMin);
                    filewriter.WriteLine("hardLimitMax:     " + res.hardLimitMax);
                    filewriter.WriteLine("softLimitMin:     " + res.softLimitMin);
                    filewriter.WriteLine("softLimitMax:     " + res.softLimitMax);
                    filewriter.WriteLine("maxSpeed:         " + res.maxSpeed);
                    filewriter.WriteLine("maxAcceleration:  " + res.maxAcceleration);
                    filewriter.WriteLine("finePrecision:    " + res.finePrecision);
                    filewriter.WriteLine("coarsePrecision:  " + res.coarsePrecision);
                    filewriter.WriteLine("Jerk:             " + res.Jerk);
                    filewriter.WriteLine("jumpAbility:      " + res.jumpAbility);
                    filewriter.WriteLine("Kv:               " + res.Kv);
                    filewriter.WriteLine("-----------------------------------------------");
                }
            }
            filewriter.WriteLine("");
            filewriter.Close();
            filewriter.Dispose();

            // The variable is reused for the second file after the first writer is closed.
            filewriter = new StreamWriter(strPathName + "ChannelClassOutput.txt");
            filewriter.WriteLine("ChannelName | GeoXAxis | GeoYAxis | GeoZAxis | MasterSpindle");
            filewriter.WriteLine("------------------------------------------------------------");
            foreach (MachineDlg.ChannelData res in myChannelData)
            {
                // A row with a null field throws inside the concatenation and is silently skipped;
                // the remaining rows are still written.
                try
                {
                    // Pad widths match the header labels: 11 for ChannelName, 8 for each geometry
                    // axis and 13 for MasterSpindle.
                    filewriter.WriteLine(
                      res.channelName.PadLeft(11) + " | " +
                      res.GeoXAxis.ToString().PadLeft(8) + " | " +
                      res.GeoYAxis.ToString().PadLeft(8) + " | " +
                      res.GeoZAxis.ToString().PadLeft(8) + " | " +
                      res.masterSpindle.ToString().PadLeft(13));
                }
                catch (Exception)
                {
                }
            }
            filewriter.Close();
            filewriter.Dispose();
        }
        #endregion

        /// <summary>
        /// Owned components are released only on explicit disposal, not from a finalizer, and the
        /// base Form is disposed after them.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
