/*
 * Handles the machine-type dialog: loading and Cancel show the shared static OEM form, OK opens a
 * new machine dialog, and Cancel also sets the static flag.
 */
#pragma warning disable enum2,U2U1008, U2U1018, ide0044, cs0169, cs0414
using System;
using System.Windows.Forms;
using ARC2MCF.Properties;

namespace ARC2MCF
{
	public partial class BRARIVEL : System.Windows.Forms.Form
	{
		public BRARIVEL()
		{
			InitializeComponent();

		}

		public void BRARIVEL_Load(System.Object sender, System.EventArgs e)
		{
			BRARIVEL.OEMForm.Show();
		}

		public void BRARIVEL_FormClosed(object sender, System.Windows.Forms.FormClosedEventArgs e)
		{
		}


		public void Button1_Click(System.Object sender, System.EventArgs e)
		{
			// Creates a fresh dialog each click rather than showing the static MachineForm.
			MachineDlg frmMachineDlg = new MachineDlg();
			frmMachineDlg.Show();
		}

		public void Button2_Click(System.Object sender, System.EventArgs e)
		{
			// Set before Close, so the flag is already true while the form closes.
			BRARIVEL.bCancelled = true;
			this.Close();
			BRARIVEL.OEMForm.Show();
		}

		public void CbToolCarrierLength_CheckedChanged(System.Object sender, System.EventArgs e)
		{
			// The text box starts disabled, so its default length is editable only while checked.
			if (cbToolCarrierLength.Checked) {
				tbToolCarrierLength.Enabled = true;
			} else {
				tbToolCarrierLength.Enabled = false;
			}
		}
	}
}
