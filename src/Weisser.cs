using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;

namespace ARC2MCF
{
	/// <summary>
	/// Settings dialog for Weisser machines: the ARTERY machine type and the tool-carrier length.
	/// </summary>
	public class Weisser : System.Windows.Forms.Form
	{
		
		public static OEM OEM = System.Windows.Forms.Application.OpenForms[0] as OEM;
		
		public RadioButton RadioButton;
		
		public CheckBox cbToolCarrierLength;
		
		public TextBox tbToolCarrierLength;
		
		public Button Button2;
		
		public Button Button1;
		
		/// <summary>
		/// Set only by Cancel. It tells Weisser_FormClosed whether to show OEM again or close it.
		/// </summary>
		public static bool bCancelled;
		
		[System.Diagnostics.DebuggerStepThrough()]
		public Weisser()
		{
			this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.Weisser_FormClosed);
			//This call is required by the Windows Form Designer.
			InitializeComponent();
		}

		public void Button1_Click(System.Object sender, System.EventArgs e)
		{
			MachineDlg frmMachineDlg = new MachineDlg();
			frmMachineDlg.Show();
		}

		public void Button2_Click(System.Object sender, System.EventArgs e)
		{
			// Must be set before Close, because Close raises FormClosed at once and the handler
			// reads the flag there.
			bCancelled = true;
			Close();
			OEM.Show();
		}

		/// <summary>
		/// Closing any other way leaves the flag false, and the handler then closes OEM once this
		/// dialog's modal loop has ended: until then OEM is disabled, and Mono ignores a close of a
		/// disabled form.
		/// </summary>
		public void Weisser_FormClosed(System.Object sender, System.Windows.Forms.FormClosedEventArgs e)
		{
			if (bCancelled) {
                OEM.Show();
			} else {
                OEM.BeginInvoke(new MethodInvoker(OEM.Close));
			}
		}

		public void CbToolCarrierLength_CheckedChanged(System.Object sender, System.EventArgs e)
		{
			// The length box is editable only while this is checked; the designer starts it
			// disabled to match.
			if (cbToolCarrierLength.Checked) {
				tbToolCarrierLength.Enabled = true;
			} else {
				tbToolCarrierLength.Enabled = false;
			}
		}
		//Form overrides dispose to clean up the component list.
		
		[System.Diagnostics.DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null)) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}
		// Required by the Windows Form Designer
		
		public IContainer components = null;
		// NOTE: The following procedure is required by the Windows Form Designer
		// It can be modified using the Windows Form Designer.  
		// Do not modify it using the code editor.
		[System.Diagnostics.DebuggerStepThrough()]
		public void InitializeComponent()
		{
			var resources = new ComponentResourceManager(typeof(Weisser));
			this.RadioButton = new System.Windows.Forms.RadioButton();
			this.cbToolCarrierLength = new System.Windows.Forms.CheckBox();
			this.tbToolCarrierLength = new System.Windows.Forms.TextBox();
			this.Button2 = new System.Windows.Forms.Button();
			this.Button2.Click += new System.EventHandler(this.Button2_Click);
			this.Button1 = new System.Windows.Forms.Button();
			this.Button1.Click += new System.EventHandler(this.Button1_Click);
			this.SuspendLayout();
			//RadioButton
			//
			this.RadioButton.AutoSize = true;
			this.RadioButton.Location = new System.Drawing.Point(24, 15);
			this.RadioButton.Name = "RadioButton";
			this.RadioButton.Size = new System.Drawing.Size(65, 17);
			this.RadioButton.TabIndex = 0;
			this.RadioButton.Text = "ARTERY";
			this.RadioButton.UseVisualStyleBackColor = true;
			//cbToolCarrierLength
			//
			this.cbToolCarrierLength.AutoSize = true;
			this.cbToolCarrierLength.Location = new System.Drawing.Point(24, 50);
			this.cbToolCarrierLength.Name = "cbToolCarrierLength";
			this.cbToolCarrierLength.Size = new System.Drawing.Size(110, 17);
			this.cbToolCarrierLength.TabIndex = 1;
			this.cbToolCarrierLength.Text = "ToolCarrierLength";
			this.cbToolCarrierLength.UseVisualStyleBackColor = true;
			this.cbToolCarrierLength.CheckedChanged += new System.EventHandler(this.CbToolCarrierLength_CheckedChanged);
			//tbToolCarrierLength
			//
			this.tbToolCarrierLength.Enabled = false;
			this.tbToolCarrierLength.Location = new System.Drawing.Point(140, 48);
			this.tbToolCarrierLength.Name = "tbToolCarrierLength";
			this.tbToolCarrierLength.Size = new System.Drawing.Size(62, 20);
			this.tbToolCarrierLength.TabIndex = 2;
			this.tbToolCarrierLength.Text = "175,0";
			this.tbToolCarrierLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			//Button2
			//
			this.Button2.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
			this.Button2.FlatStyle = FlatStyle.System;
			this.Button2.Location = new System.Drawing.Point(92, 95);
			this.Button2.Name = "Button2";
			this.Button2.Size = new System.Drawing.Size(75, 23);
			this.Button2.TabIndex = 3;
			this.Button2.Text = "Cancel";
			this.Button2.UseVisualStyleBackColor = true;
			//Button1
			//
			this.Button1.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
			this.Button1.FlatStyle = FlatStyle.System;
			this.Button1.Location = new System.Drawing.Point(173, 95);
			this.Button1.Name = "Button1";
			this.Button1.Size = new System.Drawing.Size(75, 23);
			this.Button1.TabIndex = 4;
			this.Button1.Text = "OK";
			this.Button1.UseVisualStyleBackColor = true;
			//Weisser
			//
			this.AutoScaleDimensions = new System.Drawing.SizeF(6.0f, 13.0f);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(260, 130);
			this.Controls.Add(this.Button1);
			this.Controls.Add(this.Button2);
			this.Controls.Add(this.tbToolCarrierLength);
			this.Controls.Add(this.cbToolCarrierLength);
			this.Controls.Add(this.RadioButton);
			this.Icon = (Icon)resources.GetObject("$this.Icon");
			this.MaximizeBox = false;
			this.MaximumSize = new System.Drawing.Size(276, 169);
			this.MinimizeBox = false;
			this.MinimumSize = new System.Drawing.Size(276, 169);
			this.Name = "Weisser";
			this.Text = "ARC2MCF - Weisser";
			this.ResumeLayout(false);
			this.PerformLayout();
		}
	}
}
