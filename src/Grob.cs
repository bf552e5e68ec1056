/*
 * Shows a dialog of machine configuration options and mirrors every control's state into a
 * matching public static bool. There are five axis-layout radio buttons in Panel1, six
 * Z-axis/spindle radio buttons in Panel2, three series radio buttons in Panel4 and two
 * limit-switch check boxes in Panel3. Each CheckedChanged handler copies its control's Checked
 * value into its flag. Grob_Load resynchronises all sixteen flags when a dialog opens. OK opens a
 * MachineDlg, while Cancel, or closing the window, either shows the OEM form again or closes it,
 * depending on bCancelled.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;

namespace ARC2MCF
{
	public class Grob : System.Windows.Forms.Form
	{
		
		/// <summary>
		/// Both fields read the application's first open form once, when Grob's statics are
		/// initialized, not once per dialog. The `as` cast keeps that form only if it has the
		/// field's type and gives null otherwise.
		/// </summary>
		public static OEM OEM = System.Windows.Forms.Application.OpenForms[0] as OEM;
		
		public static MachineDlg Machine = System.Windows.Forms.Application.OpenForms[0] as MachineDlg;
		
		internal Panel Panel1;
		
		internal Label Label10;
		
		internal Label Label9;
		
		internal Label Label8;
		
		internal Label Label7;
		
		internal Label Label6;
		
		/// <summary>
		/// These five radio buttons share Panel1 as their parent, so WinForms keeps at most one of
		/// them checked. Checking one raises CheckedChanged on the one it unchecks as well.
		/// </summary>
		internal RadioButton DBNCI_typGxxxA2Bxx;
		
		internal RadioButton DBNCI_typGxxx2Bxx;
		
		internal RadioButton DBNCI_typGxxxABxx;
		
		internal RadioButton DBNCI_typGxxxBxx;
		
		internal Label Label5;
		
		internal Label Label4;
		
		internal Label Label3;
		
		internal Label Label2;
		
		internal RadioButton DBNCI_typGxxxAxx;
		
		internal Label Label1;
		
		internal Label Label28;
		
		internal Label Label27;
		
		internal Label Label26;
		
		internal RadioButton DBNCI_TYPG75X;
		
		internal RadioButton DBNCI_TYPG55X;
		
		internal RadioButton DBNCI_TYPG35X;
		
		internal Label Label25;
		
		internal Label Label24;
		
		public Button Button2;
		
		internal Label Label23;
		
		internal Label Label22;
		
		internal Label Label21;
		
		internal Label Label20;
		
		internal Label Label19;
		
		internal Label Label18;
		
		internal Label Label17;
		
		/// <summary>
		/// The Gx2 buttons and the Gx0 buttons declared further down share Panel2, so all six form
		/// a single exclusive group, not two groups of three.
		/// </summary>
		internal RadioButton DBNCI_typGx2xxSx;
		
		internal RadioButton DBNCI_typGx2xx4x;
		
		internal RadioButton DBNCI_typGx2xx2x;
		
		public GroupBox GroupBox1;
		
		internal Panel Panel3;
		
		/// <summary>
		/// These check boxes, unlike the radio buttons, are independent, so neither, one or both
		/// limit-switch flags can be true.
		/// </summary>
		internal CheckBox DBNCI_typGxxxB_Limitswitch;
		
		internal CheckBox DBNCI_typGxxxA_Limitswitch;
		
		internal Label Label32;
		
		internal Label Label31;
		
		internal Label Label30;
		
		internal Label Label29;
		
		internal Panel Panel2;
		
		internal Panel Panel4;
		
		internal RadioButton DBNCI_typGx0xxSx;
		
		internal RadioButton DBNCI_typGx0xx2x;
		
		internal RadioButton DBNCI_typGx0xx1x;
		
		internal Label Label16;
		
		internal Label Label15;
		
		internal Label Label14;
		
		internal Label Label13;
		
		internal Label Label12;
		
		internal Label Label11;
		
		public Button Button1;
		
		/// <summary>
		/// Set by Cancel and cleared when the dialog loads. It tells Grob_FormClosed whether to
		/// show OEM again or close it.
		/// </summary>
		public static bool bCancelled;
		
		/// <summary>
		/// The Load and FormClosed handlers are attached here, but they only fire later, once the
		/// form is shown and closed, after InitializeComponent has set the controls' initial
		/// states.
		/// </summary>
		[System.Diagnostics.DebuggerStepThrough()]
		public Grob()
		{
			this.Load += new System.EventHandler(this.Grob_Load);
			this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.Grob_FormClosed);
			//This call is required by the Windows Form Designer.
			InitializeComponent();
		}

		/// <summary>
		/// Each click creates and shows a new MachineDlg modelessly. This dialog stays open, and
		/// the flags keep the values the controls last set.
		/// </summary>
		public void Button1_Click(System.Object sender, System.EventArgs e)
		{
			MachineDlg frmMachineDlg = new MachineDlg();
			frmMachineDlg.Show();
		}

		public void Button2_Click(System.Object sender, System.EventArgs e)
		{
			// The flag must be set before Close, because Close raises FormClosed, and
			// Grob_FormClosed reads the flag to choose between showing OEM and closing it.
			bCancelled = true;
			Close();
			OEM.Show();
		}

		/// <summary>
		/// Closing any other way (for example the window's close box) leaves the flag false, and
		/// the handler then closes OEM once this dialog's modal loop has ended: until then OEM is
		/// disabled, and Mono ignores a close of a disabled form.
		/// </summary>
		public void Grob_FormClosed(System.Object sender, System.Windows.Forms.FormClosedEventArgs e)
		{
			// Cancel reaches this branch through its own Close call, with the flag already true.
			if (bCancelled) {
                OEM.Show();
			} else {
                OEM.BeginInvoke(new MethodInvoker(OEM.Close));
			}
		}

		/// <summary>
		/// A new dialog shows the designer's choices, so the stored ones are taken from them.
		/// </summary>
		public void Grob_Load(System.Object sender, System.EventArgs e)
		{
			// bCancelled is static, so it keeps the value from an earlier dialog. Without this
			// reset, a Cancel in a previous dialog would make a later close-box exit show OEM
			// instead of closing it.
			bCancelled = false;
			bDBNCI_typGxxxAxx = DBNCI_typGxxxAxx.Checked;
			bDBNCI_typGxxxBxx = DBNCI_typGxxxBxx.Checked;
			bDBNCI_typGxxxABxx = DBNCI_typGxxxABxx.Checked;
			bDBNCI_typGxxx2Bxx = DBNCI_typGxxx2Bxx.Checked;
			bDBNCI_typGxxxA2Bxx = DBNCI_typGxxxA2Bxx.Checked;
			bDBNCI_typGx0xx1x = DBNCI_typGx0xx1x.Checked;
			bDBNCI_typGx0xx2x = DBNCI_typGx0xx2x.Checked;
			bDBNCI_typGx0xxSx = DBNCI_typGx0xxSx.Checked;
			bDBNCI_typGx2xx2x = DBNCI_typGx2xx2x.Checked;
			bDBNCI_typGx2xx4x = DBNCI_typGx2xx4x.Checked;
			bDBNCI_typGx2xxSx = DBNCI_typGx2xxSx.Checked;
			bDBNCI_TYPG35X = DBNCI_TYPG35X.Checked;
			bDBNCI_TYPG55X = DBNCI_TYPG55X.Checked;
			bDBNCI_TYPG75X = DBNCI_TYPG75X.Checked;
			bDBNCI_typGxxxA_Limitswitch = DBNCI_typGxxxA_Limitswitch.Checked;
			bDBNCI_typGxxxB_Limitswitch = DBNCI_typGxxxB_Limitswitch.Checked;
		}

		/// <summary>
		/// Every handler in this file stores the control's Checked value in its flag. For example,
		/// clicking DBNCI_typGxxxBxx while DBNCI_typGxxxAxx is checked unchecks DBNCI_typGxxxAxx
		/// first, so two handlers run: bDBNCI_typGxxxAxx becomes false and bDBNCI_typGxxxBxx
		/// becomes true. Each group's flags therefore follow its buttons, with at most one true per
		/// group.
		/// </summary>
		private void DBNCI_typGxxxAxx_CheckedChanged(System.Object sender, System.EventArgs e)
		{
			if (DBNCI_typGxxxAxx.Checked) {
                bDBNCI_typGxxxAxx = true;
			} else {
                bDBNCI_typGxxxAxx = false;
			}

		}

		private void DBNCI_typGxxxBxx_CheckedChanged(System.Object sender, System.EventArgs e)
		{
			if (DBNCI_typGxxxBxx.Checked) {
                bDBNCI_typGxxxBxx = true;
			} else {
                bDBNCI_typGxxxBxx = false;
			}
		}

		private void DBNCI_typGxxxABxx_CheckedChanged(System.Object sender, System.EventArgs e)
		{
			if (DBNCI_typGxxxABxx.Checked) {
                bDBNCI_typGxxxABxx = true;
			} else {
                bDBNCI_typGxxxABxx = false;
			}
		}

		private void DBNCI_typGxxx2Bxx_CheckedChanged(System.Object sender, System.EventArgs e)
		{
			if (DBNCI_typGxxx2Bxx.Checked) {
                bDBNCI_typGxxx2Bxx = true;
			} else {
                bDBNCI_typGxxx2Bxx = false;
			}
		}

		private void DBNCI_typGxxxA2Bxx_CheckedChanged(System.Object sender, System.EventArgs e)
		{
			if (DBNCI_typGxxxA2Bxx.Checked) {
                bDBNCI_typGxxxA2Bxx = true;
			} else {
                bDBNCI_typGxxxA2Bxx = false;
			}
		}

		private void DBNCI_typGx0xx1x_CheckedChanged(System.Object sender, System.EventArgs e)
		{
			if (DBNCI_typGx0xx1x.Checked) {
                bDBNCI_typGx0xx1x = true;
			} else {
                bDBNCI_typGx0xx1x = false;
			}
		}

		private void DBNCI_typGx0xx2x_CheckedChanged(System.Object sender, System.EventArgs e)
		{
			if (DBNCI_typGx0xx2x.Checked) {
                bDBNCI_typGx0xx2x = true;
			} else {
                bDBNCI_typGx0xx2x = false;
			}
		}

		private void DBNCI_typGx0xxSx_CheckedChanged(System.Object sender, System.EventArgs e)
		{
			if (DBNCI_typGx0xxSx.Checked) {
                bDBNCI_typGx0xxSx = true;
			} else {
                bDBNCI_typGx0xxSx = false;
			}
		}

		private void DBNCI_typGx2xx2x_CheckedChanged(System.Object sender, System.EventArgs e)
		{
			if (DBNCI_typGx2xx2x.Checked) {
                bDBNCI_typGx2xx2x = true;
			} else {
                bDBNCI_typGx2xx2x = false;
			}
		}

		private void DBNCI_typGx2xx4x_CheckedChanged(System.Object sender, System.EventArgs e)
		{
			if (DBNCI_typGx2xx4x.Checked) {
                bDBNCI_typGx2xx4x = true;
			} else {
                bDBNCI_typGx2xx4x = false;
			}
		}

		private void DBNCI_typGx2xxSx_CheckedChanged(System.Object sender, System.EventArgs e)
		{
			if (DBNCI_typGx2xxSx.Checked) {
                bDBNCI_typGx2xxSx = true;
			} else {
                bDBNCI_typGx2xxSx = false;
			}
		}

		/// <summary>
		/// The series buttons sit in Panel4 inside Panel2: a group of their own, apart from the
		/// Gx0/Gx2 spindle/Z-axis buttons.
		/// </summary>
		private void DBNCI_TYPG35X_CheckedChanged(System.Object sender, System.EventArgs e)
		{
			if (DBNCI_TYPG35X.Checked) {
                bDBNCI_TYPG35X = true;
			} else {
                bDBNCI_TYPG35X = false;
			}
		}

		private void DBNCI_TYPG55X_CheckedChanged(System.Object sender, System.EventArgs e)
		{
			if (DBNCI_TYPG55X.Checked) {
                bDBNCI_TYPG55X = true;
			} else {
                bDBNCI_TYPG55X = false;
			}
		}

		private void DBNCI_TYPG75X_CheckedChanged(System.Object sender, System.EventArgs e)
		{
			if (DBNCI_TYPG75X.Checked) {
                bDBNCI_TYPG75X = true;
			} else {
                bDBNCI_TYPG75X = false;
			}
		}

		/// <summary>
		/// This check box has no sibling exclusion, so this handler runs only when the user toggles
		/// this one box.
		/// </summary>
		private void DBNCI_typGxxxB_Limitswitch_CheckedChanged(System.Object sender, System.EventArgs e)
		{
			if (DBNCI_typGxxxB_Limitswitch.Checked) {
                bDBNCI_typGxxxB_Limitswitch = true;
			} else {
                bDBNCI_typGxxxB_Limitswitch = false;
			}
		}

		private void DBNCI_typGxxxA_Limitswitch_CheckedChanged(System.Object sender, System.EventArgs e)
		{
			if (DBNCI_typGxxxA_Limitswitch.Checked) {
                bDBNCI_typGxxxA_Limitswitch = true;
			} else {
                bDBNCI_typGxxxA_Limitswitch = false;
			}
		}
		//Form overrides dispose to clean up the component list.
		
		[System.Diagnostics.DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			// The designer container is released only on an explicit Dispose, when disposing is
			// true. The base Form then releases the child controls.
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
			var resources = new ComponentResourceManager(typeof(Grob));
			this.Panel1 = new Panel();
			this.Label10 = new Label();
			this.Label9 = new Label();
			this.Label8 = new Label();
			this.Label7 = new Label();
			this.Label6 = new Label();
			this.DBNCI_typGxxxA2Bxx = new RadioButton();
			this.DBNCI_typGxxxA2Bxx.CheckedChanged += new System.EventHandler(this.DBNCI_typGxxxA2Bxx_CheckedChanged);
			this.DBNCI_typGxxx2Bxx = new RadioButton();
			this.DBNCI_typGxxx2Bxx.CheckedChanged += new System.EventHandler(this.DBNCI_typGxxx2Bxx_CheckedChanged);
			this.DBNCI_typGxxxABxx = new RadioButton();
			this.DBNCI_typGxxxABxx.CheckedChanged += new System.EventHandler(this.DBNCI_typGxxxABxx_CheckedChanged);
			this.DBNCI_typGxxxBxx = new RadioButton();
			this.DBNCI_typGxxxBxx.CheckedChanged += new System.EventHandler(this.DBNCI_typGxxxBxx_CheckedChanged);
			this.Label5 = new Label();
			this.Label4 = new Label();
			this.Label3 = new Label();
			this.Label2 = new Label();
			this.DBNCI_typGxxxAxx = new RadioButton();
			this.Label1 = new Label();
			this.Label28 = new Label();
			this.Label27 = new Label();
			this.Label26 = new Label();
			this.DBNCI_TYPG75X = new RadioButton();
			this.DBNCI_TYPG75X.CheckedChanged += new System.EventHandler(this.DBNCI_TYPG75X_CheckedChanged);
			this.DBNCI_TYPG55X = new RadioButton();
			this.DBNCI_TYPG55X.CheckedChanged += new System.EventHandler(this.DBNCI_TYPG55X_CheckedChanged);
			this.DBNCI_TYPG35X = new RadioButton();
			this.DBNCI_TYPG35X.CheckedChanged += new System.EventHandler(this.DBNCI_TYPG35X_CheckedChanged);
			this.Label25 = new Label();
			this.Label24 = new Label();
			this.Button2 = new Button();
			this.Button2.Click += new System.EventHandler(this.Button2_Click);
			this.Label23 = new Label();
			this.Label22 = new Label();
			this.Label21 = new Label();
			this.Label20 = new Label();
			this.Label19 = new Label();
			this.Label18 = new Label();
			this.Label17 = new Label();
			this.DBNCI_typGx2xxSx = new RadioButton();
			this.DBNCI_typGx2xxSx.CheckedChanged += new System.EventHandler(this.DBNCI_typGx2xxSx_CheckedChanged);
			this.DBNCI_typGx2xx4x = new RadioButton();
			this.DBNCI_typGx2xx4x.CheckedChanged += new System.EventHandler(this.DBNCI_typGx2xx4x_CheckedChanged);
			this.DBNCI_typGx2xx2x = new RadioButton();
			this.DBNCI_typGx2xx2x.CheckedChanged += new System.EventHandler(this.DBNCI_typGx2xx2x_CheckedChanged);
			this.GroupBox1 = new GroupBox();
			this.Panel3 = new Panel();
			this.DBNCI_typGxxxB_Limitswitch = new CheckBox();
			this.DBNCI_typGxxxB_Limitswitch.CheckedChanged += new System.EventHandler(this.DBNCI_typGxxxB_Limitswitch_CheckedChanged);
			this.DBNCI_typGxxxA_Limitswitch = new CheckBox();
			this.DBNCI_typGxxxA_Limitswitch.CheckedChanged += new System.EventHandler(this.DBNCI_typGxxxA_Limitswitch_CheckedChanged);
			this.Label32 = new Label();
			this.Label31 = new Label();
			this.Label30 = new Label();
			this.Label29 = new Label();
			this.Panel2 = new Panel();
			this.Panel4 = new Panel();
			this.DBNCI_typGx0xxSx = new RadioButton();
			this.DBNCI_typGx0xxSx.CheckedChanged += new System.EventHandler(this.DBNCI_typGx0xxSx_CheckedChanged);
			this.DBNCI_typGx0xx2x = new RadioButton();
			this.DBNCI_typGx0xx2x.CheckedChanged += new System.EventHandler(this.DBNCI_typGx0xx2x_CheckedChanged);
			this.DBNCI_typGx0xx1x = new RadioButton();
			this.Label16 = new Label();
			this.Label15 = new Label();
			this.Label14 = new Label();
			this.Label13 = new Label();
			this.Label12 = new Label();
			this.Label11 = new Label();
			this.Button1 = new Button();
			this.Button1.Click += new System.EventHandler(this.Button1_Click);
			this.Panel1.SuspendLayout();
			this.GroupBox1.SuspendLayout();
			this.Panel3.SuspendLayout();
			this.Panel2.SuspendLayout();
			this.SuspendLayout();
			//Panel1
			//
			this.Panel1.Controls.Add(this.Label10);
			this.Panel1.Controls.Add(this.Label9);
			this.Panel1.Controls.Add(this.Label8);
			this.Panel1.Controls.Add(this.Label7);
			this.Panel1.Controls.Add(this.Label6);
			this.Panel1.Controls.Add(this.DBNCI_typGxxxA2Bxx);
			this.Panel1.Controls.Add(this.DBNCI_typGxxx2Bxx);
			this.Panel1.Controls.Add(this.DBNCI_typGxxxABxx);
			this.Panel1.Controls.Add(this.DBNCI_typGxxxBxx);
			this.Panel1.Controls.Add(this.Label5);
			this.Panel1.Controls.Add(this.Label4);
			this.Panel1.Controls.Add(this.Label3);
			this.Panel1.Controls.Add(this.Label2);
			this.Panel1.Controls.Add(this.DBNCI_typGxxxAxx);
			this.Panel1.Controls.Add(this.Label1);
			this.Panel1.Location = new System.Drawing.Point(6, 29);
			this.Panel1.Name = "Panel1";
			this.Panel1.Size = new System.Drawing.Size(439, 138);
			this.Panel1.TabIndex = 17;
			//Label10
			//
			this.Label10.AutoSize = true;
			this.Label10.Location = new System.Drawing.Point(259, 110);
			this.Label10.Name = "Label10";
			this.Label10.Size = new System.Drawing.Size(176, 13);
			this.Label10.TabIndex = 31;
			this.Label10.Text = "für Maschine mit A- und 2 B-Achsen";
			//Label9
			//
			this.Label9.AutoSize = true;
			this.Label9.Location = new System.Drawing.Point(259, 85);
			this.Label9.Name = "Label9";
			this.Label9.Size = new System.Drawing.Size(142, 13);
			this.Label9.TabIndex = 30;
			this.Label9.Text = "für Maschine mit 2 B-Achsen";
			//Label8
			//
			this.Label8.AutoSize = true;
			this.Label8.Location = new System.Drawing.Point(259, 60);
			this.Label8.Name = "Label8";
			this.Label8.Size = new System.Drawing.Size(161, 13);
			this.Label8.TabIndex = 29;
			this.Label8.Text = "für Maschine mit A- und B-Achse";
			//Label7
			//
			this.Label7.AutoSize = true;
			this.Label7.Location = new System.Drawing.Point(259, 35);
			this.Label7.Name = "Label7";
			this.Label7.Size = new System.Drawing.Size(105, 13);
			this.Label7.TabIndex = 28;
			this.Label7.Text = "für B-Achs Maschine";
			//Label6
			//
			this.Label6.AutoSize = true;
			this.Label6.Location = new System.Drawing.Point(259, 10);
			this.Label6.Name = "Label6";
			this.Label6.Size = new System.Drawing.Size(105, 13);
			this.Label6.TabIndex = 27;
			this.Label6.Text = "für A-Achs Maschine";
			//DBNCI_typGxxxA2Bxx
			//
			this.DBNCI_typGxxxA2Bxx.AutoSize = true;
			this.DBNCI_typGxxxA2Bxx.Location = new System.Drawing.Point(169, 108);
			this.DBNCI_typGxxxA2Bxx.Name = "DBNCI_typGxxxA2Bxx";
			this.DBNCI_typGxxxA2Bxx.Size = new System.Drawing.Size(55, 17);
			this.DBNCI_typGxxxA2Bxx.TabIndex = 26;
			this.DBNCI_typGxxxA2Bxx.Text = "TRUE";
			this.DBNCI_typGxxxA2Bxx.UseVisualStyleBackColor = true;
			//DBNCI_typGxxx2Bxx
			//
			this.DBNCI_typGxxx2Bxx.AutoSize = true;
			this.DBNCI_typGxxx2Bxx.Location = new System.Drawing.Point(169, 83);
			this.DBNCI_typGxxx2Bxx.Name = "DBNCI_typGxxx2Bxx";
			this.DBNCI_typGxxx2Bxx.Size = new System.Drawing.Size(55, 17);
			this.DBNCI_typGxxx2Bxx.TabIndex = 25;
			this.DBNCI_typGxxx2Bxx.Text = "TRUE";
			this.DBNCI_typGxxx2Bxx.UseVisualStyleBackColor = true;
			//DBNCI_typGxxxABxx
			//
			this.DBNCI_typGxxxABxx.AutoSize = true;
			this.DBNCI_typGxxxABxx.Location = new System.Drawing.Point(169, 58);
			this.DBNCI_typGxxxABxx.Name = "DBNCI_typGxxxABxx";
			this.DBNCI_typGxxxABxx.Size = new System.Drawing.Size(55, 17);
			this.DBNCI_typGxxxABxx.TabIndex = 24;
			this.DBNCI_typGxxxABxx.Text = "TRUE";
			this.DBNCI_typGxxxABxx.UseVisualStyleBackColor = true;
			//DBNCI_typGxxxBxx
			//
			this.DBNCI_typGxxxBxx.AutoSize = true;
			this.DBNCI_typGxxxBxx.Location = new System.Drawing.Point(169, 33);
			this.DBNCI_typGxxxBxx.Name = "DBNCI_typGxxxBxx";
			this.DBNCI_typGxxxBxx.Size = new System.Drawing.Size(55, 17);
			this.DBNCI_typGxxxBxx.TabIndex = 23;
			this.DBNCI_typGxxxBxx.Text = "TRUE";
			this.DBNCI_typGxxxBxx.UseVisualStyleBackColor = true;
			//Label5
			//
			this.Label5.AutoSize = true;
			this.Label5.Location = new System.Drawing.Point(13, 110);
			this.Label5.Name = "Label5";
			this.Label5.Size = new System.Drawing.Size(113, 13);
			this.Label5.TabIndex = 22;
			this.Label5.Text = "DBNCI_typGxxxA2Bxx";
			//Label4
			//
			this.Label4.AutoSize = true;
			this.Label4.Location = new System.Drawing.Point(13, 85);
			this.Label4.Name = "Label4";
			this.Label4.Size = new System.Drawing.Size(106, 13);
			this.Label4.TabIndex = 21;
			this.Label4.Text = "DBNCI_typGxxx2Bxx";
			//Label3
			//
			this.Label3.AutoSize = true;
			this.Label3.Location = new System.Drawing.Point(13, 60);
			this.Label3.Name = "Label3";
			this.Label3.Size = new System.Drawing.Size(107, 13);
			this.Label3.TabIndex = 20;
			this.Label3.Text = "DBNCI_typGxxxABxx";
			//Label2
			//
			this.Label2.AutoSize = true;
			this.Label2.Location = new System.Drawing.Point(13, 35);
			this.Label2.Name = "Label2";
			this.Label2.Size = new System.Drawing.Size(100, 13);
			this.Label2.TabIndex = 19;
			this.Label2.Text = "DBNCI_typGxxxBxx";
			//DBNCI_typGxxxAxx
			//
			this.DBNCI_typGxxxAxx.AutoSize = true;
			this.DBNCI_typGxxxAxx.Checked = true;
			this.DBNCI_typGxxxAxx.Location = new System.Drawing.Point(169, 8);
			this.DBNCI_typGxxxAxx.Name = "DBNCI_typGxxxAxx";
			this.DBNCI_typGxxxAxx.Size = new System.Drawing.Size(55, 17);
			this.DBNCI_typGxxxAxx.TabIndex = 18;
			this.DBNCI_typGxxxAxx.TabStop = true;
			this.DBNCI_typGxxxAxx.Text = "TRUE";
			this.DBNCI_typGxxxAxx.UseVisualStyleBackColor = true;
			this.DBNCI_typGxxxAxx.CheckedChanged += new System.EventHandler(this.DBNCI_typGxxxAxx_CheckedChanged);
			//Label1
			//
			this.Label1.AutoSize = true;
			this.Label1.Location = new System.Drawing.Point(13, 10);
			this.Label1.Name = "Label1";
			this.Label1.Size = new System.Drawing.Size(100, 13);
			this.Label1.TabIndex = 17;
			this.Label1.Text = "DBNCI_typGxxxAxx";
			//Label28
			//
			this.Label28.AutoSize = true;
			this.Label28.Location = new System.Drawing.Point(259, 225);
			this.Label28.Name = "Label28";
			this.Label28.Size = new System.Drawing.Size(148, 13);
			this.Label28.TabIndex = 26;
			this.Label28.Text = "für Maschinen Baureihe G750";
			//Label27
			//
			this.Label27.AutoSize = true;
			this.Label27.Location = new System.Drawing.Point(259, 200);
			this.Label27.Name = "Label27";
			this.Label27.Size = new System.Drawing.Size(148, 13);
			this.Label27.TabIndex = 25;
			this.Label27.Text = "für Maschinen Baureihe G550";
			//Label26
			//
			this.Label26.AutoSize = true;
			this.Label26.Location = new System.Drawing.Point(259, 175);
			this.Label26.Name = "Label26";
			this.Label26.Size = new System.Drawing.Size(148, 13);
			this.Label26.TabIndex = 24;
			this.Label26.Text = "für Maschinen Baureihe G350";
			//DBNCI_TYPG75X
			//
			this.DBNCI_TYPG75X.AutoSize = true;
			this.DBNCI_TYPG75X.Location = new System.Drawing.Point(0, 50);
			this.DBNCI_TYPG75X.Name = "DBNCI_TYPG75X";
			this.DBNCI_TYPG75X.Size = new System.Drawing.Size(55, 17);
			this.DBNCI_TYPG75X.TabIndex = 23;
			this.DBNCI_TYPG75X.Text = "TRUE";
			this.DBNCI_TYPG75X.UseVisualStyleBackColor = true;
			//DBNCI_TYPG55X
			//
			this.DBNCI_TYPG55X.AutoSize = true;
			this.DBNCI_TYPG55X.Location = new System.Drawing.Point(0, 25);
			this.DBNCI_TYPG55X.Name = "DBNCI_TYPG55X";
			this.DBNCI_TYPG55X.Size = new System.Drawing.Size(55, 17);
			this.DBNCI_TYPG55X.TabIndex = 22;
			this.DBNCI_TYPG55X.Text = "TRUE";
			this.DBNCI_TYPG55X.UseVisualStyleBackColor = true;
			//DBNCI_TYPG35X
			//
			this.DBNCI_TYPG35X.AutoSize = true;
			this.DBNCI_TYPG35X.Location = new System.Drawing.Point(0, 0);
			this.DBNCI_TYPG35X.Name = "DBNCI_TYPG35X";
			this.DBNCI_TYPG35X.Size = new System.Drawing.Size(55, 17);
			this.DBNCI_TYPG35X.TabIndex = 21;
			this.DBNCI_TYPG35X.Text = "TRUE";
			this.DBNCI_TYPG35X.UseVisualStyleBackColor = true;
			//Label25
			//
			this.Label25.AutoSize = true;
			this.Label25.Location = new System.Drawing.Point(13, 225);
			this.Label25.Name = "Label25";
			this.Label25.Size = new System.Drawing.Size(94, 13);
			this.Label25.TabIndex = 20;
			this.Label25.Text = "DBNCI_TYPG75X";
			//Label24
			//
			this.Label24.AutoSize = true;
			this.Label24.Location = new System.Drawing.Point(13, 200);
			this.Label24.Name = "Label24";
			this.Label24.Size = new System.Drawing.Size(94, 13);
			this.Label24.TabIndex = 19;
			this.Label24.Text = "DBNCI_TYPG55X";
			//Button2
			//
			this.Button2.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
			this.Button2.FlatStyle = FlatStyle.System;
			this.Button2.Location = new System.Drawing.Point(484, 518);
			this.Button2.Name = "Button2";
			this.Button2.Size = new System.Drawing.Size(75, 23);
			this.Button2.TabIndex = 5;
			this.Button2.Text = "Cancel";
			this.Button2.UseVisualStyleBackColor = true;
			//Label23
			//
			this.Label23.AutoSize = true;
			this.Label23.Location = new System.Drawing.Point(13, 175);
			this.Label23.Name = "Label23";
			this.Label23.Size = new System.Drawing.Size(94, 13);
			this.Label23.TabIndex = 18;
			this.Label23.Text = "DBNCI_TYPG35X";
			//Label22
			//
			this.Label22.AutoSize = true;
			this.Label22.Location = new System.Drawing.Point(259, 135);
			this.Label22.Name = "Label22";
			this.Label22.Size = new System.Drawing.Size(268, 13);
			this.Label22.TabIndex = 17;
			this.Label22.Text = "für Maschinen mit 2 Z-Achsen  und    Spezial Spindel(n)";
			//Label21
			//
			this.Label21.AutoSize = true;
			this.Label21.Location = new System.Drawing.Point(259, 110);
			this.Label21.Name = "Label21";
			this.Label21.Size = new System.Drawing.Size(234, 13);
			this.Label21.TabIndex = 16;
			this.Label21.Text = "für Maschinen mit 2 Z-Achsen  und    4 Spindeln";
			//Label20
			//
			this.Label20.AutoSize = true;
			this.Label20.Location = new System.Drawing.Point(259, 85);
			this.Label20.Name = "Label20";
			this.Label20.Size = new System.Drawing.Size(237, 13);
			this.Label20.TabIndex = 15;
			this.Label20.Text = "für Maschinen mit 2 Z-Achsen  und    2 Spindeln ";
			//Label19
			//
			this.Label19.AutoSize = true;
			this.Label19.Location = new System.Drawing.Point(259, 60);
			this.Label19.Name = "Label19";
			this.Label19.Size = new System.Drawing.Size(253, 13);
			this.Label19.TabIndex = 14;
			this.Label19.Text = "für Maschinen mit 1 Z-Achse   und    Spezial Spindel";
			//Label18
			//
			this.Label18.AutoSize = true;
			this.Label18.Location = new System.Drawing.Point(259, 35);
			this.Label18.Name = "Label18";
			this.Label18.Size = new System.Drawing.Size(231, 13);
			this.Label18.TabIndex = 13;
			this.Label18.Text = "für Maschinen mit 1 Z-Achse   und    2 Spindeln";
			//Label17
			//
			this.Label17.AutoSize = true;
			this.Label17.Location = new System.Drawing.Point(259, 10);
			this.Label17.Name = "Label17";
			this.Label17.Size = new System.Drawing.Size(225, 13);
			this.Label17.TabIndex = 12;
			this.Label17.Text = "für Maschinen mit 1 Z-Achse   und    1 Spindel";
			//DBNCI_typGx2xxSx
			//
			this.DBNCI_typGx2xxSx.AutoSize = true;
			this.DBNCI_typGx2xxSx.Location = new System.Drawing.Point(169, 133);
			this.DBNCI_typGx2xxSx.Name = "DBNCI_typGx2xxSx";
			this.DBNCI_typGx2xxSx.Size = new System.Drawing.Size(55, 17);
			this.DBNCI_typGx2xxSx.TabIndex = 11;
			this.DBNCI_typGx2xxSx.Text = "TRUE";
			this.DBNCI_typGx2xxSx.UseVisualStyleBackColor = true;
			//DBNCI_typGx2xx4x
			//
			this.DBNCI_typGx2xx4x.AutoSize = true;
			this.DBNCI_typGx2xx4x.Location = new System.Drawing.Point(169, 108);
			this.DBNCI_typGx2xx4x.Name = "DBNCI_typGx2xx4x";
			this.DBNCI_typGx2xx4x.Size = new System.Drawing.Size(55, 17);
			this.DBNCI_typGx2xx4x.TabIndex = 10;
			this.DBNCI_typGx2xx4x.Text = "TRUE";
			this.DBNCI_typGx2xx4x.UseVisualStyleBackColor = true;
			//DBNCI_typGx2xx2x
			//
			this.DBNCI_typGx2xx2x.AutoSize = true;
			this.DBNCI_typGx2xx2x.Location = new System.Drawing.Point(169, 83);
			this.DBNCI_typGx2xx2x.Name = "DBNCI_typGx2xx2x";
			this.DBNCI_typGx2xx2x.Size = new System.Drawing.Size(55, 17);
			this.DBNCI_typGx2xx2x.TabIndex = 9;
			this.DBNCI_typGx2xx2x.Text = "TRUE";
			this.DBNCI_typGx2xx2x.UseVisualStyleBackColor = true;
			//GroupBox1
			//
			this.GroupBox1.Controls.Add(this.Panel3);
			this.GroupBox1.Controls.Add(this.Panel2);
			this.GroupBox1.Controls.Add(this.Panel1);
			this.GroupBox1.Location = new System.Drawing.Point(15, 11);
			this.GroupBox1.Name = "GroupBox1";
			this.GroupBox1.Size = new System.Drawing.Size(646, 497);
			this.GroupBox1.TabIndex = 3;
			this.GroupBox1.TabStop = false;
			this.GroupBox1.Text = "Machine Configuration";
			//Panel3
			//
			this.Panel3.Controls.Add(this.DBNCI_typGxxxB_Limitswitch);
			this.Panel3.Controls.Add(this.DBNCI_typGxxxA_Limitswitch);
			this.Panel3.Controls.Add(this.Label32);
			this.Panel3.Controls.Add(this.Label31);
			this.Panel3.Controls.Add(this.Label30);
			this.Panel3.Controls.Add(this.Label29);
			this.Panel3.Location = new System.Drawing.Point(6, 432);
			this.Panel3.Name = "Panel3";
			this.Panel3.Size = new System.Drawing.Size(625, 54);
			this.Panel3.TabIndex = 19;
			//DBNCI_typGxxxB_Limitswitch
			//
			this.DBNCI_typGxxxB_Limitswitch.AutoSize = true;
			this.DBNCI_typGxxxB_Limitswitch.Location = new System.Drawing.Point(169, 35);
			this.DBNCI_typGxxxB_Limitswitch.Name = "DBNCI_typGxxxB_Limitswitch";
			this.DBNCI_typGxxxB_Limitswitch.Size = new System.Drawing.Size(56, 17);
			this.DBNCI_typGxxxB_Limitswitch.TabIndex = 7;
			this.DBNCI_typGxxxB_Limitswitch.Text = "TRUE";
			this.DBNCI_typGxxxB_Limitswitch.UseVisualStyleBackColor = true;
			//DBNCI_typGxxxA_Limitswitch
			//
			this.DBNCI_typGxxxA_Limitswitch.AutoSize = true;
			this.DBNCI_typGxxxA_Limitswitch.Location = new System.Drawing.Point(169, 10);
			this.DBNCI_typGxxxA_Limitswitch.Name = "DBNCI_typGxxxA_Limitswitch";
			this.DBNCI_typGxxxA_Limitswitch.Size = new System.Drawing.Size(56, 17);
			this.DBNCI_typGxxxA_Limitswitch.TabIndex = 6;
			this.DBNCI_typGxxxA_Limitswitch.Text = "TRUE";
			this.DBNCI_typGxxxA_Limitswitch.UseVisualStyleBackColor = true;
			//Label32
			//
			this.Label32.AutoSize = true;
			this.Label32.Location = new System.Drawing.Point(259, 35);
			this.Label32.Name = "Label32";
			this.Label32.Size = new System.Drawing.Size(352, 13);
			this.Label32.TabIndex = 5;
			this.Label32.Text = "für eingeschränkte B-Achse(n) (d.h. wenn Rotation 360° nicht möglich ist)";
			//Label31
			//
			this.Label31.AutoSize = true;
			this.Label31.Location = new System.Drawing.Point(259, 10);
			this.Label31.Name = "Label31";
			this.Label31.Size = new System.Drawing.Size(340, 13);
			this.Label31.TabIndex = 4;
			this.Label31.Text = "für eingeschränkte A-Achse (d.h. wenn Rotation 360° nicht möglich ist)";
			//Label30
			//
			this.Label30.AutoSize = true;
			this.Label30.Location = new System.Drawing.Point(13, 35);
			this.Label30.Name = "Label30";
			this.Label30.Size = new System.Drawing.Size(147, 13);
			this.Label30.TabIndex = 1;
			this.Label30.Text = "DBNCI_typGxxxB_Limitswitch";
			//Label29
			//
			this.Label29.AutoSize = true;
			this.Label29.Location = new System.Drawing.Point(13, 10);
			this.Label29.Name = "Label29";
			this.Label29.Size = new System.Drawing.Size(147, 13);
			this.Label29.TabIndex = 0;
			this.Label29.Text = "DBNCI_typGxxxA_Limitswitch";
			//Panel2
			//
			this.Panel2.Controls.Add(this.Label28);
			this.Panel2.Controls.Add(this.Label27);
			this.Panel2.Controls.Add(this.Label26);
			this.Panel2.Controls.Add(this.Panel4);
			this.Panel2.Controls.Add(this.Label25);
			this.Panel2.Controls.Add(this.Label24);
			this.Panel2.Controls.Add(this.Label23);
			this.Panel2.Controls.Add(this.Label22);
			this.Panel2.Controls.Add(this.Label21);
			this.Panel2.Controls.Add(this.Label20);
			this.Panel2.Controls.Add(this.Label19);
			this.Panel2.Controls.Add(this.Label18);
			this.Panel2.Controls.Add(this.Label17);
			this.Panel2.Controls.Add(this.DBNCI_typGx2xxSx);
			this.Panel2.Controls.Add(this.DBNCI_typGx2xx4x);
			this.Panel2.Controls.Add(this.DBNCI_typGx2xx2x);
			this.Panel2.Controls.Add(this.DBNCI_typGx0xxSx);
			this.Panel2.Controls.Add(this.DBNCI_typGx0xx2x);
			this.Panel2.Controls.Add(this.DBNCI_typGx0xx1x);
			this.Panel2.Controls.Add(this.Label16);
			this.Panel2.Controls.Add(this.Label15);
			this.Panel2.Controls.Add(this.Label14);
			this.Panel2.Controls.Add(this.Label13);
			this.Panel2.Controls.Add(this.Label12);
			this.Panel2.Controls.Add(this.Label11);
			this.Panel2.Location = new System.Drawing.Point(6, 173);
			this.Panel2.Name = "Panel2";
			this.Panel2.Size = new System.Drawing.Size(578, 253);
			this.Panel2.TabIndex = 18;
			//Panel4
			//
			this.Panel4.Controls.Add(this.DBNCI_TYPG75X);
			this.Panel4.Controls.Add(this.DBNCI_TYPG55X);
			this.Panel4.Controls.Add(this.DBNCI_TYPG35X);
			this.Panel4.Location = new System.Drawing.Point(169, 173);
			this.Panel4.Name = "Panel4";
			this.Panel4.Size = new System.Drawing.Size(80, 70);
			this.Panel4.TabIndex = 21;
			//DBNCI_typGx0xxSx
			//
			this.DBNCI_typGx0xxSx.AutoSize = true;
			this.DBNCI_typGx0xxSx.Location = new System.Drawing.Point(169, 58);
			this.DBNCI_typGx0xxSx.Name = "DBNCI_typGx0xxSx";
			this.DBNCI_typGx0xxSx.Size = new System.Drawing.Size(55, 17);
			this.DBNCI_typGx0xxSx.TabIndex = 8;
			this.DBNCI_typGx0xxSx.Text = "TRUE";
			this.DBNCI_typGx0xxSx.UseVisualStyleBackColor = true;
			//DBNCI_typGx0xx2x
			//
			this.DBNCI_typGx0xx2x.AutoSize = true;
			this.DBNCI_typGx0xx2x.Location = new System.Drawing.Point(169, 33);
			this.DBNCI_typGx0xx2x.Name = "DBNCI_typGx0xx2x";
			this.DBNCI_typGx0xx2x.Size = new System.Drawing.Size(55, 17);
			this.DBNCI_typGx0xx2x.TabIndex = 7;
			this.DBNCI_typGx0xx2x.Text = "TRUE";
			this.DBNCI_typGx0xx2x.UseVisualStyleBackColor = true;
			//DBNCI_typGx0xx1x
			//
			this.DBNCI_typGx0xx1x.AutoSize = true;
			this.DBNCI_typGx0xx1x.Checked = true;
			this.DBNCI_typGx0xx1x.Location = new System.Drawing.Point(169, 8);
			this.DBNCI_typGx0xx1x.Name = "DBNCI_typGx0xx1x";
			this.DBNCI_typGx0xx1x.Size = new System.Drawing.Size(55, 17);
			this.DBNCI_typGx0xx1x.TabIndex = 6;
			this.DBNCI_typGx0xx1x.TabStop = true;
			this.DBNCI_typGx0xx1x.Text = "TRUE";
			this.DBNCI_typGx0xx1x.UseVisualStyleBackColor = true;
			this.DBNCI_typGx0xx1x.CheckedChanged += new System.EventHandler(this.DBNCI_typGx0xx1x_CheckedChanged);
			//Label16
			//
			this.Label16.AutoSize = true;
			this.Label16.Location = new System.Drawing.Point(13, 135);
			this.Label16.Name = "Label16";
			this.Label16.Size = new System.Drawing.Size(101, 13);
			this.Label16.TabIndex = 5;
			this.Label16.Text = "DBNCI_typGx2xxSx";
			//Label15
			//
			this.Label15.AutoSize = true;
			this.Label15.Location = new System.Drawing.Point(13, 110);
			this.Label15.Name = "Label15";
			this.Label15.Size = new System.Drawing.Size(100, 13);
			this.Label15.TabIndex = 4;
			this.Label15.Text = "DBNCI_typGx2xx4x";
			//Label14
			//
			this.Label14.AutoSize = true;
			this.Label14.Location = new System.Drawing.Point(13, 85);
			this.Label14.Name = "Label14";
			this.Label14.Size = new System.Drawing.Size(100, 13);
			this.Label14.TabIndex = 3;
			this.Label14.Text = "DBNCI_typGx2xx2x";
			//Label13
			//
			this.Label13.AutoSize = true;
			this.Label13.Location = new System.Drawing.Point(13, 60);
			this.Label13.Name = "Label13";
			this.Label13.Size = new System.Drawing.Size(101, 13);
			this.Label13.TabIndex = 2;
			this.Label13.Text = "DBNCI_typGx0xxSx";
			//Label12
			//
			this.Label12.AutoSize = true;
			this.Label12.Location = new System.Drawing.Point(13, 35);
			this.Label12.Name = "Label12";
			this.Label12.Size = new System.Drawing.Size(100, 13);
			this.Label12.TabIndex = 1;
			this.Label12.Text = "DBNCI_typGx0xx2x";
			//Label11
			//
			this.Label11.AutoSize = true;
			this.Label11.Location = new System.Drawing.Point(13, 10);
			this.Label11.Name = "Label11";
			this.Label11.Size = new System.Drawing.Size(100, 13);
			this.Label11.TabIndex = 0;
			this.Label11.Text = "DBNCI_typGx0xx1x";
			//Button1
			//
			this.Button1.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
			this.Button1.FlatStyle = FlatStyle.System;
			this.Button1.Location = new System.Drawing.Point(571, 518);
			this.Button1.Name = "Button1";
			this.Button1.Size = new System.Drawing.Size(75, 23);
			this.Button1.TabIndex = 4;
			this.Button1.Text = "OK";
			this.Button1.UseVisualStyleBackColor = true;
			//Grob
			//
			this.AutoScaleDimensions = new System.Drawing.SizeF(6.0f, 13.0f);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(676, 553);
			this.Controls.Add(this.Button2);
			this.Controls.Add(this.GroupBox1);
			this.Controls.Add(this.Button1);
			this.Icon = (Icon)resources.GetObject("$this.Icon");
			this.MaximizeBox = false;
			this.MaximumSize = new System.Drawing.Size(692, 592);
			this.MinimizeBox = false;
			this.MinimumSize = new System.Drawing.Size(692, 592);
			this.Name = "Grob";
			this.Text = "ARC2MCF - Grob";
			this.Panel1.ResumeLayout(false);
			this.Panel1.PerformLayout();
			this.GroupBox1.ResumeLayout(false);
			this.Panel3.ResumeLayout(false);
			this.Panel3.PerformLayout();
			this.Panel2.ResumeLayout(false);
			this.Panel2.PerformLayout();
			this.ResumeLayout(false);
		}
		/// <summary>
		/// The defaults mirror the designer's initial Checked states. Grob_Load takes them again
		/// from a new dialog's controls, so they hold what the dialog shows.
		/// </summary>
		public static bool bDBNCI_typGxxxAxx = true;
		/// <summary>
		/// Being public and static, these flags outlive the dialog instance and still hold the last
		/// choices after the form has closed.
		/// </summary>
		public static bool bDBNCI_typGxxxBxx = false;
		public static bool bDBNCI_typGxxxABxx = false;
		public static bool bDBNCI_typGxxx2Bxx = false;
		public static bool bDBNCI_typGxxxA2Bxx = false;
		public static bool bDBNCI_typGx0xx1x = true;
		public static bool bDBNCI_typGx0xx2x = false;
		public static bool bDBNCI_typGx0xxSx = false;
		public static bool bDBNCI_typGx2xx2x = false;
		public static bool bDBNCI_typGx2xx4x = false;
		public static bool bDBNCI_typGx2xxSx = false;
		/// <summary>
		/// The designer checks none of the three series buttons in Panel4, so all three flags start
		/// false and stay false until the user picks a series.
		/// </summary>
		public static bool bDBNCI_TYPG35X = false;
		public static bool bDBNCI_TYPG55X = false;
		public static bool bDBNCI_TYPG75X = false;
		public static bool bDBNCI_typGxxxA_Limitswitch = false;
		public static bool bDBNCI_typGxxxB_Limitswitch = false;
	}
}
