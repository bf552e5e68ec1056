/*
 * Index is the INDEX settings dialog with four tool carrier rows and a machine line box. Each row
 * pairs a type drop-down filled from strToolCarrierTypes with a LEFT/RIGHT pair in its own panel.
 * OK opens a new MachineDlg. Cancel sets bCancelled, closes this dialog and shows OEM.
 * Index_FormClosed then reads that flag to either show OEM or close it.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;

namespace ARC2MCF
{
	/// <summary>
	/// Settings dialog for INDEX machines: the machine line and, for tool carriers 1 to 4, the
	/// carrier type and the LEFT/RIGHT orientation of a turret.
	/// </summary>
	public class Index : System.Windows.Forms.Form
	{
		
		/// <summary>
		/// Set once, when the class is first used, from the first open form; 'as' leaves it null if
		/// that form is not an OEM.
		/// </summary>
		public static OEM OEM = System.Windows.Forms.Application.OpenForms[0] as OEM;

		/// <summary>
		/// The tool carrier types of ComboBox1 to ComboBox4, as ReadArchive_for_SPF compares them.
		/// </summary>
		public static object[] strToolCarrierTypes = {
			"Motorized Milling Spindle with Joint B",
			"Motorized Milling Spindle with Joint B && Toolbar",
			"Motorized Milling Spindle with Joint B && Turret",
			"Motorized Milling Spindle with Joints AB",
			"MFU with Turret && Joint B",
			"Turret XZ",
			"Turret XYZ",
			"Turret XYZB"};
		
		public Label Label1;
		
		public Label Label2;
		
		public Label Label3;
		
		public Label Label4;
		
		public Label Label5;
		
		/// <summary>
		/// ComboBox1 to ComboBox4 are fixed drop-down lists that start on the first carrier type;
		/// ComboBox5 has no items and allows free text.
		/// </summary>
		public ComboBox ComboBox1;
		
		public ComboBox ComboBox2;
		
		public ComboBox ComboBox3;
		
		public ComboBox ComboBox4;
		
		public ComboBox ComboBox5;
		
		/// <summary>
		/// Each panel holds one LEFT/RIGHT pair, so that checking a button in one carrier's row
		/// does not uncheck the others, since radio buttons group by container.
		/// </summary>
		public Panel Panel1;
		
		public Panel Panel2;
		
		public Panel Panel3;
		
		public Panel Panel4;
		
		/// <summary>
		/// Pair n is RadioButton(2n-1) for LEFT, checked by default, and RadioButton(2n) for RIGHT,
		/// both in Panel n.
		/// </summary>
		public RadioButton RadioButton1;
		
		public RadioButton RadioButton2;
		
		public RadioButton RadioButton3;
		
		public RadioButton RadioButton4;
		
		public RadioButton RadioButton5;
		
		public RadioButton RadioButton6;
		
		public RadioButton RadioButton7;
		
		public RadioButton RadioButton8;
		
		public Button Button2;
		
		public Button Button1;
		
		/// <summary>
		/// Set only by Cancel. It tells Index_FormClosed whether to show OEM again or close it.
		/// </summary>
		public static bool bCancelled;
		
		[System.Diagnostics.DebuggerStepThrough()]
		public Index()
		{
			// Subscribed here rather than in InitializeComponent, so it runs for Cancel, the
			// window's close box and any other close.
			this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.Index_FormClosed);
			//This call is required by the Windows Form Designer.
			InitializeComponent();
		}

		public void Button1_Click(System.Object sender, System.EventArgs e)
		{
			// OK leaves this dialog open, so each click opens one more MachineDlg.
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
		public void Index_FormClosed(System.Object sender, System.Windows.Forms.FormClosedEventArgs e)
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
			var resources = new ComponentResourceManager(typeof(Index));
			this.Label1 = new System.Windows.Forms.Label();
			this.Label2 = new System.Windows.Forms.Label();
			this.Label3 = new System.Windows.Forms.Label();
			this.Label4 = new System.Windows.Forms.Label();
			this.Label5 = new System.Windows.Forms.Label();
			this.ComboBox1 = new System.Windows.Forms.ComboBox();
			this.ComboBox2 = new System.Windows.Forms.ComboBox();
			this.ComboBox3 = new System.Windows.Forms.ComboBox();
			this.ComboBox4 = new System.Windows.Forms.ComboBox();
			this.ComboBox5 = new System.Windows.Forms.ComboBox();
			this.Panel1 = new System.Windows.Forms.Panel();
			this.Panel2 = new System.Windows.Forms.Panel();
			this.Panel3 = new System.Windows.Forms.Panel();
			this.Panel4 = new System.Windows.Forms.Panel();
			this.RadioButton1 = new System.Windows.Forms.RadioButton();
			this.RadioButton2 = new System.Windows.Forms.RadioButton();
			this.RadioButton3 = new System.Windows.Forms.RadioButton();
			this.RadioButton4 = new System.Windows.Forms.RadioButton();
			this.RadioButton5 = new System.Windows.Forms.RadioButton();
			this.RadioButton6 = new System.Windows.Forms.RadioButton();
			this.RadioButton7 = new System.Windows.Forms.RadioButton();
			this.RadioButton8 = new System.Windows.Forms.RadioButton();
			this.Button2 = new System.Windows.Forms.Button();
			this.Button2.Click += new System.EventHandler(this.Button2_Click);
			this.Button1 = new System.Windows.Forms.Button();
			this.Button1.Click += new System.EventHandler(this.Button1_Click);
			this.Panel1.SuspendLayout();
			this.Panel2.SuspendLayout();
			this.Panel3.SuspendLayout();
			this.Panel4.SuspendLayout();
			this.SuspendLayout();
			//Label1
			//
			this.Label1.AutoSize = true;
			this.Label1.Location = new System.Drawing.Point(12, 15);
			this.Label1.Name = "Label1";
			this.Label1.Size = new System.Drawing.Size(75, 13);
			this.Label1.TabIndex = 0;
			this.Label1.Text = "Tool carrier 1";
			//ComboBox1
			//
			this.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.ComboBox1.FormattingEnabled = true;
			this.ComboBox1.Items.AddRange(strToolCarrierTypes);
			this.ComboBox1.Location = new System.Drawing.Point(100, 12);
			this.ComboBox1.Name = "ComboBox1";
			this.ComboBox1.Size = new System.Drawing.Size(300, 21);
			this.ComboBox1.TabIndex = 1;
			this.ComboBox1.SelectedIndex = 0;
			//Panel1
			//
			this.Panel1.Controls.Add(this.RadioButton2);
			this.Panel1.Controls.Add(this.RadioButton1);
			this.Panel1.Location = new System.Drawing.Point(410, 8);
			this.Panel1.Name = "Panel1";
			this.Panel1.Size = new System.Drawing.Size(130, 28);
			this.Panel1.TabIndex = 2;
			//RadioButton1
			//
			this.RadioButton1.AutoSize = true;
			this.RadioButton1.Checked = true;
			this.RadioButton1.Location = new System.Drawing.Point(3, 5);
			this.RadioButton1.Name = "RadioButton1";
			this.RadioButton1.Size = new System.Drawing.Size(52, 17);
			this.RadioButton1.TabIndex = 0;
			this.RadioButton1.TabStop = true;
			this.RadioButton1.Text = "LEFT";
			this.RadioButton1.UseVisualStyleBackColor = true;
			//RadioButton2
			//
			this.RadioButton2.AutoSize = true;
			this.RadioButton2.Location = new System.Drawing.Point(63, 5);
			this.RadioButton2.Name = "RadioButton2";
			this.RadioButton2.Size = new System.Drawing.Size(60, 17);
			this.RadioButton2.TabIndex = 1;
			this.RadioButton2.Text = "RIGHT";
			this.RadioButton2.UseVisualStyleBackColor = true;
			//Label2
			//
			this.Label2.AutoSize = true;
			this.Label2.Location = new System.Drawing.Point(12, 50);
			this.Label2.Name = "Label2";
			this.Label2.Size = new System.Drawing.Size(75, 13);
			this.Label2.TabIndex = 3;
			this.Label2.Text = "Tool carrier 2";
			//ComboBox2
			//
			this.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.ComboBox2.FormattingEnabled = true;
			this.ComboBox2.Items.AddRange(strToolCarrierTypes);
			this.ComboBox2.Location = new System.Drawing.Point(100, 47);
			this.ComboBox2.Name = "ComboBox2";
			this.ComboBox2.Size = new System.Drawing.Size(300, 21);
			this.ComboBox2.TabIndex = 4;
			this.ComboBox2.SelectedIndex = 0;
			//Panel2
			//
			this.Panel2.Controls.Add(this.RadioButton4);
			this.Panel2.Controls.Add(this.RadioButton3);
			this.Panel2.Location = new System.Drawing.Point(410, 43);
			this.Panel2.Name = "Panel2";
			this.Panel2.Size = new System.Drawing.Size(130, 28);
			this.Panel2.TabIndex = 5;
			//RadioButton3
			//
			this.RadioButton3.AutoSize = true;
			this.RadioButton3.Checked = true;
			this.RadioButton3.Location = new System.Drawing.Point(3, 5);
			this.RadioButton3.Name = "RadioButton3";
			this.RadioButton3.Size = new System.Drawing.Size(52, 17);
			this.RadioButton3.TabIndex = 0;
			this.RadioButton3.TabStop = true;
			this.RadioButton3.Text = "LEFT";
			this.RadioButton3.UseVisualStyleBackColor = true;
			//RadioButton4
			//
			this.RadioButton4.AutoSize = true;
			this.RadioButton4.Location = new System.Drawing.Point(63, 5);
			this.RadioButton4.Name = "RadioButton4";
			this.RadioButton4.Size = new System.Drawing.Size(60, 17);
			this.RadioButton4.TabIndex = 1;
			this.RadioButton4.Text = "RIGHT";
			this.RadioButton4.UseVisualStyleBackColor = true;
			//Label3
			//
			this.Label3.AutoSize = true;
			this.Label3.Location = new System.Drawing.Point(12, 85);
			this.Label3.Name = "Label3";
			this.Label3.Size = new System.Drawing.Size(75, 13);
			this.Label3.TabIndex = 6;
			this.Label3.Text = "Tool carrier 3";
			//ComboBox3
			//
			this.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.ComboBox3.FormattingEnabled = true;
			this.ComboBox3.Items.AddRange(strToolCarrierTypes);
			this.ComboBox3.Location = new System.Drawing.Point(100, 82);
			this.ComboBox3.Name = "ComboBox3";
			this.ComboBox3.Size = new System.Drawing.Size(300, 21);
			this.ComboBox3.TabIndex = 7;
			this.ComboBox3.SelectedIndex = 0;
			//Panel3
			//
			this.Panel3.Controls.Add(this.RadioButton6);
			this.Panel3.Controls.Add(this.RadioButton5);
			this.Panel3.Location = new System.Drawing.Point(410, 78);
			this.Panel3.Name = "Panel3";
			this.Panel3.Size = new System.Drawing.Size(130, 28);
			this.Panel3.TabIndex = 8;
			//RadioButton5
			//
			this.RadioButton5.AutoSize = true;
			this.RadioButton5.Checked = true;
			this.RadioButton5.Location = new System.Drawing.Point(3, 5);
			this.RadioButton5.Name = "RadioButton5";
			this.RadioButton5.Size = new System.Drawing.Size(52, 17);
			this.RadioButton5.TabIndex = 0;
			this.RadioButton5.TabStop = true;
			this.RadioButton5.Text = "LEFT";
			this.RadioButton5.UseVisualStyleBackColor = true;
			//RadioButton6
			//
			this.RadioButton6.AutoSize = true;
			this.RadioButton6.Location = new System.Drawing.Point(63, 5);
			this.RadioButton6.Name = "RadioButton6";
			this.RadioButton6.Size = new System.Drawing.Size(60, 17);
			this.RadioButton6.TabIndex = 1;
			this.RadioButton6.Text = "RIGHT";
			this.RadioButton6.UseVisualStyleBackColor = true;
			//Label4
			//
			this.Label4.AutoSize = true;
			this.Label4.Location = new System.Drawing.Point(12, 120);
			this.Label4.Name = "Label4";
			this.Label4.Size = new System.Drawing.Size(75, 13);
			this.Label4.TabIndex = 9;
			this.Label4.Text = "Tool carrier 4";
			//ComboBox4
			//
			this.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.ComboBox4.FormattingEnabled = true;
			this.ComboBox4.Items.AddRange(strToolCarrierTypes);
			this.ComboBox4.Location = new System.Drawing.Point(100, 117);
			this.ComboBox4.Name = "ComboBox4";
			this.ComboBox4.Size = new System.Drawing.Size(300, 21);
			this.ComboBox4.TabIndex = 10;
			this.ComboBox4.SelectedIndex = 0;
			//Panel4
			//
			this.Panel4.Controls.Add(this.RadioButton8);
			this.Panel4.Controls.Add(this.RadioButton7);
			this.Panel4.Location = new System.Drawing.Point(410, 113);
			this.Panel4.Name = "Panel4";
			this.Panel4.Size = new System.Drawing.Size(130, 28);
			this.Panel4.TabIndex = 11;
			//RadioButton7
			//
			this.RadioButton7.AutoSize = true;
			this.RadioButton7.Checked = true;
			this.RadioButton7.Location = new System.Drawing.Point(3, 5);
			this.RadioButton7.Name = "RadioButton7";
			this.RadioButton7.Size = new System.Drawing.Size(52, 17);
			this.RadioButton7.TabIndex = 0;
			this.RadioButton7.TabStop = true;
			this.RadioButton7.Text = "LEFT";
			this.RadioButton7.UseVisualStyleBackColor = true;
			//RadioButton8
			//
			this.RadioButton8.AutoSize = true;
			this.RadioButton8.Location = new System.Drawing.Point(63, 5);
			this.RadioButton8.Name = "RadioButton8";
			this.RadioButton8.Size = new System.Drawing.Size(60, 17);
			this.RadioButton8.TabIndex = 1;
			this.RadioButton8.Text = "RIGHT";
			this.RadioButton8.UseVisualStyleBackColor = true;
			//Label5
			//
			this.Label5.AutoSize = true;
			this.Label5.Location = new System.Drawing.Point(12, 155);
			this.Label5.Name = "Label5";
			this.Label5.Size = new System.Drawing.Size(67, 13);
			this.Label5.TabIndex = 12;
			this.Label5.Text = "Machine line";
			//ComboBox5
			//
			this.ComboBox5.FormattingEnabled = true;
			this.ComboBox5.Location = new System.Drawing.Point(100, 152);
			this.ComboBox5.Name = "ComboBox5";
			this.ComboBox5.Size = new System.Drawing.Size(300, 21);
			this.ComboBox5.TabIndex = 13;
			//Button2
			//
			this.Button2.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
			this.Button2.FlatStyle = FlatStyle.System;
			this.Button2.Location = new System.Drawing.Point(384, 195);
			this.Button2.Name = "Button2";
			this.Button2.Size = new System.Drawing.Size(75, 23);
			this.Button2.TabIndex = 14;
			this.Button2.Text = "Cancel";
			this.Button2.UseVisualStyleBackColor = true;
			//Button1
			//
			this.Button1.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
			this.Button1.FlatStyle = FlatStyle.System;
			this.Button1.Location = new System.Drawing.Point(465, 195);
			this.Button1.Name = "Button1";
			this.Button1.Size = new System.Drawing.Size(75, 23);
			this.Button1.TabIndex = 15;
			this.Button1.Text = "OK";
			this.Button1.UseVisualStyleBackColor = true;
			//Index
			//
			this.AutoScaleDimensions = new System.Drawing.SizeF(6.0f, 13.0f);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(552, 230);
			this.Controls.Add(this.Button2);
			this.Controls.Add(this.Button1);
			this.Controls.Add(this.Panel1);
			this.Controls.Add(this.Panel2);
			this.Controls.Add(this.Panel3);
			this.Controls.Add(this.Panel4);
			this.Controls.Add(this.ComboBox1);
			this.Controls.Add(this.ComboBox2);
			this.Controls.Add(this.ComboBox3);
			this.Controls.Add(this.ComboBox4);
			this.Controls.Add(this.ComboBox5);
			this.Controls.Add(this.Label1);
			this.Controls.Add(this.Label2);
			this.Controls.Add(this.Label3);
			this.Controls.Add(this.Label4);
			this.Controls.Add(this.Label5);
			this.Icon = (Icon)resources.GetObject("$this.Icon");
			this.MaximizeBox = false;
			this.MaximumSize = new System.Drawing.Size(568, 269);
			this.MinimizeBox = false;
			this.MinimumSize = new System.Drawing.Size(568, 269);
			this.Name = "Index";
			this.Text = "ARC2MCF - Index";
			this.Panel1.ResumeLayout(false);
			this.Panel1.PerformLayout();
			this.Panel2.ResumeLayout(false);
			this.Panel2.PerformLayout();
			this.Panel3.ResumeLayout(false);
			this.Panel3.PerformLayout();
			this.Panel4.ResumeLayout(false);
			this.Panel4.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();
		}
	}
}
