/*
 * Builds the machine description for the S840D controller simulation, using fields and controls
 * the dialog filled earlier. It writes one XML file to the temp folder, then one INI start file
 * for each checked channel. Write_XML runs top to bottom with a single XmlWriter, so every
 * WriteStartElement must be matched by a WriteEndElement in the right order. System variables, OEM
 * globals and OEM transformations all sit inside CommonConfiguration, while the axis, channel and
 * method sections follow it under DAT. The counters j and i carry values between sections, and i
 * is a class member rather than a local.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Management;
using System.Text;
using System.Windows.Forms;
using System.Xml;

namespace ARC2MCF
{
    public partial class MachineDlg : Form
    {
        /// <summary>
        /// Must run after the dialog has filled the axis, channel and machine-data fields. The XML
        /// file is closed before any INI file is opened, so a failure while writing an INI file
        /// leaves a complete XML file behind.
        /// </summary>
        public void Write_XML()
        {
            // j is reused as the array dimension counter, as the dLimitCoarse index in the axis
            // loop and as the INI user-code counter. Each of these sets it again except the axis
            // loop, which reads whatever the parsing left.
            int j = 1;
            nArrayIndex = 1;
            double limitCoarse;
            int m;



            UTF8Encoding utf8 = new UTF8Encoding();
            // The file name uses strMachineName, while the MachineName element and the INI file
            // names use tbMachineName.Text. XmlWriter.Create replaces an existing file of that
            // name.
            XmlWriter xmlow = XmlWriter.Create(strTempFolder + "\\" + strMachineName + ".xml");

            xmlow.WriteStartDocument();
            // DAT is the root element. It stays open until the very end and is closed just before
            // the writer is closed.
            xmlow.WriteStartElement("DAT");


            //////////AUTHOR KEY////////////

               if (cbAuthorKey.Checked == true )
                {

                    // Attributes must be written before any child element, so the owner key has to
                    // come right after DAT is opened.
                    xmlow.WriteAttributeString("OwnerKey", AuthorKey.Text.Trim());

                }





                xmlow.WriteElementString("Version", "1.0");
                // Version and Controller are fixed strings; only Implementation and MachineName
                // come from the form.
                xmlow.WriteElementString("Controller", "S840D");
                xmlow.WriteElementString("Implementation", ImplementationType.Text);
                xmlow.WriteElementString("MachineName", tbMachineName.Text);

                // CommonConfiguration stays open until after the OEM sections and the
                // UseInterrupts flag, so everything written in between is nested inside it.
                xmlow.WriteStartElement("CommonConfiguration");
                // The stored cycle time is divided by 1000, so a stored 4 is written as 0.004.
                xmlow.WriteElementString("T", (dIPO_CYCLE_TIME / 1000.0).ToString());
                if (nMotionPrecision == 0)  //default value to 0.01 in case of missing  from the NX
                {
                    xmlow.WriteElementString("MotionPrecision", "0.01");
                }
                else 
                {
                    // A non-zero precision is scaled by dScalingFactor; for example, 10 with a
                    // factor of 0.001 gives 0.01.
                    xmlow.WriteElementString("MotionPrecision", (nMotionPrecision * dScalingFactor).ToString());
                }

            // These locals are shared by both variable lists, the external DAT loop and the INI
            // loop.
            string strVariable, strVarType, strExtDat, strINIFileName, strInitialState;
            StreamWriter swINIFile;

            // SystemVariables is opened only when at least one of the two list files exists under
            // the cfg folder for strNXVersion. A version with neither file gets no such element.
            if (File.Exists(strAppPath + "\\cfg\\" + strNXVersion + "\\NCVariables.txt")|| File.Exists(strAppPath + "\\cfg\\" + strNXVersion + "\\GlobalNCVariables.txt"))
            {
                xmlow.WriteStartElement("SystemVariables");

                if (File.Exists(strAppPath + "\\cfg\\" + strNXVersion + "\\NCVariables.txt"))    //segreted local and global system vareiables
                {
                    StreamReader srNCVariables = new StreamReader(strAppPath + "\\cfg\\" + strNXVersion + "\\NCVariables.txt");
                    // Lines are upper-cased as they are read. Reading stops at end of file or at a
                    // line that is exactly M17, so anything after that line is ignored.
                    strZeile = srNCVariables.ReadLine()?.ToUpper();
                    while (strZeile != null && strZeile != "M17")
                    {
                        // Skips lines starting with ';' and empty lines; an empty line has IndexOf
                        // -1, so the Length test is what rejects it. A ';' later in the line does
                        // not skip it. Every kept line must hold at least a name and a type
                        // separated by a comma, because words[1] is read unconditionally.
                        if (strZeile.IndexOf(";") != 0 && strZeile.Length > 0)
                        {
                            words = strZeile.Split(',');
                            strVariable = words[0].Trim();
                            strVarType = words[1].Trim();

                            // Local variables are marked Visible, as are the entries of the global
                            // list below.
                            xmlow.WriteStartElement("Variable");
                            xmlow.WriteAttributeString("Accessibility", "Visible");
                            xmlow.WriteElementString("Name", strVariable);
                            xmlow.WriteStartElement("Type");

                            // A line with more than two parts is an array. For example,
                            // "ARR,REAL,3,4" becomes Type, then SmartArray with Dim 3 and Dim 4,
                            // then an inner Type holding BasicType REAL.
                            if (words.Count() > 2)
                            {
                                xmlow.WriteStartElement("SmartArray");
                                j = 2;
                                while (j < (words.Count()))
                                {
                                    xmlow.WriteElementString("Dim", words[j].Trim());
                                    j += 1;
                                }
                                xmlow.WriteStartElement("Type");
                            }
                            xmlow.WriteElementString("BasicType", strVarType);
                            // For an array this closes the inner Type; otherwise it closes the
                            // only Type. For arrays the two extra closes below end SmartArray and
                            // the outer Type, and the last close ends Variable. These counts must
                            // stay matched or every later element nests wrongly.
                            xmlow.WriteEndElement();
                            if (words.Count() > 2)
                            {
                                xmlow.WriteEndElement();
                                xmlow.WriteEndElement();
                            }
                            xmlow.WriteEndElement();
                            strVariable = "";
                            strVarType = "";
                        }
                        strZeile = srNCVariables.ReadLine()?.ToUpper();
                    }
                    srNCVariables.Close();
                }

                // Uses the same format, skip rules and M17 stop rule as the local list, but writes
                // each entry as a GlobalVariable.
                if (File.Exists(strAppPath + "\\cfg\\" + strNXVersion + "\\GlobalNCVariables.txt"))
                {
                    StreamReader srGlobalNCVariables = new StreamReader(strAppPath + "\\cfg\\" + strNXVersion + "\\GlobalNCVariables.txt");
                    strZeile = srGlobalNCVariables.ReadLine()?.ToUpper();
                    while (strZeile != null && strZeile != "M17")
                    {
                        if (strZeile.IndexOf(";") != 0 && strZeile.Length > 0)
                        {
                            words = strZeile.Split(',');
                            strVariable = words[0].Trim();
                            strVarType = words[1].Trim();


                            xmlow.WriteStartElement("GlobalVariable");
                            xmlow.WriteAttributeString("Accessibility", "Visible");
                            xmlow.WriteElementString("Name", strVariable);
                            xmlow.WriteStartElement("Type");

                            if (words.Count() > 2)
                            {
                                xmlow.WriteStartElement("SmartArray");
                                j = 2;
                                while (j < (words.Count()))
                                {
                                    xmlow.WriteElementString("Dim", words[j].Trim());
                                    j += 1;
                                }
                                xmlow.WriteStartElement("Type");
                            }
                            xmlow.WriteElementString("BasicType", strVarType);
                            xmlow.WriteEndElement();
                            if (words.Count() > 2)
                            {
                                xmlow.WriteEndElement();
                                xmlow.WriteEndElement();
                            }
                            xmlow.WriteEndElement();
                            strVariable = "";
                            strVarType = "";
                        }
                        strZeile = srGlobalNCVariables.ReadLine()?.ToUpper();
                    }
                    srGlobalNCVariables.Close();
                }


                // Closes SystemVariables; CommonConfiguration stays open for the OEM sections.
                xmlow.WriteEndElement();
            }




            //**************Chiron OEM***************
            if (strOEMName == "Chiron")
            {
                // GV_strMachineType gets a code chosen by the checked radio button, with the
                // double quotes written into the value itself. If no button is checked, the
                // variable has no DefaultValue.
                xmlow.WriteStartElement("GlobalVariables");
                xmlow.WriteStartElement("Variable");
                xmlow.WriteAttributeString("Accessibility", "Editable");
                xmlow.WriteElementString("Name", "GV_strMachineType");
                if (Chiron.RadioButton1.Checked)
                {
                    xmlow.WriteElementString("DefaultValue", "\"FZ\"");
                }
                if (Chiron.RadioButton2.Checked)
                {
                    xmlow.WriteElementString("DefaultValue", "\"DZ\"");
                }
                if (Chiron.RadioButton3.Checked)
                {
                    xmlow.WriteElementString("DefaultValue", "\"MT\"");
                }

                xmlow.WriteEndElement();

                // Only the third machine type adds the two distance variables, taken verbatim from
                // the text boxes and wrapped in quotes.
                if (Chiron.RadioButton3.Checked)
                {
                    xmlow.WriteStartElement("Variable");
                    xmlow.WriteAttributeString("Accessibility", "Editable");
                    xmlow.WriteElementString("Name", "GV_dDistanceX");
                    xmlow.WriteElementString("DefaultValue", "\"" + Chiron.TextBox1.Text + "\"");
                    xmlow.WriteEndElement();

                    xmlow.WriteStartElement("Variable");
                    xmlow.WriteAttributeString("Accessibility", "Editable");
                    xmlow.WriteElementString("Name", "GV_dDistanceZ");
                    xmlow.WriteElementString("DefaultValue", "\"" + Chiron.TextBox2.Text + "\"");
                    xmlow.WriteEndElement();
                }
                // Closes the Chiron GlobalVariables element.
                xmlow.WriteEndElement();
            }



            //**************BRARIVEL OEM***************
            if (strOEMName == "BRARIVEL")
            {
                // GlobalVariables is written only when one of the four machine types is chosen.
                // With none checked, this OEM adds no globals here and no Transformations below
                // either.
                if (BRARIVEL.rbCTX_NTX.Checked == true || BRARIVEL.rbDuoblockHTxC.Checked == true || BRARIVEL.rbDuoblockTTxC.Checked == true || BRARIVEL.rbMonoblockTTxC.Checked == true)
                {
                    xmlow.WriteStartElement("GlobalVariables");

                    xmlow.WriteStartElement("Variable");
                    xmlow.WriteAttributeString("Accessibility", "Editable");
                    xmlow.WriteElementString("Name", "GV_strNXVersion");
                    // GV_strNXVersion carries the same strNXVersion that selected the cfg folder
                    // above.
                    xmlow.WriteElementString("DefaultValue", "\"" + strNXVersion + "\"");
                    xmlow.WriteEndElement();


                    xmlow.WriteStartElement("Variable");
                    xmlow.WriteAttributeString("Accessibility", "Editable");
                    xmlow.WriteElementString("Name", "GV_MachineType");
                    // Each machine type maps to a quoted code; the variable has no DefaultValue if
                    // none of these buttons is checked.
                    if (BRARIVEL.rbCTX_NTX.Checked == true)
                    {
                        xmlow.WriteElementString("DefaultValue", "\"CTX\"");
                    }
                    if (BRARIVEL.rbDuoblockHTxC.Checked == true)
                    {
                        xmlow.WriteElementString("DefaultValue", "\"dB_HTxC\"");
                    }
                    if (BRARIVEL.rbDuoblockTTxC.Checked == true)
                    {
                        xmlow.WriteElementString("DefaultValue", "\"dB_TTxC\"");
                    }
                    if (BRARIVEL.rbMonoblockTTxC.Checked == true)
                    {
                        xmlow.WriteElementString("DefaultValue", "\"mB_TTxC\"");
                    }

                    xmlow.WriteEndElement();



                    if (BRARIVEL.cbRev1ToolOrientation.Checked == true)
                    {
                        xmlow.WriteStartElement("Variable");
                        xmlow.WriteAttributeString("Accessibility", "Editable");
                        xmlow.WriteElementString("Name", "GV_Rev1ToolOrientation");
                        xmlow.WriteElementString("DefaultValue", "\"Horizontal\"");
                        xmlow.WriteEndElement();
                    }





                    //****************
                    if (BRARIVEL.rbCTX_NTX.Checked == true && BRARIVEL.cbTrans45Trafo.Checked == true)
                    {
                        // The CTX-only options write the TRANSY flags as unquoted TRUE and the
                        // carrier length as the raw text-box value without quotes, unlike the
                        // quoted string defaults above.
                        xmlow.WriteStartElement("Variable");
                        xmlow.WriteAttributeString("Accessibility", "Editable");
                        xmlow.WriteElementString("Name", "GV_ActivateTransY_45");
                        xmlow.WriteElementString("DefaultValue", "TRUE");
                        xmlow.WriteEndElement();
                    }
                    if (BRARIVEL.rbCTX_NTX.Checked == true && BRARIVEL.cbTrans60Trafo.Checked == true)
                    {
                        xmlow.WriteStartElement("Variable");
                        xmlow.WriteAttributeString("Accessibility", "Editable");
                        xmlow.WriteElementString("Name", "GV_ActivateTransY_60");
                        xmlow.WriteElementString("DefaultValue", "TRUE");
                        xmlow.WriteEndElement();
                    }
                    if (BRARIVEL.rbCTX_NTX.Checked == true && BRARIVEL.cbToolCarrierLength.Checked == true)
                    {
                        xmlow.WriteStartElement("Variable");
                        xmlow.WriteAttributeString("Accessibility", "Editable");
                        xmlow.WriteElementString("Name", "GV_ToolCarrierLength");
                        xmlow.WriteElementString("DefaultValue", BRARIVEL.tbToolCarrierLength.Text);
                        xmlow.WriteEndElement();
                    }
                    //***************
                    xmlow.WriteEndElement();
                }

                // The CTX transformation chain is written in a fixed sequence: $TOOL, the frame
                // entries, the optional TRANSY trafos, TRANS and CYCFRAME, then the TRANSMIT and
                // TRACYL trafos.
                if (BRARIVEL.rbCTX_NTX.Checked == true)    // WRITE TRANSFORMATIONS
                {
                    xmlow.WriteStartElement("Transformations");

                    xmlow.WriteElementString("LinearTrafo", "$TOOL");
                    xmlow.WriteElementString("LinearTrafo", "B-HEAD");
                    xmlow.WriteElementString("LinearTrafo", "PARTFRAME");
                    xmlow.WriteElementString("LinearTrafo", "SETFRAME");
                    xmlow.WriteElementString("LinearTrafo", "BASE");
                    xmlow.WriteElementString("LinearTrafo", "FIXED");
                    xmlow.WriteElementString("LinearTrafo", "TOOLFRAME");
                    xmlow.WriteElementString("LinearTrafo", "WPFRAME");
                    if (BRARIVEL.rbCTX_NTX.Checked == true && BRARIVEL.cbTrans45Trafo.Checked == true)
                    {
                        // TRANSY_45 gives X1, Y1 and Z1 each a piece-to-machine and a
                        // machine-to-piece expression, with Z1 mapping to itself. The expressions
                        // are written as text and are not evaluated here.
                        xmlow.WriteStartElement("Trafo");
                        xmlow.WriteElementString("Name", "TRANSY_45");
                        xmlow.WriteStartElement("Joint");
                        xmlow.WriteElementString("Name", "X1");
                        xmlow.WriteElementString("PieceToMachine", "X1+Y1*TAN(45)");
                        xmlow.WriteElementString("MachineToPiece", "X1-Y1*SIN(45)");
                        xmlow.WriteEndElement();
                        xmlow.WriteStartElement("Joint");
                        xmlow.WriteElementString("Name", "Y1");
                        xmlow.WriteElementString("PieceToMachine", "Y1/SIN(45)");
                        xmlow.WriteElementString("MachineToPiece", "Y1*SIN(45)");
                        xmlow.WriteEndElement();
                        xmlow.WriteStartElement("Joint");
                        xmlow.WriteElementString("Name", "Z1");
                        xmlow.WriteElementString("PieceToMachine", "Z1");
                        xmlow.WriteElementString("MachineToPiece", "Z1");
                        xmlow.WriteEndElement();
                        xmlow.WriteEndElement();
                    }

                    if (BRARIVEL.rbCTX_NTX.Checked == true && BRARIVEL.cbTrans60Trafo.Checked == true)
                    {
                        // TRANSY_60 has the same joint layout as TRANSY_45, with angle terms of 30
                        // and 60.
                        xmlow.WriteStartElement("Trafo");
                        xmlow.WriteElementString("Name", "TRANSY_60");
                        xmlow.WriteStartElement("Joint");
                        xmlow.WriteElementString("Name", "X1");
                        xmlow.WriteElementString("PieceToMachine", "X1+Y1*TAN(30);");
                        xmlow.WriteElementString("MachineToPiece", "X1-Y1*SIN(30);");
                        xmlow.WriteEndElement();
                        xmlow.WriteStartElement("Joint");
                        xmlow.WriteElementString("Name", "Y1");
                        xmlow.WriteElementString("PieceToMachine", "Y1/SIN(60);");
                        xmlow.WriteElementString("MachineToPiece", "Y1*SIN(60);");
                        xmlow.WriteEndElement();
                        xmlow.WriteStartElement("Joint");
                        xmlow.WriteElementString("Name", "Z1");
                        xmlow.WriteElementString("PieceToMachine", "Z1");
                        xmlow.WriteElementString("MachineToPiece", "Z1");
                        xmlow.WriteEndElement();
                        xmlow.WriteEndElement();
                    }

                    // TRANS and CYCFRAME come after the optional TRANSY trafos and before the
                    // polar and cylinder trafos.
                    xmlow.WriteElementString("LinearTrafo", "TRANS");
                    xmlow.WriteElementString("LinearTrafo", "CYCFRAME");
                    // TRANSMIT1 converts piece X1/Y1 to polar form: C4 = ATAN2(Y1,X1) and X1 =
                    // SQRT(X1*X1+Y1*Y1), with machine Y1 held at 0.0. For piece X1=3 and Y1=4 this
                    // gives X1=5 and C4=ATAN2(4,3). Going back, 5*COS(C4)=3 and 5*SIN(C4)=4.
                    xmlow.WriteStartElement("Trafo");
                    xmlow.WriteElementString("Name", "TRANSMIT1");
                    xmlow.WriteStartElement("Joint");
                    xmlow.WriteElementString("Name", "C4");
                    xmlow.WriteElementString("PieceToMachine", "ATAN2(Y1,X1);");
                    xmlow.WriteElementString("MachineToPiece", "0.0");
                    xmlow.WriteEndElement();
                    xmlow.WriteStartElement("Joint");
                    xmlow.WriteElementString("Name", "X1");
                    xmlow.WriteElementString("PieceToMachine", "SQRT(X1*X1+Y1*Y1);");
                    xmlow.WriteElementString("MachineToPiece", "X1*COS(C4);");
                    xmlow.WriteEndElement();
                    xmlow.WriteStartElement("Joint");
                    xmlow.WriteElementString("Name", "Y1");
                    xmlow.WriteElementString("PieceToMachine", "0.0");
                    xmlow.WriteElementString("MachineToPiece", "X1*SIN(C4);");
                    xmlow.WriteEndElement();
                    xmlow.WriteEndElement();

                    // TRANSMIT2 is the same mapping as TRANSMIT1, with C3 as the rotary joint.
                    xmlow.WriteStartElement("Trafo");
                    xmlow.WriteElementString("Name", "TRANSMIT2");
                    xmlow.WriteStartElement("Joint");
                    xmlow.WriteElementString("Name", "C3");
                    xmlow.WriteElementString("PieceToMachine", "ATAN2(Y1,X1);");
                    xmlow.WriteElementString("MachineToPiece", "0.0");
                    xmlow.WriteEndElement();
                    xmlow.WriteStartElement("Joint");
                    xmlow.WriteElementString("Name", "X1");
                    xmlow.WriteElementString("PieceToMachine", "SQRT(X1*X1+Y1*Y1);");
                    xmlow.WriteElementString("MachineToPiece", "X1*COS(C3);");
                    xmlow.WriteEndElement();
                    xmlow.WriteStartElement("Joint");
                    xmlow.WriteElementString("Name", "Y1");
                    xmlow.WriteElementString("PieceToMachine", "0.0");
                    xmlow.WriteElementString("MachineToPiece", "X1*SIN(C3);");
                    xmlow.WriteEndElement();

                    xmlow.WriteEndElement();


                    // TRANSMIT3 and TRANSMIT4 repeat this pair for the second set of linear axes,
                    // X2 and Y2, with C4 and C3 respectively.
                    xmlow.WriteStartElement("Trafo");
                    xmlow.WriteElementString("Name", "TRANSMIT3");
                    xmlow.WriteStartElement("Joint");
                    xmlow.WriteElementString("Name", "C4");
                    xmlow.WriteElementString("PieceToMachine", "ATAN2(Y2,X2);");
                    xmlow.WriteElementString("MachineToPiece", "0.0");
                    xmlow.WriteEndElement();
                    xmlow.WriteStartElement("Joint");
                    xmlow.WriteElementString("Name", "X2");
                    xmlow.WriteElementString("PieceToMachine", "SQRT(X2*X2+Y2*Y2);");
                    xmlow.WriteElementString("MachineToPiece", "X2*COS(C4);");
                    xmlow.WriteEndElement();
                    xmlow.WriteStartElement("Joint");
                    xmlow.WriteElementString("Name", "Y2");
                    xmlow.WriteElementString("PieceToMachine", "0.0");
                    xmlow.WriteElementString("MachineToPiece", "X2*SIN(C4)");
                    xmlow.WriteEndElement();
                    xmlow.WriteEndElement();

                    xmlow.WriteStartElement("Trafo");
                    xmlow.WriteElementString("Name", "TRANSMIT4");
                    xmlow.WriteStartElement("Joint");
                    xmlow.WriteElementString("Name", "C3");
                    xmlow.WriteElementString("PieceToMachine", "ATAN2(Y2,X2)");
                    xmlow.WriteElementString("MachineToPiece", "0.0");
                    xmlow.WriteEndElement();
                    xmlow.WriteStartElement("Joint");
                    xmlow.WriteElementString("Name", "X2");
                    xmlow.WriteElementString("PieceToMachine", "SQRT(X2*X2+Y2*Y2)");
                    xmlow.WriteElementString("MachineToPiece", "X2*COS(C3)");
                    xmlow.WriteEndElement();
                    xmlow.WriteStartElement("Joint");
                    xmlow.WriteElementString("Name", "Y2");
                    xmlow.WriteElementString("PieceToMachine", "0.0");
                    xmlow.WriteElementString("MachineToPiece", "X2*SIN(C3)");
                    xmlow.WriteEndElement();
                    xmlow.WriteEndElement();

                    xmlow.WriteStartElement("Trafo");
                    xmlow.WriteElementString("Name", "TRACYL");
                    xmlow.WriteStartElement("Joint");
                    xmlow.WriteElementString("Name", "Y");
                    xmlow.WriteElementString("PieceToMachine", "0.0");
                    // TRACYL maps the angle to arc length on the radius held in
                    // CALLAVIK_dTRACYLRadius. For example, a radius of 50 and C=90 give Y of about
                    // 78.54. The C joint applies the inverse, Y*180/(PI*r).
                    xmlow.WriteElementString("MachineToPiece", "PI*getVariable(\"CALLAVIK_dTRACYLRadius\")*C/180.0");
                    xmlow.WriteEndElement();
                    xmlow.WriteStartElement("Joint");
                    xmlow.WriteElementString("Name", "C");
                    xmlow.WriteElementString("PieceToMachine", "Y*180.0/(PI*getVariable(\"CALLAVIK_dTRACYLRadius\"))");
                    xmlow.WriteElementString("MachineToPiece", "0.0");
                    xmlow.WriteEndElement();
                    xmlow.WriteEndElement();
                    // Closes Transformations for the CTX case.
                    xmlow.WriteEndElement();
                }

                




                //Transformations definition for turnmill Machines

                if (BRARIVEL.rbDuoblockHTxC.Checked == true || BRARIVEL.rbDuoblockTTxC.Checked == true || BRARIVEL.rbMonoblockTTxC.Checked == true)
                {
                    // In the turnmill chain, $TOOL leads only for the two TTxC types, and
                    // $P_TRAFRAME_T is added when TurnCycle800 is checked. The same frame list as
                    // the CTX chain follows.
                    xmlow.WriteStartElement("Transformations");


                    if (BRARIVEL.rbMonoblockTTxC.Checked == true || BRARIVEL.rbDuoblockTTxC.Checked == true)
                    {
                        xmlow.WriteElementString("LinearTrafo", "$TOOL");
                    }
                    if (BRARIVEL.TurnCycle800.Checked == true)
                    {
                        xmlow.WriteElementString("LinearTrafo", "$P_TRAFRAME_T");
                    }
                    xmlow.WriteElementString("LinearTrafo", "PARTFRAME");
                    xmlow.WriteElementString("LinearTrafo", "SETFRAME");
                    xmlow.WriteElementString("LinearTrafo", "BASE");
                    xmlow.WriteElementString("LinearTrafo", "FIXED");
                    xmlow.WriteElementString("LinearTrafo", "TOOLFRAME");
                    xmlow.WriteElementString("LinearTrafo", "WPFRAME");
                    xmlow.WriteElementString("LinearTrafo", "TRANS");
                    xmlow.WriteElementString("LinearTrafo", "CYCFRAME");



                    // TRANSMIT_xTxC puts the polar radius, SQRT(X*X+Y*Y), on joint Y and the
                    // angle, ATAN2(Y,X), on C, with machine X held at 0.0.
                    xmlow.WriteStartElement("Trafo");
                    xmlow.WriteElementString("Name", "TRANSMIT_xTxC");
                    xmlow.WriteStartElement("Joint");
                    xmlow.WriteElementString("Name", "C");
                    xmlow.WriteElementString("PieceToMachine", "ATAN2(Y,X)");
                    xmlow.WriteElementString("MachineToPiece", "0.0");
                    xmlow.WriteEndElement();
                    xmlow.WriteStartElement("Joint");
                    xmlow.WriteElementString("Name", "X");
                    xmlow.WriteElementString("PieceToMachine", "0.0");
                    xmlow.WriteElementString("MachineToPiece", "Y*SIN(C)");
                    xmlow.WriteEndElement();
                    xmlow.WriteStartElement("Joint");
                    xmlow.WriteElementString("Name", "Y");
                    xmlow.WriteElementString("PieceToMachine", "SQRT(X*X+Y*Y)");
                    xmlow.WriteElementString("MachineToPiece", "Y*COS(C)");
                    xmlow.WriteEndElement();


                    xmlow.WriteEndElement();

                    // Uses the same TRACYL mapping and CALLAVIK_dTRACYLRadius variable as the CTX
                    // chain.
                    xmlow.WriteStartElement("Trafo");
                    xmlow.WriteElementString("Name", "TRACYL");
                    xmlow.WriteStartElement("Joint");
                    xmlow.WriteElementString("Name", "Y");
                    xmlow.WriteElementString("PieceToMachine", "0.0");
                    xmlow.WriteElementString("MachineToPiece", "PI*getVariable(\"CALLAVIK_dTRACYLRadius\")*C/180.0");
                    xmlow.WriteEndElement();
                    xmlow.WriteStartElement("Joint");
                    xmlow.WriteElementString("Name", "C");
                    xmlow.WriteElementString("PieceToMachine", "Y*180.0/(PI*getVariable(\"CALLAVIK_dTRACYLRadius\"))");
                    xmlow.WriteElementString("MachineToPiece", "0.0");
                    xmlow.WriteEndElement();
                    xmlow.WriteEndElement();

                    // Entries written after the trafos: LASER for a monoblock with the laser
                    // option, and $TOOL last for the HTxC duoblock instead of first.
                    if (BRARIVEL.rbMonoblockTTxC.Checked == true && BRARIVEL.cbLaser.Checked == true)
                    {
                        xmlow.WriteElementString("LinearTrafo", "LASER");
                    }
                    if (BRARIVEL.rbDuoblockHTxC.Checked == true)
                    {
                        xmlow.WriteElementString("LinearTrafo", "$TOOL");
                    }
                 

                    // Closes Transformations for the turnmill case.
                    xmlow.WriteEndElement();
                }

            }
           //*****************Weisser OEM***********
            if (strOEMName == "Weisser")
            {
                // GV_strMachineType gets ARTERY, without quotes, when the radio button is checked,
                // and no DefaultValue otherwise. The tool carrier length is optional and written
                // as raw text.
                xmlow.WriteStartElement("GlobalVariables");
                
                xmlow.WriteStartElement("Variable");               
                xmlow.WriteAttributeString("Accessibility", "Editable");
                xmlow.WriteElementString("Name", "GV_strMachineType");
                if (Weisser.RadioButton.Checked)
                {
                    xmlow.WriteElementString("DefaultValue", "ARTERY");
                }
               
                xmlow.WriteEndElement();

                if (Weisser.cbToolCarrierLength.Checked == true)
                {
                    xmlow.WriteStartElement("Variable");
                    xmlow.WriteAttributeString("Accessibility", "Editable");
                    xmlow.WriteElementString("Name", "GV_ToolCarrierLength");
                    xmlow.WriteElementString("DefaultValue", Weisser.tbToolCarrierLength.Text);
                    xmlow.WriteEndElement();
                }






                // Closes the Weisser GlobalVariables element.
                xmlow.WriteEndElement();
            }





            // LookaheadLineCount is fixed at 5, and UseInterrupts follows the synchronized actions
            // checkbox.
            xmlow.WriteElementString("LookaheadLineCount", "5");


            if (cbSynchronizedActions.Checked == true)
            {
                xmlow.WriteElementString("UseInterrupts", "true");
            }
            else
            {
                xmlow.WriteElementString("UseInterrupts", "false");
            }


            // Closes CommonConfiguration, which holds the precision, system variables, OEM
            // sections and these flags.
            xmlow.WriteEndElement();


            // AxisConfiguration is a sibling of CommonConfiguration under DAT.
            xmlow.WriteStartElement("AxisConfiguration");

              // Only axes marked checkedForOutput get an Axis element; the same flag filters the
              // channel axis lists below.
              foreach (AxisData axisData in myAxisData)
             {
               if (axisData.checkedForOutput == false)
                {
                    continue;
                }
                // Name, Type and Number come straight from the axis data, and Type also selects
                // the limit rule below.
                xmlow.WriteStartElement("Axis");
                xmlow.WriteElementString("Name", axisData.jointName);
                xmlow.WriteElementString("Type", axisData.type);

                xmlow.WriteElementString("Number", axisData.jointNumber);

                // For linear axes, the hard range becomes the wider of the two ranges and the soft
                // range the narrower one. With hard -100..100 and soft -120..90, the output is
                // LimitHardMin -120, LimitHardMax 100, LimitSoftMin -100 and LimitSoftMax 90.
                if ("linear" == axisData.type)
                {



                    if (axisData.softLimitMin < axisData.hardLimitMin)
                    {
                        xmlow.WriteElementString("LimitHardMin", axisData.softLimitMin.ToString());
                    }
                    else
                    {
                        xmlow.WriteElementString("LimitHardMin", axisData.hardLimitMin.ToString());
                    }
                    if (axisData.softLimitMax > axisData.hardLimitMax)
                    {
                        xmlow.WriteElementString("LimitHardMax", axisData.softLimitMax.ToString());
                    }
                    else
                    {
                        xmlow.WriteElementString("LimitHardMax", axisData.hardLimitMax.ToString());
                    }
                    if (axisData.softLimitMin > axisData.hardLimitMin)
                    {
                        xmlow.WriteElementString("LimitSoftMin", axisData.softLimitMin.ToString());
                    }
                    else
                    {
                        xmlow.WriteElementString("LimitSoftMin", axisData.hardLimitMin.ToString());
                    }
                    if (axisData.softLimitMax > axisData.hardLimitMax)
                    {
                        xmlow.WriteElementString("LimitSoftMax", axisData.hardLimitMax.ToString());
                    }
                    else
                    {
                        xmlow.WriteElementString("LimitSoftMax", axisData.softLimitMax.ToString());
                    }
                }
                else
                {
                    // Spindles and endless rotary axes get the same fixed, large, symmetric value
                    // for all four limits, regardless of their axis data.
                    if (axisData.type == "spindle" || axisData.type == "inf_rotational")
                    {
                        xmlow.WriteElementString("LimitHardMin", "-572957795130823540000.000");
                        xmlow.WriteElementString("LimitHardMax", "572957795130823540000.000");
                        xmlow.WriteElementString("LimitSoftMin", "-572957795130823540000.000");
                        xmlow.WriteElementString("LimitSoftMax", "572957795130823540000.000");
                    }
                    else
                    {

                        // Other rotary axes follow the same rule as linear ones, written with
                        // reversed comparisons: the hard limits are the outer bounds and the soft
                        // limits the inner ones. Equal values give the same result either way.
                        if (axisData.softLimitMin < axisData.hardLimitMin)
                        {
                            xmlow.WriteElementString("LimitHardMin", axisData.softLimitMin.ToString());
                        }
                        else
                        {
                            xmlow.WriteElementString("LimitHardMin", axisData.hardLimitMin.ToString());
                        }

                        if (axisData.softLimitMax < axisData.hardLimitMax)
                        {
                            xmlow.WriteElementString("LimitHardMax", axisData.hardLimitMax.ToString());
                        }
                        else
                        {
                            xmlow.WriteElementString("LimitHardMax", axisData.softLimitMax.ToString());
                        }

                        if (axisData.softLimitMin < axisData.hardLimitMin)
                        {
                            xmlow.WriteElementString("LimitSoftMin", axisData.hardLimitMin.ToString());
                        }
                        else
                        {
                            xmlow.WriteElementString("LimitSoftMin", axisData.softLimitMin.ToString());
                        }

                        if (axisData.hardLimitMax < axisData.softLimitMax)
                        {
                            xmlow.WriteElementString("LimitSoftMax", axisData.hardLimitMax.ToString());
                        }
                        else
                        {
                            xmlow.WriteElementString("LimitSoftMax", axisData.softLimitMax.ToString());
                        }
                    }
                }




                // reference point for all axis from musterXml ist 0.0
                xmlow.WriteElementString("ReferencePoint", "0.0");
                // MaxSpeed is written unchanged, without the zero fallback used for acceleration.
                xmlow.WriteElementString("MaxSpeed", axisData.maxSpeed.ToString());
                // A zero acceleration is replaced by 1000. Acceleration and deceleration are both
                // written from the single maxAcceleration value.
                if (axisData.maxAcceleration == 0)
                {
                    xmlow.WriteElementString("MaxAcceleration", "1000");
                    xmlow.WriteElementString("MaxDeceleration", "1000");
                }
                else
                {
                    xmlow.WriteElementString("MaxAcceleration", axisData.maxAcceleration.ToString());
                    xmlow.WriteElementString("MaxDeceleration", axisData.maxAcceleration.ToString());
                }


                // Precision is the smaller of the fine and coarse values, or the fine value when
                // no coarse value is set. A fine value of zero falls back to 0.01, even when a
                // coarse value exists.
                if (axisData.finePrecision != 0)
                {
                    // For fine 0.005 and coarse 0.02 this writes 0.005; for fine 0.03 and coarse
                    // 0.02 it writes 0.02.
                    if (axisData.finePrecision < axisData.coarsePrecision || axisData.coarsePrecision == 0)
                    {
                        xmlow.WriteElementString("Precision", axisData.finePrecision.ToString());
                    }
                    else
                    {
                        xmlow.WriteElementString("Precision", (axisData.coarsePrecision).ToString());
                    }
                }
                else
                {
                    xmlow.WriteElementString("Precision", "0.01");
                }

                // j still holds its value from the variable parsing: 1 if no array line was read,
                // otherwise the part count of the last array line. dLimitCoarse must reach that
                // index.
                limitCoarse = dLimitCoarse[j];

                // CoarsePrecision is the larger of fine and coarse when a coarse value is set, and
                // 0.05 otherwise. Fine 0.03 with coarse 0.02 gives Precision 0.02 and
                // CoarsePrecision 0.03. Fine 0 with coarse 0.02 gives 0.01 and 0.02.
                if (axisData.coarsePrecision != 0)
                {
                    if (axisData.finePrecision < axisData.coarsePrecision)
                    {
                        xmlow.WriteElementString("CoarsePrecision", axisData.coarsePrecision.ToString());
                    }
                    else
                    {
                        xmlow.WriteElementString("CoarsePrecision", axisData.finePrecision.ToString());

                    }
                }
                else
                {

                    xmlow.WriteElementString("CoarsePrecision", "0.05");
                }

                // When cbKvFactor is checked, every axis gets Kv -1 instead of its own value.
                if (cbKvFactor.Checked == true)
                {
                    xmlow.WriteElementString("Kv", "-1");
                }
                else
                {
                    xmlow.WriteElementString("Kv", axisData.Kv.ToString());
                }


                // Jerk is written as stored, with no default for zero.
                xmlow.WriteElementString("Jerk", axisData.Jerk.ToString());


                // A zero jumpAbility is written as the literal 0; any other value is written as
                // its ToString text.
                if (axisData.jumpAbility == 0)
                {
                    xmlow.WriteElementString("Jump", "0");
                }
                else
                {
                    xmlow.WriteElementString("Jump", axisData.jumpAbility.ToString());
                }




                xmlow.WriteEndElement();

            }

            xmlow.WriteEndElement();




            // ChannelConfiguration follows AxisConfiguration under DAT.
            xmlow.WriteStartElement("ChannelConfiguration");

            // Every entry in myChannelData gets a Channel element; the channel checkboxes only
            // filter the INI files below.
            foreach (ChannelData channelData in myChannelData)
            {
                xmlow.WriteStartElement("Channel");
                xmlow.WriteElementString("Name", channelData.channelName);


                // Verteilung der Achsen in den Channels!
                foreach (AxisData axisData in myAxisData)
                {
                    // An axis is listed under the channel named in its masterChannel, provided it
                    // is output and has a name.
                    if (axisData.checkedForOutput == true)
                    {
                        if (axisData.jointName != "" && axisData.masterChannel == channelData.channelName)
                        {
                            xmlow.WriteElementString("AxisName", axisData.jointName);
                        }
                    }
                }






                // Each geometry axis field is a key into the channel's usedMachAXList. The value
                // stored there is a joint number, and the first axis in myAxisData with that
                // jointNumber supplies the name. A field of "0" skips the lookup. A missing key
                // leaves valueStr null, which passes the empty-string test, so the search then
                // compares jointNumber against null.
                if (channelData.GeoXAxis != "0")
                {
                    string valueStr;
                    channelData.usedMachAXList.TryGetValue(channelData.GeoXAxis, out valueStr);
                    if (valueStr != "")
                    {
                        foreach (AxisData axisData in myAxisData)
                        {
                            if (axisData.jointNumber == valueStr)
                            {
                                xmlow.WriteElementString("GeoXAxis", axisData.jointName);
                                break;
                            }
                        }
                    }
                }
                // Same lookup as for the X geometry axis, applied to GeoYAxis.
                if (channelData.GeoYAxis != "0")
                {
                    string valueStr;
                    channelData.usedMachAXList.TryGetValue(channelData.GeoYAxis, out valueStr);
                    if (valueStr != "")
                    {
                        foreach (AxisData axisData in myAxisData)
                        {
                            if (axisData.jointNumber == valueStr)
                            {
                                xmlow.WriteElementString("GeoYAxis", axisData.jointName);
                                break;
                            }
                        }
                    }
                }
                // Same lookup as for the X geometry axis, applied to GeoZAxis.
                if (channelData.GeoZAxis != "0")
                {
                    string valueStr;
                    channelData.usedMachAXList.TryGetValue(channelData.GeoZAxis, out valueStr);
                    if (valueStr != "")
                    {
                        foreach (AxisData axisData in myAxisData)
                        {
                            if (axisData.jointNumber == valueStr)
                            {
                                xmlow.WriteElementString("GeoZAxis", axisData.jointName);
                                break;
                            }
                        }
                    }
                }




                // SpindleName lists every output spindle whose joint number, from getJointNumber,
                // is among the values of this channel's usedMachAXList. A spindle can therefore
                // appear under a channel other than its masterChannel. Because the inner loop
                // matches channels by name, a spindle is written once for each channel sharing
                // that name.
                foreach (AxisData axisData in myAxisData)
                {
                    foreach (ChannelData channelData2 in myChannelData)
                    {
                        if (channelData2.channelName == channelData.channelName)
                        {
                            if (axisData.checkedForOutput == true)
                            {
                                if (axisData.jointName != "" && axisData.type == "spindle" && channelData2.usedMachAXList.Values.Contains(getJointNumber(axisData.jointName)))
                                {
                                    xmlow.WriteElementString("SpindleName", axisData.jointName);
                                }
                            }

                        }
                    }
                }

                // MainSpindle is the first spindle mastered by this channel whose spindleNumber is
                // not "0". The break keeps it to at most one, and no MainSpindle is written if no
                // axis qualifies.
                foreach (AxisData axisData in myAxisData)
                {
                    if (axisData.masterChannel == channelData.channelName && axisData.type == "spindle")
                    {
                        if (axisData.spindleNumber != "0")
                        {
                            xmlow.WriteElementString("MainSpindle", axisData.jointName);
                            break;
                        }
                    }
                }


                // Every channel is written as active, with SetcheFlag false.
                xmlow.WriteElementString("Active", "true");
                xmlow.WriteElementString("SetcheFlag", "false");
                xmlow.WriteEndElement();
            }

            // Closes ChannelConfiguration.
            xmlow.WriteEndElement();




            // GMe_SetAxes binds AX names to created axes. Methods stays open after this method so
            // the licence method can be added inside it.
            xmlow.WriteStartElement("Methods");
            xmlow.WriteStartElement("Method");
            xmlow.WriteElementString("Name", "GMe_SetAxes");
            xmlow.WriteStartElement("Execute");



            // Index 0 is skipped, and only entries with a name and a checked box produce a
            // command. For example, i=3 with name Z1 gives SetVariable "AX3" createAxis("Z1").
            for (i = 1; i < 32; i++)
            {
                if (MN_AXCONF_MACHAX_NAME[i] != "" && cbArray[i].Checked == true)
                {
                    xmlow.WriteStartElement("Command");
                    xmlow.WriteElementString("Name", "SetVariable");
                    xmlow.WriteElementString("Param", "\"AX" + i + "\"");
                    xmlow.WriteElementString("Param", "createAxis(\"" + MN_AXCONF_MACHAX_NAME[i] + "\")");
                    xmlow.WriteEndElement();
                }
            }
            // Closes Execute, then the GMe_SetAxes Method.
            xmlow.WriteEndElement();
            xmlow.WriteEndElement();


            // The licence method is added only when strLicenseOption is set, and that text is
            // written verbatim as the IfCommand condition.
            if (strLicenseOption != null)
            {
                Authentication Authentication = new Authentication();

                string strLicense = "";

                // The method's Accessibility is ReadName when visibilityCSECheckLicense is true
                // and Invisible otherwise.
                if (visibilityCSECheckLicense)
                {
                    strLicense = "ReadName";
                }
                else
                {
                    strLicense = "Invisible";
                }

                xmlow.WriteStartElement("Method");
                xmlow.WriteAttributeString("Accessibility", strLicense);
                xmlow.WriteElementString("Name", "CSECheckLicense");
                xmlow.WriteElementString("Variable", "LV_bLicenseOK");

                // The generated method first sets LV_bLicenseOK to False. If the condition holds
                // it sets the flag to True; otherwise it raises a FATAL assert. It then returns
                // the flag.
                xmlow.WriteStartElement("Execute");
                xmlow.WriteStartElement("AssignCommand");
                xmlow.WriteElementString("Variable", "LV_bLicenseOK");
                xmlow.WriteElementString("Value", "False");
                xmlow.WriteEndElement();

                xmlow.WriteStartElement("IfCommand");
                xmlow.WriteElementString("Condition", strLicenseOption);
                xmlow.WriteStartElement("Then");
                xmlow.WriteStartElement("AssignCommand");
                xmlow.WriteElementString("Variable", "LV_bLicenseOK");
                xmlow.WriteElementString("Value", "True");
                xmlow.WriteEndElement();
                xmlow.WriteEndElement();
                xmlow.WriteStartElement("Else");
                xmlow.WriteStartElement("Command");
                xmlow.WriteElementString("Name", "Assert");
                xmlow.WriteElementString("Param", "FALSE");
                xmlow.WriteElementString("Param", "\"FATAL\"");
                xmlow.WriteElementString("Param", "\"You are not allowed to use this simulation!\"");
                // These three closes end Command, Else and IfCommand, in that order; ReturnCommand
                // then follows inside Execute.
                xmlow.WriteEndElement();
                xmlow.WriteEndElement();
                xmlow.WriteEndElement();

                xmlow.WriteStartElement("ReturnCommand");
                xmlow.WriteElementString("Value", "LV_bLicenseOK");
                xmlow.WriteEndElement();
                // Closes Execute; the close after it ends the CSECheckLicense Method.
                xmlow.WriteEndElement();


                xmlow.WriteEndElement();
            }

            // Closes Methods, whether or not the licence method was written.
            xmlow.WriteEndElement();

            // Resets i after the GMe_SetAxes loop has used it.
            i = 0;


            if (listBox1.Items.Count > 0)
            {
                // ExternalDAT is written only when the list box holds at least one entry.
                xmlow.WriteStartElement("ExternalDAT");
                foreach (var item in listBox1.Items)
                {

                    // Keeps only the text after the last backslash, so dir\ext.dat gives ext.dat.
                    // With no backslash, LastIndexOf returns -1 and the whole string is kept.
                    strExtDat = item.ToString().Substring(item.ToString().LastIndexOf("\\") + 1);
                    xmlow.WriteElementString("DATFileName", strExtDat);



                }


                xmlow.WriteEndElement();
            }
            // Closes DAT.
            xmlow.WriteEndElement();

            // Closing the writer flushes and releases the XML file before any INI file is
            // produced.
            xmlow.Close();

            j = 0;



            // Channel checkboxes are 1-based while nChannelNameList is 0-based, hence ch-1, so
            // ch=1 uses the first channel name. Each INI file is named after the machine name, a
            // dash and the channel name.
            for (int ch = 1 ; ch < nChannelNumber + 1 ; ch++)
            {
                if (cbChannel[ch].Checked)
                {
                    strINIFileName = strTargetPath.ToString() + "\\" + tbMachineName.Text + "-" + nChannelNameList[ch-1].ToString() + ".ini";

                    // StreamWriter replaces any existing file with the same name.
                    swINIFile = new StreamWriter(strINIFileName);
                    m = 0;
                        // The first nGUD2INIFilesCount entries of strGUD2INIFiles are written
                        // first.
                        while(m < nGUD2INIFilesCount)
                        {
                            swINIFile.WriteLine(strGUD2INIFiles[m]);
                             m += 1;
                         }

                        // Which SMAC/PMAC pair is written depends on the exact text of the
                        // selected SMACPGUD version. A selection matching none of these strings
                        // writes neither pair. A version must be selected, because ToString is
                        // called on SelectedItem.
                        if (OEM.SMACPGUD_Version.SelectedItem.ToString() == "04.04.23 (NX8.5 to NX11.0)" || OEM.SMACPGUD_Version.SelectedItem.ToString() == "04.04.23 (NX9.0, NX8.5)" || OEM.SMACPGUD_Version.SelectedItem.ToString() == "02.06.57 (NX8.0)")
                        {
                            swINIFile.WriteLine("SMAC");
                            swINIFile.WriteLine("PGUD");
                                 
                        }

                        if (OEM.SMACPGUD_Version.SelectedItem.ToString() == "04.07.62 (NX11.0 and later)")
                        {
                            swINIFile.WriteLine("PMAC");
                            swINIFile.WriteLine("PGUD");
                        }
                        // Selects the channel data block, then calls the channel's TO_INI program
                        // only if the file exists.
                        swINIFile.WriteLine("CHANDATA_" + nChannelNameList[ch - 1].ToString());
                        swINIFile.WriteLine("IF ISFILE(\"/_N_TO_INI-" + nChannelNameList[ch-1].ToString() + "_INI\")");
                        swINIFile.WriteLine("   CALL \"TO_INI-" + nChannelNameList[ch-1].ToString() + "\"");
                        swINIFile.WriteLine("ENDIF");
                        swINIFile.WriteLine("");
                    

                        // Walks the user code table in pairs: an even index holding a non-null
                        // entry is written together with its odd neighbour. With ABC at index 4
                        // and XYZ at index 5, this writes N10712 lines for indices 4 and 5 and
                        // then DEFINE XYZ AS ABC. An odd entry is read only when its even partner
                        // is set, and the table's second dimension must reach 400.
                        j = 0;
                        while (j < 400)
                        {
                            if ( MN_NC_USER_CODE_CONF_NAME_TAB[ch, j] != null)
                            {
                                swINIFile.WriteLine("N10712 $MN_NC_USER_CODE_CONF_NAME_TAB[" + j + "]=\"" + MN_NC_USER_CODE_CONF_NAME_TAB[ch, j] + "\"");
                                swINIFile.WriteLine("N10712 $MN_NC_USER_CODE_CONF_NAME_TAB[" + (j + 1) + "]=\"" + MN_NC_USER_CODE_CONF_NAME_TAB[ch, j + 1] + "\"");
                                swINIFile.WriteLine("DEFINE " + MN_NC_USER_CODE_CONF_NAME_TAB[ch, j + 1] + " AS " + MN_NC_USER_CODE_CONF_NAME_TAB[ch, j]);
                                swINIFile.WriteLine("");
                            }
                            j += 2;
                        }



                        swINIFile.WriteLine("; Initial state of the machine");
                        // The initial state text comes from Module_G_Gruppen.getInitialState for
                        // this channel's name and is written as returned.
                        strInitialState = Module_G_Gruppen.getInitialState(nChannelNameList[ch - 1]);
                    
                      
                        swINIFile.WriteLine(strInitialState);
                        swINIFile.WriteLine("");
                        // RET ends the INI program, and each channel's file is closed before the
                        // next one is opened.
                        swINIFile.WriteLine("RET");
                        swINIFile.Close();
                }
            }

        }



    }

}
