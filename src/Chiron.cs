using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;

namespace ARC2MCF
{
	/// <summary>
	/// Settings dialog for Chiron machines: the machine type (FZ, DZ or MT) and, for MT, the X and Z
	/// distances.
	/// </summary>
	public class Chiron : System.Windows.Forms.Form
	{
		
		public static OEM OEM = System.Windows.Forms.Application.OpenForms[0] as OEM;
		
		public RadioButton RadioButton1;
		
		public RadioButton RadioButton2;
		
		public RadioButton RadioButton3;
		
		public Label Label1;
		
		public TextBox TextBox1;
		
		public Label Label2;
		
		public TextBox TextBox2;
		
		public Button Button2;
		
		public Button Button1;
		
		/// <summary>
		/// Set only by Cancel. It tells Chiron_FormClosed whether to show OEM again or close it.
		/// </summary>
		public static bool bCancelled;
		
		[System.Diagnostics.DebuggerStepThrough()]
		public Chiron()
		{
			this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.Chiron_FormClosed);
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
		public void Chiron_FormClosed(System.Object sender, System.Windows.Forms.FormClosedEventArgs e)
		{
			if (bCancelled) {
                OEM.Show();
			} else {
                OEM.BeginInvoke(new MethodInvoker(OEM.Close));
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
			var resources = new ComponentResourceManager(typeof(Chiron));
			this.RadioButton1 = new System.Windows.Forms.RadioButton();
			this.RadioButton2 = new System.Windows.Forms.RadioButton();
			this.RadioButton3 = new System.Windows.Forms.RadioButton();
			this.Label1 = new System.Windows.Forms.Label();
			this.TextBox1 = new System.Windows.Forms.TextBox();
			this.Label2 = new System.Windows.Forms.Label();
			this.TextBox2 = new System.Windows.Forms.TextBox();
			this.Button2 = new System.Windows.Forms.Button();
			this.Button2.Click += new System.EventHandler(this.Button2_Click);
			this.Button1 = new System.Windows.Forms.Button();
			this.Button1.Click += new System.EventHandler(this.Button1_Click);
			this.SuspendLayout();
			//RadioButton1
			//
			this.RadioButton1.AutoSize = true;
			this.RadioButton1.Checked = true;
			this.RadioButton1.Location = new System.Drawing.Point(24, 15);
			this.RadioButton1.Name = "RadioButton1";
			this.RadioButton1.Size = new System.Drawing.Size(39, 17);
			this.RadioButton1.TabIndex = 0;
			this.RadioButton1.TabStop = true;
			this.RadioButton1.Text = "FZ";
			this.RadioButton1.UseVisualStyleBackColor = true;
			//RadioButton2
			//
			this.RadioButton2.AutoSize = true;
			this.RadioButton2.Location = new System.Drawing.Point(24, 40);
			this.RadioButton2.Name = "RadioButton2";
			this.RadioButton2.Size = new System.Drawing.Size(40, 17);
			this.RadioButton2.TabIndex = 1;
			this.RadioButton2.Text = "DZ";
			this.RadioButton2.UseVisualStyleBackColor = true;
			//RadioButton3
			//
			this.RadioButton3.AutoSize = true;
			this.RadioButton3.Location = new System.Drawing.Point(24, 65);
			this.RadioButton3.Name = "RadioButton3";
			this.RadioButton3.Size = new System.Drawing.Size(41, 17);
			this.RadioButton3.TabIndex = 2;
			this.RadioButton3.Text = "MT";
			this.RadioButton3.UseVisualStyleBackColor = true;
			//Label1
			//
			this.Label1.AutoSize = true;
			this.Label1.Location = new System.Drawing.Point(21, 98);
			this.Label1.Name = "Label1";
			this.Label1.Size = new System.Drawing.Size(59, 13);
			this.Label1.TabIndex = 3;
			this.Label1.Text = "Distance X";
			//TextBox1
			//
			this.TextBox1.Location = new System.Drawing.Point(90, 95);
			this.TextBox1.Name = "TextBox1";
			this.TextBox1.Size = new System.Drawing.Size(62, 20);
			this.TextBox1.TabIndex = 4;
			this.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			//Label2
			//
			this.Label2.AutoSize = true;
			this.Label2.Location = new System.Drawing.Point(21, 124);
			this.Label2.Name = "Label2";
			this.Label2.Size = new System.Drawing.Size(59, 13);
			this.Label2.TabIndex = 5;
			this.Label2.Text = "Distance Z";
			//TextBox2
			//
			this.TextBox2.Location = new System.Drawing.Point(90, 121);
			this.TextBox2.Name = "TextBox2";
			this.TextBox2.Size = new System.Drawing.Size(62, 20);
			this.TextBox2.TabIndex = 6;
			this.TextBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			//Button2
			//
			this.Button2.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
			this.Button2.FlatStyle = FlatStyle.System;
			this.Button2.Location = new System.Drawing.Point(92, 155);
			this.Button2.Name = "Button2";
			this.Button2.Size = new System.Drawing.Size(75, 23);
			this.Button2.TabIndex = 7;
			this.Button2.Text = "Cancel";
			this.Button2.UseVisualStyleBackColor = true;
			//Button1
			//
			this.Button1.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
			this.Button1.FlatStyle = FlatStyle.System;
			this.Button1.Location = new System.Drawing.Point(173, 155);
			this.Button1.Name = "Button1";
			this.Button1.Size = new System.Drawing.Size(75, 23);
			this.Button1.TabIndex = 8;
			this.Button1.Text = "OK";
			this.Button1.UseVisualStyleBackColor = true;
			//Chiron
			//
			this.AutoScaleDimensions = new System.Drawing.SizeF(6.0f, 13.0f);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(260, 190);
			this.Controls.Add(this.Button1);
			this.Controls.Add(this.Button2);
			this.Controls.Add(this.TextBox2);
			this.Controls.Add(this.Label2);
			this.Controls.Add(this.TextBox1);
			this.Controls.Add(this.Label1);
			this.Controls.Add(this.RadioButton3);
			this.Controls.Add(this.RadioButton2);
			this.Controls.Add(this.RadioButton1);
			this.Icon = (Icon)resources.GetObject("$this.Icon");
			this.MaximizeBox = false;
			this.MaximumSize = new System.Drawing.Size(276, 229);
			this.MinimizeBox = false;
			this.MinimumSize = new System.Drawing.Size(276, 229);
			this.Name = "Chiron";
			this.Text = "ARC2MCF - Chiron";
			this.ResumeLayout(false);
			this.PerformLayout();
		}
	}
}
