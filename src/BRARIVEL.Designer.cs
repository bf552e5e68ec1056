#pragma warning disable enum2,U2U1008, U2U1018, ide0044, cs0169, cs0414

using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;


namespace ARC2MCF
{
	public partial class BRARIVEL : Form
	{
		//Form overrides dispose to clean up the component list.
		[System.Diagnostics.DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		public static bool bCancelled;
		public static OEM OEMForm = new OEM();

		public static MachineDlg MachineForm = new MachineDlg();
		public RadioButton rbRL_POS_M;
		public RadioButton rbLuetReitFahr;		
		public CheckBox TurnCycle800;
		public RadioButton TRANSMIT_NotSupported;
		public RadioButton TRANSMIT_Supported;
		public RadioButton TRAORI_NotSupported;
		public RadioButton TRAORI_Supported;
		public CheckBox cbLaser;
		public CheckBox cbRev1ToolOrientation;
		public CheckBox cbAddMag;
		public RadioButton RadioButton8;
		public RadioButton RadioButton7;
		public CheckBox cbSteadyRest;
		public TextBox tbToolCarrierLength;
		public CheckBox cbToolCarrierLength;
		public CheckBox cbTrans60Trafo;
		public CheckBox cbTrans45Trafo;
		public RadioButton rbMonoblockTTxC;
		public RadioButton rbDuoblockTTxC;
		public RadioButton rbDuoblockHTxC;
		public RadioButton rbCTX_NTX;
		//Required by the Windows Form Designer

		public System.ComponentModel.IContainer components = null;
		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.  
		//Do not modify it using the code editor.
		public GroupBox GroupBox3;
		public Button Button2;
		public Button Button1;
		public Panel Panel1;
		public GroupBox GroupBox1;
		public Panel Panel3;
		public Label Label2;
		public Panel Panel2;
		public Label Label1;
		public GroupBox GroupBox5;
		public Label Label8;
		public Label Label7;
		[System.Diagnostics.DebuggerStepThrough()]
		public void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(BRARIVEL));
			this.GroupBox3 = new System.Windows.Forms.GroupBox();
			this.Panel1 = new System.Windows.Forms.Panel();
			this.rbRL_POS_M = new System.Windows.Forms.RadioButton();
			this.rbLuetReitFahr = new System.Windows.Forms.RadioButton();
			this.TurnCycle800 = new System.Windows.Forms.CheckBox();
			this.GroupBox1 = new System.Windows.Forms.GroupBox();
			this.Panel3 = new System.Windows.Forms.Panel();
			this.TRANSMIT_NotSupported = new System.Windows.Forms.RadioButton();
			this.TRANSMIT_Supported = new System.Windows.Forms.RadioButton();
			this.Label2 = new System.Windows.Forms.Label();
			this.Panel2 = new System.Windows.Forms.Panel();
			this.TRAORI_NotSupported = new System.Windows.Forms.RadioButton();
			this.TRAORI_Supported = new System.Windows.Forms.RadioButton();
			this.Label1 = new System.Windows.Forms.Label();
			this.cbLaser = new System.Windows.Forms.CheckBox();
			this.cbRev1ToolOrientation = new System.Windows.Forms.CheckBox();
			this.GroupBox5 = new System.Windows.Forms.GroupBox();
			this.cbAddMag = new System.Windows.Forms.CheckBox();
			this.RadioButton8 = new System.Windows.Forms.RadioButton();
			this.RadioButton7 = new System.Windows.Forms.RadioButton();
			this.cbSteadyRest = new System.Windows.Forms.CheckBox();
			this.tbToolCarrierLength = new System.Windows.Forms.TextBox();
			this.cbToolCarrierLength = new System.Windows.Forms.CheckBox();
			this.cbTrans60Trafo = new System.Windows.Forms.CheckBox();
			this.cbTrans45Trafo = new System.Windows.Forms.CheckBox();
			this.rbMonoblockTTxC = new System.Windows.Forms.RadioButton();
			this.Label8 = new System.Windows.Forms.Label();
			this.Label7 = new System.Windows.Forms.Label();
			this.rbDuoblockTTxC = new System.Windows.Forms.RadioButton();
			this.rbDuoblockHTxC = new System.Windows.Forms.RadioButton();
			this.rbCTX_NTX = new System.Windows.Forms.RadioButton();
			this.Button2 = new System.Windows.Forms.Button();
			this.Button1 = new System.Windows.Forms.Button();
			this.GroupBox3.SuspendLayout();
			this.Panel1.SuspendLayout();
			this.GroupBox1.SuspendLayout();
			this.Panel3.SuspendLayout();
			this.Panel2.SuspendLayout();
			this.GroupBox5.SuspendLayout();
			this.SuspendLayout();
			//
			//GroupBox3
			//
			this.GroupBox3.Controls.Add(this.Panel1);			
			this.GroupBox3.Controls.Add(this.TurnCycle800);
			this.GroupBox3.Controls.Add(this.GroupBox1);
			this.GroupBox3.Controls.Add(this.cbLaser);
			this.GroupBox3.Controls.Add(this.cbRev1ToolOrientation);
			this.GroupBox3.Controls.Add(this.GroupBox5);
			this.GroupBox3.Controls.Add(this.cbSteadyRest);
			this.GroupBox3.Controls.Add(this.tbToolCarrierLength);
			this.GroupBox3.Controls.Add(this.cbToolCarrierLength);
			this.GroupBox3.Controls.Add(this.cbTrans60Trafo);
			this.GroupBox3.Controls.Add(this.cbTrans45Trafo);
			this.GroupBox3.Controls.Add(this.rbMonoblockTTxC);
			this.GroupBox3.Controls.Add(this.Label8);
			this.GroupBox3.Controls.Add(this.Label7);
			this.GroupBox3.Controls.Add(this.rbDuoblockTTxC);
			this.GroupBox3.Controls.Add(this.rbDuoblockHTxC);
			this.GroupBox3.Controls.Add(this.rbCTX_NTX);
			this.GroupBox3.Location = new System.Drawing.Point(12, 12);
			this.GroupBox3.Name = "GroupBox3";
			this.GroupBox3.Size = new System.Drawing.Size(589, 565);
			this.GroupBox3.TabIndex = 11;
			this.GroupBox3.TabStop = false;
			this.GroupBox3.Text = "Machine Type";
			//
			//Panel1
			//
			this.Panel1.Controls.Add(this.rbRL_POS_M);
			this.Panel1.Controls.Add(this.rbLuetReitFahr);
			this.Panel1.Location = new System.Drawing.Point(41, 218);
			this.Panel1.Name = "Panel1";
			this.Panel1.Size = new System.Drawing.Size(186, 48);
			this.Panel1.TabIndex = 18;

			//
			//rbRL_POS_M
			//
			this.rbRL_POS_M.AutoSize = true;
			this.rbRL_POS_M.Checked = true;
			this.rbRL_POS_M.Location = new System.Drawing.Point(25, 3);
			this.rbRL_POS_M.Name = "rbRL_POS_M";
			this.rbRL_POS_M.Size = new System.Drawing.Size(82, 17);
			this.rbRL_POS_M.TabIndex = 16;
			this.rbRL_POS_M.TabStop = true;
			this.rbRL_POS_M.Text = "RL_POS_M";
			this.rbRL_POS_M.UseVisualStyleBackColor = true;
			//
			//rbLuetReitFahr
			//
			this.rbLuetReitFahr.AutoSize = true;
			this.rbLuetReitFahr.Location = new System.Drawing.Point(25, 26);
			this.rbLuetReitFahr.Name = "rbLuetReitFahr";
			this.rbLuetReitFahr.Size = new System.Drawing.Size(147, 17);
			this.rbLuetReitFahr.TabIndex = 17;
			this.rbLuetReitFahr.Text = "LUETFAHR / REITFAHR";
			this.rbLuetReitFahr.UseVisualStyleBackColor = true;
			//				
			//TurnCycle800
			//
			this.TurnCycle800.AutoSize = true;
			this.TurnCycle800.Location = new System.Drawing.Point(389, 195);
			this.TurnCycle800.Name = "TurnCycle800";
			this.TurnCycle800.Size = new System.Drawing.Size(139, 17);
			this.TurnCycle800.TabIndex = 2;
			this.TurnCycle800.Text = "Turning with CYCLE800";
			this.TurnCycle800.UseVisualStyleBackColor = true;
			//
			//GroupBox1
			//
			this.GroupBox1.Controls.Add(this.Panel3);
			this.GroupBox1.Controls.Add(this.Label2);
			this.GroupBox1.Controls.Add(this.Panel2);
			this.GroupBox1.Controls.Add(this.Label1);
			this.GroupBox1.Location = new System.Drawing.Point(34, 407);
			this.GroupBox1.Name = "GroupBox1";
			this.GroupBox1.Size = new System.Drawing.Size(367, 136);
			this.GroupBox1.TabIndex = 13;
			this.GroupBox1.TabStop = false;
			this.GroupBox1.Text = "Functionality";
			//
			//Panel3
			//
			this.Panel3.Controls.Add(this.TRANSMIT_NotSupported);
			this.Panel3.Controls.Add(this.TRANSMIT_Supported);
			this.Panel3.Location = new System.Drawing.Point(203, 49);
			this.Panel3.Name = "Panel3";
			this.Panel3.Size = new System.Drawing.Size(136, 58);
			this.Panel3.TabIndex = 13;
			//
			//TRANSMIT_NotSupported
			//
			this.TRANSMIT_NotSupported.AutoSize = true;
			this.TRANSMIT_NotSupported.Location = new System.Drawing.Point(22, 29);
			this.TRANSMIT_NotSupported.Name = "TRANSMIT_NotSupported";
			this.TRANSMIT_NotSupported.Size = new System.Drawing.Size(94, 17);
			this.TRANSMIT_NotSupported.TabIndex = 2;
			this.TRANSMIT_NotSupported.Text = "Not Supported";
			this.TRANSMIT_NotSupported.UseVisualStyleBackColor = true;
			//
			//TRANSMIT_Supported
			//
			this.TRANSMIT_Supported.AutoSize = true;
			this.TRANSMIT_Supported.Checked = true;
			this.TRANSMIT_Supported.Location = new System.Drawing.Point(22, 6);
			this.TRANSMIT_Supported.Name = "TRANSMIT_Supported";
			this.TRANSMIT_Supported.Size = new System.Drawing.Size(74, 17);
			this.TRANSMIT_Supported.TabIndex = 0;
			this.TRANSMIT_Supported.TabStop = true;
			this.TRANSMIT_Supported.Text = "Supported";
			this.TRANSMIT_Supported.UseVisualStyleBackColor = true;
			//
			//Label2
			//
			this.Label2.AutoSize = true;
			this.Label2.Location = new System.Drawing.Point(200, 33);
			this.Label2.Name = "Label2";
			this.Label2.Size = new System.Drawing.Size(63, 13);
			this.Label2.TabIndex = 3;
			this.Label2.Text = "TRANSMIT";
			//
			//Panel2
			//
			this.Panel2.Controls.Add(this.TRAORI_NotSupported);
			this.Panel2.Controls.Add(this.TRAORI_Supported);
			this.Panel2.Location = new System.Drawing.Point(19, 49);
			this.Panel2.Name = "Panel2";
			this.Panel2.Size = new System.Drawing.Size(126, 58);
			this.Panel2.TabIndex = 2;
			//
			//TRAORI_NotSupported
			//
			this.TRAORI_NotSupported.AutoSize = true;
			this.TRAORI_NotSupported.Location = new System.Drawing.Point(22, 29);
			this.TRAORI_NotSupported.Name = "TRAORI_NotSupported";
			this.TRAORI_NotSupported.Size = new System.Drawing.Size(94, 17);
			this.TRAORI_NotSupported.TabIndex = 1;
			this.TRAORI_NotSupported.Text = "Not Supported";
			this.TRAORI_NotSupported.UseVisualStyleBackColor = true;
			//
			//TRAORI_Supported
			//
			this.TRAORI_Supported.AutoSize = true;
			this.TRAORI_Supported.Checked = true;
			this.TRAORI_Supported.Location = new System.Drawing.Point(22, 6);
			this.TRAORI_Supported.Name = "TRAORI_Supported";
			this.TRAORI_Supported.Size = new System.Drawing.Size(74, 17);
			this.TRAORI_Supported.TabIndex = 0;
			this.TRAORI_Supported.TabStop = true;
			this.TRAORI_Supported.Text = "Supported";
			this.TRAORI_Supported.UseVisualStyleBackColor = true;
			//
			//Label1
			//
			this.Label1.AutoSize = true;
			this.Label1.Location = new System.Drawing.Point(16, 33);
			this.Label1.Name = "Label1";
			this.Label1.Size = new System.Drawing.Size(48, 13);
			this.Label1.TabIndex = 2;
			this.Label1.Text = "TRAORI";
			//
			//cbLaser
			//
			this.cbLaser.AutoSize = true;
			this.cbLaser.Location = new System.Drawing.Point(527, 160);
			this.cbLaser.Name = "cbLaser";
			this.cbLaser.Size = new System.Drawing.Size(52, 17);
			this.cbLaser.TabIndex = 15;
			this.cbLaser.Text = "Laser";
			this.cbLaser.UseVisualStyleBackColor = true;
			//
			//cbRev1ToolOrientation
			//
			this.cbRev1ToolOrientation.AutoSize = true;
			this.cbRev1ToolOrientation.Location = new System.Drawing.Point(41, 160);
			this.cbRev1ToolOrientation.Name = "cbRev1ToolOrientation";
			this.cbRev1ToolOrientation.Size = new System.Drawing.Size(177, 17);
			this.cbRev1ToolOrientation.TabIndex = 14;
			this.cbRev1ToolOrientation.Text = "Rev1 ToolOrientation Horizontal";
			this.cbRev1ToolOrientation.UseVisualStyleBackColor = true;
			//
			//GroupBox5
			//
			this.GroupBox5.Controls.Add(this.cbAddMag);
			this.GroupBox5.Controls.Add(this.RadioButton8);
			this.GroupBox5.Controls.Add(this.RadioButton7);
			this.GroupBox5.Location = new System.Drawing.Point(34, 282);
			this.GroupBox5.Name = "GroupBox5";
			this.GroupBox5.Size = new System.Drawing.Size(240, 107);
			this.GroupBox5.TabIndex = 13;
			this.GroupBox5.TabStop = false;
			this.GroupBox5.Text = "CTX Toolchange Location B1";
			//
			//cbAddMag
			//
			this.cbAddMag.AutoSize = true;
			this.cbAddMag.Location = new System.Drawing.Point(32, 69);
			this.cbAddMag.Name = "cbAddMag";
			this.cbAddMag.Size = new System.Drawing.Size(180, 17);
			this.cbAddMag.TabIndex = 2;
			this.cbAddMag.Text = "Additional magazine on right side";
			this.cbAddMag.UseVisualStyleBackColor = true;
			//
			//RadioButton8
			//
			this.RadioButton8.AutoSize = true;
			this.RadioButton8.Location = new System.Drawing.Point(112, 32);
			this.RadioButton8.Name = "RadioButton8";
			this.RadioButton8.Size = new System.Drawing.Size(50, 17);
			this.RadioButton8.TabIndex = 1;
			this.RadioButton8.Text = "Right";
			this.RadioButton8.UseVisualStyleBackColor = true;
			//
			//RadioButton7
			//
			this.RadioButton7.AutoSize = true;
			this.RadioButton7.Checked = true;
			this.RadioButton7.Location = new System.Drawing.Point(32, 32);
			this.RadioButton7.Name = "RadioButton7";
			this.RadioButton7.Size = new System.Drawing.Size(43, 17);
			this.RadioButton7.TabIndex = 0;
			this.RadioButton7.TabStop = true;
			this.RadioButton7.Text = "Left";
			this.RadioButton7.UseVisualStyleBackColor = true;
			//
			//cbSteadyRest
			//
			this.cbSteadyRest.AutoSize = true;
			this.cbSteadyRest.Location = new System.Drawing.Point(41, 195);
			this.cbSteadyRest.Name = "cbSteadyRest";
			this.cbSteadyRest.Size = new System.Drawing.Size(138, 17);
			this.cbSteadyRest.TabIndex = 12;
			this.cbSteadyRest.Text = "Steady Rest / Tailstock";
			this.cbSteadyRest.UseVisualStyleBackColor = true;
			//
			//tbToolCarrierLength
			//
			this.tbToolCarrierLength.Enabled = false;
			this.tbToolCarrierLength.Location = new System.Drawing.Point(157, 123);
			this.tbToolCarrierLength.Name = "tbToolCarrierLength";
			this.tbToolCarrierLength.Size = new System.Drawing.Size(62, 20);
			this.tbToolCarrierLength.TabIndex = 11;
			this.tbToolCarrierLength.Text = "175,0";
			this.tbToolCarrierLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			//
			//cbToolCarrierLength
			//
			this.cbToolCarrierLength.AutoSize = true;
			this.cbToolCarrierLength.Location = new System.Drawing.Point(41, 125);
			this.cbToolCarrierLength.Name = "cbToolCarrierLength";
			this.cbToolCarrierLength.Size = new System.Drawing.Size(110, 17);
			this.cbToolCarrierLength.TabIndex = 10;
			this.cbToolCarrierLength.Text = "ToolCarrierLength";
			this.cbToolCarrierLength.UseVisualStyleBackColor = true;
			this.cbToolCarrierLength.CheckedChanged += new System.EventHandler(this.CbToolCarrierLength_CheckedChanged);
			//
			//cbTrans60Trafo
			//
			this.cbTrans60Trafo.AutoSize = true;
			this.cbTrans60Trafo.Location = new System.Drawing.Point(41, 90);
			this.cbTrans60Trafo.Name = "cbTrans60Trafo";
			this.cbTrans60Trafo.Size = new System.Drawing.Size(148, 17);
			this.cbTrans60Trafo.TabIndex = 9;
			this.cbTrans60Trafo.Text = "Activate TransY_60-Trafo";
			this.cbTrans60Trafo.UseVisualStyleBackColor = true;
			//
			//cbTrans45Trafo
			//
			this.cbTrans45Trafo.AutoSize = true;
			this.cbTrans45Trafo.Location = new System.Drawing.Point(41, 55);
			this.cbTrans45Trafo.Name = "cbTrans45Trafo";
			this.cbTrans45Trafo.Size = new System.Drawing.Size(148, 17);
			this.cbTrans45Trafo.TabIndex = 8;
			this.cbTrans45Trafo.Text = "Activate TransY_45-Trafo";
			this.cbTrans45Trafo.UseVisualStyleBackColor = true;
			//
			//rbMonoblockTTxC
			//
			this.rbMonoblockTTxC.AutoSize = true;
			this.rbMonoblockTTxC.Location = new System.Drawing.Point(414, 159);
			this.rbMonoblockTTxC.Name = "rbMonoblockTTxC";
			this.rbMonoblockTTxC.Size = new System.Drawing.Size(51, 17);
			this.rbMonoblockTTxC.TabIndex = 7;
			this.rbMonoblockTTxC.Text = "TTxC";
			this.rbMonoblockTTxC.UseVisualStyleBackColor = true;
			//
			//Label8
			//
			this.Label8.AutoSize = true;
			this.Label8.Location = new System.Drawing.Point(386, 130);
			this.Label8.Name = "Label8";
			this.Label8.Size = new System.Drawing.Size(117, 13);
			this.Label8.TabIndex = 5;
			this.Label8.Text = "DMC/DMU monoBlock";
			//
			//Label7
			//
			this.Label7.AutoSize = true;
			this.Label7.Location = new System.Drawing.Point(386, 27);
			this.Label7.Name = "Label7";
			this.Label7.Size = new System.Drawing.Size(109, 13);
			this.Label7.TabIndex = 3;
			this.Label7.Text = "DMC/DMU duoBlock";
			//
			//rbDuoblockTTxC
			//
			this.rbDuoblockTTxC.AutoSize = true;
			this.rbDuoblockTTxC.Location = new System.Drawing.Point(414, 94);
			this.rbDuoblockTTxC.Name = "rbDuoblockTTxC";
			this.rbDuoblockTTxC.Size = new System.Drawing.Size(51, 17);
			this.rbDuoblockTTxC.TabIndex = 2;
			this.rbDuoblockTTxC.Text = "TTxC";
			this.rbDuoblockTTxC.UseVisualStyleBackColor = true;
			//
			//rbDuoblockHTxC
			//
			this.rbDuoblockHTxC.AutoSize = true;
			this.rbDuoblockHTxC.Checked = true;
			this.rbDuoblockHTxC.Location = new System.Drawing.Point(414, 60);
			this.rbDuoblockHTxC.Name = "rbDuoblockHTxC";
			this.rbDuoblockHTxC.Size = new System.Drawing.Size(52, 17);
			this.rbDuoblockHTxC.TabIndex = 1;
			this.rbDuoblockHTxC.TabStop = true;
			this.rbDuoblockHTxC.Text = "HTxC";
			this.rbDuoblockHTxC.UseVisualStyleBackColor = true;
			//
			//rbCTX_NTX
			//
			this.rbCTX_NTX.AutoSize = true;
			this.rbCTX_NTX.Location = new System.Drawing.Point(15, 23);
			this.rbCTX_NTX.Name = "rbCTX_NTX";
			this.rbCTX_NTX.Size = new System.Drawing.Size(73, 17);
			this.rbCTX_NTX.TabIndex = 0;
			this.rbCTX_NTX.Text = "CTX/NTX";
			this.rbCTX_NTX.UseVisualStyleBackColor = true;
			//
			//Button2
			//
			this.Button2.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.Button2.Location = new System.Drawing.Point(432, 595);
			this.Button2.Name = "Button2";
			this.Button2.Size = new System.Drawing.Size(75, 23);
			this.Button2.TabIndex = 14;
			this.Button2.Text = "Cancel";
			this.Button2.UseVisualStyleBackColor = true;
			this.Button2.Click += new System.EventHandler(this.Button2_Click);
			//
			//Button1
			//
			this.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.Button1.Location = new System.Drawing.Point(526, 595);
			this.Button1.Name = "Button1";
			this.Button1.Size = new System.Drawing.Size(75, 23);
			this.Button1.TabIndex = 13;
			this.Button1.Text = "OK";
			this.Button1.UseVisualStyleBackColor = true;
			this.Button1.Click += new System.EventHandler(this.Button1_Click);
			//
			//BRARIVEL
			//
			this.AutoScaleDimensions = new System.Drawing.SizeF(6.0f, 13.0f);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(613, 630);
			this.Controls.Add(this.Button2);
			this.Controls.Add(this.Button1);
			this.Controls.Add(this.GroupBox3);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.MaximumSize = new System.Drawing.Size(629, 669);
			this.MinimizeBox = false;
			this.MinimumSize = new System.Drawing.Size(629, 669);
			this.Name = "BRARIVEL";
			this.Text = "ARC2MCF - BRARIVEL";
			this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.BRARIVEL_FormClosed);
			this.Load += new System.EventHandler(this.BRARIVEL_Load);
			this.GroupBox3.ResumeLayout(false);
			this.GroupBox3.PerformLayout();
			this.Panel1.ResumeLayout(false);
			this.Panel1.PerformLayout();
			this.GroupBox1.ResumeLayout(false);
			this.GroupBox1.PerformLayout();
			this.Panel3.ResumeLayout(false);
			this.Panel3.PerformLayout();
			this.Panel2.ResumeLayout(false);
			this.Panel2.PerformLayout();
			this.GroupBox5.ResumeLayout(false);
			this.GroupBox5.PerformLayout();
			this.ResumeLayout(false);
		}
	}
}
