/*
 * Reads the text lines of an NC archive held in INIContent into the dialog's machine-data tables
 * and into the axis, channel and channel-axis data classes, then derives joint types, converts
 * units and writes the results out. ReadArchive_for_XML first clears every table and scalar, then
 * walks the lines once, tracking the current channel from CHANDATA( lines. Each recognised
 * machine-data prefix stores its indexed value in the matching table. After the loop it classifies
 * joints, scales limits and dynamics per joint type, calls WriteInternalVariables, settles IPO
 * time and motion precision, picks a tool carrier per channel, reports missing data and finally
 * calls writeClassContentToFile. A parse failure on most entries shows ShowErrorMessage with the
 * entry name and leaves the method with the tables only partly filled.
 */
using System;
using System.Drawing;
using System.IO.Compression;
using System.Windows.Forms;
using System.Linq;

namespace ARC2MCF
{
	public partial class MachineDlg : Form
	{
		public void ReadArchive_for_XML()
		{
			// An archive browsed before in the same session leaves its values in these tables, so
			// each archive starts from empty ones.
			myAxisData.Clear();
			myChannelData.Clear();
			myChanAXData.Clear();
			foreach(Array table in new Array[]{MN_AXCONF_MACHAX_NAME,strJointType,strJointTypeIsModulo,strJointIsRotAx,strModuloRange,strModuloStartValue,
				nAxisIsSpindle,nMasterChan,dAxisLimitMinus,dAxisLimitMinus2,dAxisLimitPlus,dAxisLimitPlus2,dMaxVelo,dMaxAccel,dLimitFine,dLimitCoarse,
				dStopLimitFactor,dKV,dJerk,dJump,MC_AXCONF_CHANAX_NAME,nGeoAxes,MC_AXCONF_MACHAX_USED,MCS_AXIS_USAGE,MC_GCODE_RESET_VALUES,
				MN_NC_USER_CODE_CONF_NAME_TAB,nMainspindle,bListInitialized,TOOLCARRIER,TOOLCARRIERTYPE,NUMBEROFSLOTS})
			{
				Array.Clear(table,0,table.Length);
			}
			// Scalars are zeroed too, so the checks after the loop see only what this archive set;
			// a zero left here means its entry was absent.
			dCYCLE_TIME=0;
			nIPO_TIME_RATIO=0;
			dIPO_CYCLE_TIME=0;
			dIPO_CYCLE_TIME_MD=0;
			dIPO_clock=0;
			nMotionPrecision=0;
			nLookAhead=0;
			dScalingFactor=0;
			// The metric flag restarts at 1, so metric is assumed until an N10240 entry with value
			// 0 says inch.
			nSCALING_SYSTEM_IS_METRIC=1;
			setJointNumbersInAxisDataClass();
			setChannelNumbersInChannelDataClass();
			Label mainMachineControllerCycleTime=lblCycleTime;
			Label mainMachineIpoCycleTime=lblIPOCycleTime;
			Label mainMachineUnitOfMeasurement=lblMeasuringUnit;
			Label mainMachineMotionPrecision=lblMotionPrecision;
			int nActual_Channel;
			int i=0,j=0;
			// Entries that come before any CHANDATA( line are stored under channel 1.
			nActual_Channel=1;
			// An empty archive returns after the reset, so the tables stay cleared and no file is
			// written.
			if(INIContent.Count==0)return;
			strZeile=INIContent[i];
			if(strZeile.Contains("CHANDATA("))
			{
				nActual_Channel=GetActiveChannel(strZeile);
			}
			// Only this first line is trimmed here; n holds its length until a $TC_MAP7 entry sets
			// it to that entry's slot count.
			if(strZeile.Trim().LastIndexOf(" ")!=0)
			{
				// Text after the last space is cut only when that space lies past position 10, so
				// a short line keeps its last word; n then holds the length of what remains.
				a=strZeile.LastIndexOf(" ");
				if(a>10)
				{
					strZeile=strZeile.Substring(0,a);
				}
				n=strZeile.Trim().Length;
			}
			foreach(String strElem in INIContent)
			{
				strZeile=strElem.ToString();
				theAxisData = new AxisData();
				if(strZeile!=null)
				{
					//split string at some chars
					char[] splitchar={' ','[',']','=','(',')',',','"'};
					// Splitting on these characters turns N10000
					// $MN_AXCONF_MACHAX_NAME_TAB[1]="AX1" into N10000, $MN_AXCONF_MACHAX_NAME_TAB,
					// 1, AX1, so words[1] is the entry name, words[2] the index and words[3] the
					// value. Single quotes are not split characters and stay in the words.
					words=strZeile.Split(splitchar,StringSplitOptions.RemoveEmptyEntries);
				}

				if(strZeile.Contains("CHANDATA("))
				{
					// For CHANDATA(2) the split gives CHANDATA and 2, so words[1] is the channel
					// number.
					nActual_Channel=int.Parse(words[1]);
				}

				//N10000 $MN_AXCONF_MACHAX_NAME_TAB[1]="AX1"
				if(strZeile.IndexOf("N10000 $MN_AXCONF_MACHAX_NAME_TAB")==0)
				{
					try
					{
						if(words.Count()>3)
						{
							if(!words[3].Contains("'"))
							{
								// The archive's zero-based table index becomes a one-based joint
								// number: entry [0] fills slot 1. A value that still holds a
								// single quote is skipped.
								MN_AXCONF_MACHAX_NAME[int.Parse(words[2])+1]=words[3];
								fillAxisDataClass((int.Parse(words[2])+1).ToString(),"jointName",words[3].Trim());
							}
						}
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}

				//N10712 $MN_NC_USER_CODE_CONF_NAME_TAB[10]="_ICYCLETIME"
				if(strZeile.IndexOf("N10712 $MN_NC_USER_CODE_CONF_NAME_TAB")==0)
				{
					// An empty quoted value disappears in the split and leaves only three words,
					// so such an entry is not stored.
					if(words.Length>3)
					{
						MN_NC_USER_CODE_CONF_NAME_TAB[nActual_Channel,int.Parse(words[2])]=words[3];
					}
				}

				if(controllerType=="Sinumerik 840D")
				{
					if(strZeile.IndexOf("N11210 $MN_UPLOAD_MD_CHANGES_ONLY")==0)
					{
						// The value keeps its single quotes from the split, so only the exact text
						// 'H0' counts as a complete archive.
						if(words[2]!="'H0'")
						{
							MessageBox.Show("This nc archive is not a complete archive, it is an incremental export of the machine tool!"
							                ,"ARC2MCF",MessageBoxButtons.OK,MessageBoxIcon.Asterisk);
						}
					}
				}

				/*  N20090 $MC_SPIND_DEF_MASTER_SPIND	=	1  */
				if(strZeile.IndexOf("N20090 $MC_SPIND_DEF_MASTER_SPIND")==0)
				{
					try
					{
						nMainspindle[nActual_Channel]=int.Parse(words[2]);
						fillChannelDataClass(nActual_Channel.ToString(),"masterSpindle",words[2].Trim());
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}
				/* N20150 $MC_GCODE_RESET_VALUES[0]	=	1  */
				if(strZeile.IndexOf("N20150 $MC_GCODE_RESET_VALUES")==0)
				{
					// This entry has no try block, so a bad index or value throws out of the
					// method instead of showing the error box; the same holds for the modulo
					// entries below.
					MC_GCODE_RESET_VALUES[nActual_Channel,int.Parse(words[2])]=int.Parse(words[3]);
				}
				/*  $MA_IS_ROT_AX[AX4]=1  */
				if(strZeile.IndexOf("N30300 $MA_IS_ROT_AX")==0)
				{
					try
					{
						// Axis-keyed entries are indexed by the text after the first two
						// characters of the bracket content: AX4 gives 4.
						strJointIsRotAx[int.Parse(words[2].Substring(2))]=words[3];
						fillAxisDataClass(words[2].Substring(2),"type",words[3]);
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}
				/* $MA_ROT_IS_MODULO[AX4]=1  */
				if(strZeile.IndexOf("N30310 $MA_ROT_IS_MODULO")==0)
				{
					strJointTypeIsModulo[int.Parse(words[2].Substring(2))]=words[3];
					fillAxisDataClass(words[2].Substring(2),"isModulo",words[3]);
				}
				/*  N30330 $MA_MODULO_RANGE[AX4]=360  */
				if(strZeile.IndexOf("N30330 $MA_MODULO_RANGE")==0)
				{
					strModuloRange[int.Parse(words[2].Substring(2))]=words[3];
					fillAxisDataClass(words[2].Substring(2),"moduloRange",words[3]);
				}
				/*  N30340 $MA_MODULO_RANGE_START[AX4]=-180  */
				if(strZeile.IndexOf("N30340 $MA_MODULO_RANGE_START")==0)
				{
					strModuloStartValue[int.Parse(words[2].Substring(2))]=words[3];
					fillAxisDataClass(words[2].Substring(2),"moduloRangeStart",words[3]);
				}
				/*  N30550 $MA_AXCONF_ASSIGN_MASTER_CHAN[AX1]=1  */
				if(strZeile.IndexOf("N30550 $MA_AXCONF_ASSIGN_MASTER_CHAN")==0)
				{
					try
					{
						nMasterChan[int.Parse(words[2].Substring(2))]=int.Parse(words[3]);
						fillAxisDataClass(words[2].Substring(2),"masterChannel",words[3]);
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}

				/*  N35000 $MA_SPIND_ASSIGN_TO_MACHAX[AX4]=1  */
				if(strZeile.IndexOf("N35000 $MA_SPIND_ASSIGN_TO_MACHAX")==0)
				{
					try
					{
						nAxisIsSpindle[int.Parse(words[2].Substring(2))]=int.Parse(words[3]);
						fillAxisDataClass(words[2].Substring(2),"spindleNumber",words[3]);
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}

				/*  N36100 $MA_POS_LIMIT_MINUS[AX1]=0.000000	*/
				if(strZeile.IndexOf("N36100 $MA_POS_LIMIT_MINUS[")==0)
				{
					try
					{
						// The trailing bracket in the prefix keeps this test apart from longer
						// entry names that start the same way.
						dAxisLimitMinus[int.Parse(words[2].Substring(2))]=double.Parse(words[3]);
						fillAxisDataClass(words[2].Substring(2),"softLimitMin",words[3]);
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}
				/*  N36110 $MA_POS_LIMIT_PLUS[AX1]=450.000000	*/
				if(strZeile.IndexOf("N36110 $MA_POS_LIMIT_PLUS[")==0)
				{
					try
					{
						dAxisLimitPlus[int.Parse(words[2].Substring(2))]=double.Parse(words[3]);
						fillAxisDataClass(words[2].Substring(2),"softLimitMax",words[3]);
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}


				/*  N36120 $MA_POS_LIMIT_MINUS2[AX1]=-100000000.000000	*/
				if(strZeile.IndexOf("N36120 $MA_POS_LIMIT_MINUS2[")==0)
				{
					try
					{
						dAxisLimitMinus2[int.Parse(words[2].Substring(2))]=double.Parse(words[3]);
						fillAxisDataClass(words[2].Substring(2),"hardLimitMin",words[3]);
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}

				/*  N36130 $MA_POS_LIMIT_PLUS2[AX1]=1e+06	*/
				if(strZeile.IndexOf("N36130 $MA_POS_LIMIT_PLUS2")==0)
				{
					try
					{
						dAxisLimitPlus2[int.Parse(words[2].Substring(2))]=double.Parse(words[3]);
						fillAxisDataClass(words[2].Substring(2),"hardLimitMax",words[3]);
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}

				/*  $MA_MAX_AX_VELO[AX3]=2500 */
				if(strZeile.IndexOf("N32000 $MA_MAX_AX_VELO")==0)
				{
					try
					{
						dMaxVelo[int.Parse(words[2].Substring(2))]=double.Parse(words[3]);
						fillAxisDataClass(words[2].Substring(2),"maxSpeed",words[3]);
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}

				/*  $MA_MAX_AX_ACCEL [ 0 , AX1 ]=100.000000      linear axes OLD */
				if(strZeile.IndexOf("N32300 $MA_MAX_AX_ACCEL[0")==0)
				{
					try
					{
						// The old form [0,AX1] splits into an extra word, so the axis sits in
						// words[3] and the value in words[4]; the [0 and [AX prefixes pick which
						// layout is read.
						dMaxAccel[int.Parse(words[3].Substring(2))]=double.Parse(words[4]);
						fillAxisDataClass(words[3].Substring(2),"maxAcceleration",words[4]);
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}
				/*  N32300 $MA_MAX_AX_ACCEL[AX1]=2.000000  linear axes NEW*/
				if(strZeile.IndexOf("N32300 $MA_MAX_AX_ACCEL[AX")==0)
				{
					try
					{
						dMaxAccel[int.Parse(words[2].Substring(2))]=double.Parse(words[3]);
						fillAxisDataClass(words[2].Substring(2),"maxAcceleration",words[3]);
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}

				/*  N32200 $MA_POSCTRL_GAIN[0,AX4]=5.000000        Kv value OLD*/
				if(strZeile.IndexOf("N32200 $MA_POSCTRL_GAIN[0")==0)
				{
					try
					{
						dKV[int.Parse(words[3].Substring(2))]=double.Parse(words[4]);
						fillAxisDataClass(words[3].Substring(2),"Kv",words[4]);
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}

				/* $MA_STOP_LIMIT_FINE[AX1]=0.0100000 */	//precision fine "exact stop"
				if(strZeile.IndexOf("N36010 $MA_STOP_LIMIT_FINE")==0)
				{
					try
					{
						dLimitFine[int.Parse(words[2].Substring(2))]=double.Parse(words[3]);
						fillAxisDataClass(words[2].Substring(2),"finePrecision",words[3]);
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}
				/* $MA_STOP_LIMIT_COARSE[AX1]=0.1000000 */	//precision coarse "exact stop"
				if(strZeile.IndexOf("N36000 $MA_STOP_LIMIT_COARSE")==0)
				{
					try
					{
						dLimitCoarse[int.Parse(words[2].Substring(2))]=double.Parse(words[3]);
						fillAxisDataClass(words[2].Substring(2),"coarsePrecision",words[3]);
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}

				/*  N32431 $MA_MAX_AX_JERK[0,AX9]=12.200000 old  */
				if(strZeile.IndexOf("N32431 $MA_MAX_AX_JERK[0")==0)
				{
					try
					{
						dJerk[int.Parse(words[3].Substring(2))]=double.Parse(words[4]);
						fillAxisDataClass(words[3].Substring(2),"Jerk",words[4]);
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}
				/*  N32431 $MA_MAX_AX_JERK[AX3]=20.000000  new */
				if(strZeile.IndexOf("N32431 $MA_MAX_AX_JERK[AX")==0)
				{
					try
					{
						dJerk[int.Parse(words[2].Substring(2))]=double.Parse(words[3]);
						fillAxisDataClass(words[2].Substring(2),"Jerk",words[3]);
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}

				/*  $MA_MAX_ACCEL_OVL_FACTOR[0,AX1]=1.220	jerk factor OLD */
				if(strZeile.IndexOf("N32310 $MA_MAX_ACCEL_OVL_FACTOR[0")==0)
				{
					try
					{
						dJump[int.Parse(words[3].Substring(2))]=double.Parse(words[4]);
						fillAxisDataClass(words[3].Substring(2),"jumpAbility",words[4]);
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}
				/*  N32310 $MA_MAX_ACCEL_OVL_FACTOR[AX1]=1.200000  jerk factor NEW */
				if(strZeile.IndexOf("N32310 $MA_MAX_ACCEL_OVL_FACTOR[AX")==0)
				{
					try
					{
						dJump[int.Parse(words[2].Substring(2))]=double.Parse(words[3]);
						fillAxisDataClass(words[2].Substring(2),"jumpAbility",words[3]);
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}

				/*  $MA_STOP_LIMIT_FACTOR[AX8] = 2 */
				if(strZeile.IndexOf("N36012 $MA_STOP_LIMIT_FACTOR")==0)
				{
					try
					{
						// Both layouts are told apart by word count: four words is [AX8]=2, five
						// is the old [0,AX8]=2 form.
						if(words.Length==4)dStopLimitFactor[int.Parse(words[2].Substring(2))]=double.Parse(words[3]);
						if(words.Length==5)dStopLimitFactor[int.Parse(words[3].Substring(2))]=double.Parse(words[4]);
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}

				/*  N10050 $MN_SYSCLOCK_CYCLE_TIME = 0.0008      */
				if(strZeile.IndexOf("N10050 $MN_SYSCLOCK_CYCLE_TIME")==0)
				{
					try
					{
						dCYCLE_TIME=double.Parse(words[2]);
						// The clock is read in seconds and shown in milliseconds: 0.0008 gives
						// 0.8.
						mainMachineControllerCycleTime.Text=(dCYCLE_TIME*1000).ToString();//set the maininterface label
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}
				/*  N10070 $MN_IPO_SYSCLOCK_TIME_RATIO  =22          */
				if(strZeile.IndexOf("N10070 $MN_IPO_SYSCLOCK_TIME_RATIO")==0)
				{
					try
					{
						nIPO_TIME_RATIO=int.Parse(words[2]);
						// The IPO time is derived from the system clock read so far, so N10050
						// must come before this line or the result is 0. Example: 0.0008 × 22 =
						// 0.0176 s, shown as 17.6.
						dIPO_CYCLE_TIME=dCYCLE_TIME*nIPO_TIME_RATIO;
						dIPO_clock=dCYCLE_TIME*nIPO_TIME_RATIO*1000;
						mainMachineIpoCycleTime.Text=(dCYCLE_TIME*nIPO_TIME_RATIO*1000).ToString();//set the maininterface label
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}
				// N10071 $MN_IPO_CYCLE_TIME	  =0.018		 Interpolation cycle
				if(strZeile.IndexOf("N10071 $MN_IPO_CYCLE_TIME")==0)
				{
					try
					{
						dIPO_CYCLE_TIME=double.Parse(words[2]);
						// A directly given IPO time is also kept in dIPO_CYCLE_TIME_MD, which wins
						// over the ratio-derived value after the loop.
						dIPO_CYCLE_TIME_MD=dIPO_CYCLE_TIME;
						dIPO_clock=dIPO_CYCLE_TIME_MD*1000;
						mainMachineIpoCycleTime.Text=(dIPO_CYCLE_TIME_MD*1000).ToString();//set the maininterface label
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}

				/*  $MC_CIRCLE_ERROR_CONST  =0.000017500000000  */		//motion precision 17
				if(strZeile.IndexOf("N21000 $MC_CIRCLE_ERROR_CONST")==0)
				{
					try
					{
						nMotionPrecision=double.Parse(words[2]);
						// The label multiplies by the scaling factor read so far, which is still 0
						// if no N10240 entry has come before this line.
						mainMachineMotionPrecision.Text=(nMotionPrecision*(dScalingFactor)).ToString();//set the maininterface label
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}

				/*  $OC_LOOKAH_NUM_CHECKED_BLOCKS =40  */
				if(strZeile.IndexOf("N29000 $OC_LOOKAH_NUM_CHECKED_BLOCKS")==0)
				{
					try
					{
						nLookAhead=int.Parse(words[2]);
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}

				//N20070 $MC_AXCONF_MACHAX_USED[0]=1 first machine axis in  channel
				if(strZeile.IndexOf("N20070 $MC_AXCONF_MACHAX_USED[")==0)
				{
					try
					{
						MC_AXCONF_MACHAX_USED[nActual_Channel,int.Parse(words[2])]=int.Parse(words[3]);
						
						// The slot index goes to the channel data one-based, slot [0] as 1,
						// together with the machine axis number stored in it.
						fillChannelDataClass(nActual_Channel.ToString(),"usedMachAXList",(int.Parse(words[2].Trim())+1).ToString(),int.Parse(words[3].Trim()).ToString());
						
						System.Console.WriteLine("MC_AXCONF_MACHAX_USED["+nActual_Channel.ToString()+", "+words[2]+"] = "+words[3]);
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}
				
				/*  $SCS_AXIS_USAGE [ 1 , 1 ]=1 */
				if(strZeile.IndexOf("N52206 $MCS_AXIS_USAGE[")==0)
				{
					try
					{
						// A failure here shows the message but, unlike the other entries, lets the
						// loop go on.
						MCS_AXIS_USAGE[nActual_Channel,int.Parse(words[2])]=int.Parse(words[3]);
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
					}
				}


				/*  $TC_MAP1[3199]=1	Type of tool carrier (1=chain, 3=turret) */
				if(strZeile.IndexOf("$TC_MAP1[")==0)
				{
					try
					{
						nIndex=words[1];
						// Only magazine numbers below 9998 are typed, and only values 1 and 3 give
						// a type; any other value leaves the type empty.
						if(int.Parse(nIndex)<9998)
						{
							if(words[2]=="1")//chain
							{
								TOOLCARRIERTYPE[int.Parse(nIndex)]="CHAIN";
							}
							if(words[2]=="3")//turret
							{
								TOOLCARRIERTYPE[int.Parse(nIndex)]="TURRET";
							}
						}
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}

				/*  $TC_MAP7[3199]=2	Number of magazine locations per magazine */
				if(strZeile.IndexOf("$TC_MAP7[")==0)
				{
					try
					{
						nIndex=words[1];
						// Slot counts are kept only for magazines below 30. A turret with more
						// than 20 locations is stored with half of them: 24 gives 12. n is the
						// shared field and keeps this count afterwards.
						if(int.Parse(nIndex)<30)
						{
							n=int.Parse(words[2]);
							// The type comes from a $TC_MAP1 entry read earlier; without one the
							// type is null and the full count is stored.
							if(TOOLCARRIERTYPE[int.Parse(nIndex)]=="TURRET")
							{
								if(n>20)
								{
									NUMBEROFSLOTS[int.Parse(nIndex)]=n/2;
								}
								else
								{
									NUMBEROFSLOTS[int.Parse(nIndex)]=n;
								}
							}
							else
							{
								NUMBEROFSLOTS[int.Parse(nIndex)]=n;
							}
						}
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}

				/*  N20050 $MC_AXCONF_GEOAX_ASSIGN_TAB[0]=0 */		//geo X-axis in channel 0
				if(strZeile.Contains("N20050 $MC_AXCONF_GEOAX_ASSIGN_TAB["))
				{
					try
					{
						nGeoAxes[nActual_Channel,int.Parse(words[2])]=int.Parse(words[3]);

						if( words[2].Trim()=="0"  )fillChannelDataClass(nActual_Channel.ToString(),"GeoXAxis",words[3].Trim());
						if( words[2].Trim()=="1"  )fillChannelDataClass(nActual_Channel.ToString(),"GeoYAxis",words[3].Trim());
						if( words[2].Trim()=="2"  )fillChannelDataClass(nActual_Channel.ToString(),"GeoZAxis",words[3].Trim());
						System.Console.WriteLine("nGeoAxes="+ nActual_Channel.ToString() +" , "+ words[2] +" ; "+ words[3] ); 
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}

				if(strZeile.Contains("N20080 $MC_AXCONF_CHANAX_NAME_TAB["))
				{
					try
					{
						if(words.Count()>3)
						{
							MC_AXCONF_CHANAX_NAME[nActual_Channel,int.Parse(words[2])]=words[3];
							fillChanAXDataClass(nActual_Channel.ToString(),words[2].Trim(),words[3].Trim());
						}
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}

				/*  $MN_SCALING_SYSTEM_IS_METRIC=1 */		//100001 :Value 1:Scaling factors for metric system
				if(strZeile.IndexOf("N10240 $MN_SCALING_SYSTEM_IS_METRIC")==0)
				{
					try
					{
						if(words[2]=="1")
						{
							dScalingFactor=1;//for calculation
							mainMachineUnitOfMeasurement.Text="Metric";//set the maininterface label
							nSCALING_SYSTEM_IS_METRIC=1;
						}
						if(words[2]=="0")
						{
							dScalingFactor=25.4;//for calculation
							mainMachineUnitOfMeasurement.Text="Inch";//set the maininterface label
							nSCALING_SYSTEM_IS_METRIC=0;
						}
					}
					catch(Exception)
					{
						ShowErrorMessage(words[1]);
						return;
					}
				}

				if(strZeile.Contains("CHANDATA("))
				{
					nActual_Channel=GetActiveChannel(strZeile);
				}
			}
			
			//convert from joint to axis name
			for(int k=1;k<32;k++)
			{
				// Only joints that got a name are typed: a rotary modulo joint becomes
				// inf_rotational, or spindle when it has a spindle number, a rotary non-modulo
				// joint rotational, and anything else linear.
				if(MN_AXCONF_MACHAX_NAME[k]!=null)
				{
					if(strJointIsRotAx[k]=="1")
					{
						if(strJointTypeIsModulo[k]=="1")
						{
							strJointType[k]="inf_rotational";
							if(nAxisIsSpindle[k]!=0)strJointType[k]="spindle";
						}
						else
						{
							strJointType[k]="rotational";
						}
					}else
					{
						strJointType[k]="linear";
					}
				}	
			}
			
			
			// Without a scaling-system entry the values are taken as metric.
			if(dScalingFactor==0)
			{
				dScalingFactor=1;
			}

			//converting values if in inch
			for(int k=0;k<32;k++)
			{
				// All 32 slots are scaled, named or not; slots never filled stay 0.
				dAxisLimitMinus[k]=dAxisLimitMinus[k]*dScalingFactor;		//convert to mm
				dAxisLimitMinus2[k]=dAxisLimitMinus2[k]*dScalingFactor;		//convert to mm
				dAxisLimitPlus[k]=dAxisLimitPlus[k]*dScalingFactor;			//convert to mm
				dAxisLimitPlus2[k]=dAxisLimitPlus2[k]*dScalingFactor;		//convert to mm
				
				//joint type
				if(strJointType[k]=="linear")
				{
					// Per-minute velocity becomes per-second: 2500 gives 41.67, times the scaling
					// factor.
					dMaxVelo[k]=dMaxVelo[k]/60*dScalingFactor;				// mm/s
					dMaxAccel[k]=dMaxAccel[k]*1000*dScalingFactor;			// *1000 convert to mm/s²
					// The stop windows are multiplied by the stop-limit factor, so a joint without
					// an N36012 entry ends with windows of 0.
					dLimitFine[k]=dLimitFine[k]*dStopLimitFactor[k]*dScalingFactor;			//convert to mm
					dLimitCoarse[k]=dLimitCoarse[k]*dStopLimitFactor[k]*dScalingFactor;		//convert to mm
					dJerk[k]=dJerk[k]*1000;													// *1000 from m/s³ to mm/s³
					// The jump value uses the acceleration already converted on the line above and
					// the IPO time still in seconds. Example: acceleration 2 gives 2000, factor
					// 1.2 and IPO 0.0176 give 2000 × 0.2 × 0.0176 = 7.04.
					dJump[k]=dMaxAccel[k]*(dJump[k]-1)*dIPO_CYCLE_TIME;
				}else
				{
					// Every slot not typed linear takes this branch, unnamed slots included: 10
					// rpm gives 10 × 360 / 60 = 60 °/s.
					dMaxVelo[k]=dMaxVelo[k]*360/60;											// rpm -> °/s
					dMaxAccel[k]=dMaxAccel[k]*360;											// could be that this is not right with respect to the multiturn characteristics
					dLimitFine[k]=dLimitFine[k]*dStopLimitFactor[k];
					dLimitCoarse[k]=dLimitCoarse[k]*dStopLimitFactor[k];
					dJerk[k]=dJerk[k]*360;													// m/s³ to °/s³
					dJump[k]=dMaxAccel[k]*(dJump[k]-1)*dIPO_CYCLE_TIME;
				}
			}

			// WriteInternalVariables runs while the IPO time is still in seconds; it is turned
			// into milliseconds only after this call.
			WriteInternalVariables();

			// The IPO time is kept and shown in ms: a directly given IPO time overrides the one
			// derived from the ratio.
			if(0!=dIPO_CYCLE_TIME_MD)
			{
				// A directly given IPO time overrides the ratio: 0.018 s is kept and shown as 18.
				dIPO_CYCLE_TIME=dIPO_CYCLE_TIME_MD*1000;
				mainMachineIpoCycleTime.Text=dIPO_CYCLE_TIME.ToString();
			}
			else
			{
				dIPO_CYCLE_TIME=dCYCLE_TIME*nIPO_TIME_RATIO*1000;
				mainMachineIpoCycleTime.Text=dIPO_CYCLE_TIME.ToString();
			}

			// Zero here means no N21000 entry or a value of 0; the default is then applied to both
			// the field and the label.
			if(0==nMotionPrecision)
			{
				MessageBox.Show("This is not an entire nc archive! Motion precision will be set to default value 0.01 mm.");
				nMotionPrecision=0.01;
				mainMachineMotionPrecision.Text=(nMotionPrecision*(dScalingFactor)).ToString();//set the maininterface label
			}

			n=0;
			j=1;
			// Channels run from 1 to nChannelNumber and slots from 0 to 31. A slot with usage 1
			// names the tool carrier after the machine axis stored in that slot; the stored number
			// is one-based, matching the name table. A later slot with usage 1 overwrites an
			// earlier one.
			while(j<(nChannelNumber+1))
			{
				while(n<32)
				{
					if(MCS_AXIS_USAGE[j,n]==1)
					{
						TOOLCARRIER[j]=MN_AXCONF_MACHAX_NAME[MC_AXCONF_MACHAX_USED[j,n]];
						System.Console.WriteLine("ToolCarrier(" + j.ToString()  +  ")=" + TOOLCARRIER[j] );
					}
					n=n+1;
				}
				n=0;
				j=j+1;
			}

			// At most ten missing items can be listed; only two checks add to the list.
			string[] strUnknown_MD=new string[10];
			string strMessage="";
			int nCounter=0;
			if(nMotionPrecision==0)
			{
				strUnknown_MD[nCounter]="Motion Precision (default of 0.01 will be set)";
				nCounter=nCounter+1;
			}
			// The designer's text stays when no N10240 entry was read.
			if(mainMachineUnitOfMeasurement.Text=="Unknown")
			{
				strUnknown_MD[nCounter]="Measuring Unit (default metric will be set)";
				mainMachineUnitOfMeasurement.Text="Metric";//set the maininterface label
				mainMachineUnitOfMeasurement.BackColor=Color.White;
				nCounter=nCounter+1;
			}
			i=0;
			if(nCounter!=0)
			{
				while(i<nCounter)
				{
					strMessage=strMessage+Environment.NewLine+strUnknown_MD[i];
					i=i+1;
				}
				MessageBox.Show("No information available about:"+strMessage);
			}
			// The file is written last, after all tables, conversions and labels are final.
			writeClassContentToFile();
		}

		public static void ShowErrorMessage(string strMD)
		{
			// Callers pass words[1], the $ entry name, so the message names the entry that failed.
			MessageBox.Show("Check your ARC file!"+Environment.NewLine+strMD);
		}

		public static int GetActiveChannel(string strZeile)
		{
			// The split on the parentheses reuses the shared words field, so it replaces the words
			// of the current line; at the end of the loop body that is harmless because the next
			// line splits again. CHANDATA(3) gives 3, and text without a number between the
			// parentheses throws from int.Parse.
			words=strZeile.Split(new char[]{'(',')'});
			return int.Parse(words[1]);
		}
}//class MachineDlg
}//namespace ARC2MCF
