using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace ARC2MCF
{
    public class Authentication : Form
    {
        public static Authentication MyAuthentication = Application.OpenForms[0] as Authentication;
        public GroupBox GroupBox1;
        internal Panel Panel2;
        internal RadioButton rbInvisible;
        internal RadioButton rbVisible;
        internal Label Label1;
        internal Panel Panel1;
        internal RadioButton RadioButton2;
        internal RadioButton RadioButton1;
        internal GroupBox GroupBox3;
        internal DateTimePicker DateTimePicker1;
        internal CheckBox cbExpirationDate;
        internal GroupBox GroupBox2;
        internal TextBox TextBox1;
        internal CheckBox cbSoldToID;
        public Button Button1;
        public System.ComponentModel.IContainer components = null;


        public Authentication()
        {
            InitializeComponent();
        }
        public void CbSoldToID_CheckedChanged(object sender, EventArgs e)
        {
            if (cbSoldToID.Checked)
            {
                TextBox1.Enabled = true;
                TextBox1.Focus();
                TextBox1.SelectionStart = 0;
                TextBox1.SelectionLength = TextBox1.Text.Length;
            }
            else
            {
                TextBox1.Enabled = false;
            }
        }

        public void CbExpirationDate_CheckedChanged(object sender, EventArgs e)
        {
            if (cbExpirationDate.Checked)
            {
                DateTimePicker1.Enabled = true;
            }
            else
            {
                DateTimePicker1.Enabled = false;
            }
        }

        public void Button1_Click(object sender, EventArgs e)
        {
            string expirationCondition = "";
            string soldToIdCondition = "";
            string andCondition = "";
            string licenseOption = "";
            int index = 1;
            if (TextBox1.Text.Contains("\""))
            {
                TextBox1.Text = TextBox1.Text.Replace("\"", "");
            }
            if (cbSoldToID.Checked)
            {
                if ((TextBox1.Text.Trim() == "") || (TextBox1.Text == "Enter SoldToID"))
                {
                    MessageBox.Show("Check entered SoldToID!", "ARC2MCF");
                    return;
                }
                MachineDlg.aSoldToID = TextBox1.Text.Split(new char[] { ',' });
                soldToIdCondition = "checkCredentials(\"SoldToID\", \"" + MachineDlg.aSoldToID[0] + "\")";
                while (index < MachineDlg.aSoldToID.Count<string>())
                {
                    soldToIdCondition = soldToIdCondition + " OR checkCredentials(\"SoldToID\", \"" + MachineDlg.aSoldToID[index].Trim() + "\")";
                    index++;
                }
                soldToIdCondition = "(" + soldToIdCondition + ")";
            }
            if (RadioButton1.Checked)
            {
                andCondition = " And ";
            }
            else
            {
                andCondition = " Or ";
            }
            if (cbExpirationDate.Checked)
            {
                expirationCondition = "checkCredentials(\"ExpirationDate\", \"" + (DateTimePicker1.Value.ToString().Substring(0, 2) + "-" + DateTimePicker1.Value.ToString().Substring(3, 2) + "-" + DateTimePicker1.Value.ToString().Substring(6, 4)) + "\")";
            }
            if (cbSoldToID.Checked && cbExpirationDate.Checked)
            {
                if (cbSoldToID.Checked && ((TextBox1.Text.Trim() == "") || (TextBox1.Text == "Enter SoldToID")))
                {
                    MessageBox.Show("No SoldToID was entered In Textbox!", "ARC2MCF");
                    return;
                }
                licenseOption = soldToIdCondition + andCondition + expirationCondition;
            }
            else
            {
                if (cbSoldToID.Checked)
                {
                    if (!(TextBox1.Text != ""))
                    {
                        MessageBox.Show("No SoldToID was entered In Textbox!", "ARC2MCF");
                        return;
                    }
                    licenseOption = soldToIdCondition;
                }
                if (cbExpirationDate.Checked)
                {
                    licenseOption = expirationCondition;
                }
            }
            MachineDlg.strLicenseOption = licenseOption;
            Hide();
            MachineDlg.visibilityCSECheckLicense = this.rbVisible.Checked;
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        public void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new ComponentResourceManager(typeof(ARC2MCF.Authentication));
            GroupBox1 = new GroupBox();
            Panel2 = new Panel();
            rbInvisible = new RadioButton();
            rbVisible = new RadioButton();
            Label1 = new Label();
            Panel1 = new Panel();
            RadioButton2 = new RadioButton();
            RadioButton1 = new RadioButton();
            GroupBox3 = new GroupBox();
            DateTimePicker1 = new DateTimePicker();
            cbExpirationDate = new CheckBox();
            GroupBox2 = new GroupBox();
            TextBox1 = new TextBox();
            cbSoldToID = new CheckBox();
            Button1 = new Button();
            GroupBox1.SuspendLayout();
            Panel2.SuspendLayout();
            Panel1.SuspendLayout();
            GroupBox3.SuspendLayout();
            GroupBox2.SuspendLayout();
            this.SuspendLayout();
            // 
            // GroupBox1
            // 
            GroupBox1.Controls.Add(this.Panel2);
            GroupBox1.Controls.Add(this.Label1);
            GroupBox1.Controls.Add(this.Panel1);
            GroupBox1.Controls.Add(this.GroupBox3);
            GroupBox1.Controls.Add(this.GroupBox2);
            GroupBox1.Location = new System.Drawing.Point(12, 12);
            GroupBox1.Name = "GroupBox1";
            GroupBox1.Size = new System.Drawing.Size(301, 353);
            GroupBox1.TabIndex = 3;
            GroupBox1.TabStop = false;
            GroupBox1.Text = "Licensing";
            // 
            // Panel2
            // 
            Panel2.Controls.Add(this.rbInvisible);
            Panel2.Controls.Add(this.rbVisible);
            Panel2.Location = new System.Drawing.Point(202, 285);
            Panel2.Name = "Panel2";
            Panel2.Size = new System.Drawing.Size(93, 57);
            Panel2.TabIndex = 6;
            // 
            // rbInvisible
            // 
            rbInvisible.AutoSize = true;
            rbInvisible.Location = new System.Drawing.Point(11, 29);
            rbInvisible.Name = "rbInvisible";
            rbInvisible.Size = new System.Drawing.Size(62, 17);
            rbInvisible.TabIndex = 5;
            rbInvisible.Text = "invisible";
            rbInvisible.UseVisualStyleBackColor = true;
            // 
            // rbVisible
            // 
            rbVisible.AutoSize = true;
            rbVisible.Checked = true;
            rbVisible.Location = new System.Drawing.Point(11, 6);
            rbVisible.Name = "rbVisible";
            rbVisible.Size = new System.Drawing.Size(54, 17);
            rbVisible.TabIndex = 4;
            rbVisible.TabStop = true;
            rbVisible.Text = "visible";
            rbVisible.UseVisualStyleBackColor = true;
            // 
            // Label1
            // 
            Label1.AutoSize = true;
            Label1.Location = new System.Drawing.Point(12, 293);
            Label1.Name = "Label1";
            Label1.Size = new System.Drawing.Size(184, 13);
            Label1.TabIndex = 3;
            Label1.Text = "Method CSECheckLicense should be";
            // 
            // Panel1
            // 
            Panel1.Controls.Add(this.RadioButton2);
            Panel1.Controls.Add(this.RadioButton1);
            Panel1.Location = new System.Drawing.Point(67, 131);
            Panel1.Name = "Panel1";
            Panel1.Size = new System.Drawing.Size(142, 40);
            Panel1.TabIndex = 6;
            // 
            // RadioButton2
            // 
            RadioButton2.AutoSize = true;
            RadioButton2.Location = new System.Drawing.Point(90, 10);
            RadioButton2.Name = "RadioButton2";
            RadioButton2.Size = new System.Drawing.Size(41, 17);
            RadioButton2.TabIndex = 4;
            RadioButton2.Text = "OR";
            RadioButton2.UseVisualStyleBackColor = true;
            // 
            // RadioButton1
            // 
            RadioButton1.AutoSize = true;
            RadioButton1.Checked = true;
            RadioButton1.Location = new System.Drawing.Point(16, 10);
            RadioButton1.Name = "RadioButton1";
            RadioButton1.Size = new System.Drawing.Size(48, 17);
            RadioButton1.TabIndex = 3;
            RadioButton1.TabStop = true;
            RadioButton1.Text = "AND";
            RadioButton1.UseVisualStyleBackColor = true;
            // 
            // GroupBox3
            // 
            GroupBox3.Controls.Add(this.DateTimePicker1);
            GroupBox3.Controls.Add(this.cbExpirationDate);
            GroupBox3.Location = new System.Drawing.Point(16, 190);
            GroupBox3.Name = "GroupBox3";
            GroupBox3.Size = new System.Drawing.Size(269, 80);
            GroupBox3.TabIndex = 5;
            GroupBox3.TabStop = false;
            GroupBox3.Text = "ExpirationDate";
            // 
            // DateTimePicker1
            // 
            DateTimePicker1.Enabled = false;
            DateTimePicker1.Location = new System.Drawing.Point(41, 30);
            DateTimePicker1.Name = "DateTimePicker1";
            DateTimePicker1.Size = new System.Drawing.Size(200, 20);
            DateTimePicker1.TabIndex = 1;
            // 
            // cbExpirationDate
            // 
            cbExpirationDate.AutoSize = true;
            cbExpirationDate.Location = new System.Drawing.Point(20, 33);
            cbExpirationDate.Name = "cbExpirationDate";
            cbExpirationDate.Size = new System.Drawing.Size(15, 14);
            cbExpirationDate.TabIndex = 0;
            cbExpirationDate.UseVisualStyleBackColor = true;
            cbExpirationDate.CheckedChanged += new System.EventHandler(CbExpirationDate_CheckedChanged);
            // 
            // GroupBox2
            // 
            GroupBox2.Controls.Add(this.TextBox1);
            GroupBox2.Controls.Add(this.cbSoldToID);
            GroupBox2.Location = new System.Drawing.Point(16, 30);
            GroupBox2.Name = "GroupBox2";
            GroupBox2.Size = new System.Drawing.Size(269, 80);
            GroupBox2.TabIndex = 2;
            GroupBox2.TabStop = false;
            GroupBox2.Text = "SoldToID";
            // 
            // TextBox1
            // 
            TextBox1.Enabled = false;
            TextBox1.Location = new System.Drawing.Point(41, 30);
            TextBox1.Name = "TextBox1";
            TextBox1.Size = new System.Drawing.Size(204, 20);
            TextBox1.TabIndex = 3;
            TextBox1.Text = "Enter SoldToID";
            // 
            // cbSoldToID
            // 
            cbSoldToID.AutoSize = true;
            cbSoldToID.Location = new System.Drawing.Point(20, 33);
            cbSoldToID.Name = "cbSoldToID";
            cbSoldToID.Size = new System.Drawing.Size(15, 14);
            cbSoldToID.TabIndex = 2;
            cbSoldToID.UseVisualStyleBackColor = true;
            cbSoldToID.CheckedChanged += new System.EventHandler(CbSoldToID_CheckedChanged);
            // 
            // Button1
            // 
            Button1.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Right)));
            Button1.FlatStyle = FlatStyle.System;
            Button1.Location = new System.Drawing.Point(239, 381);
            Button1.Name = "Button1";
            Button1.Size = new System.Drawing.Size(75, 23);
            Button1.TabIndex = 4;
            Button1.Text = "OK";
            Button1.UseVisualStyleBackColor = true;
            Button1.Click += new System.EventHandler(Button1_Click);
            // 
            // Authentication
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(326, 416);
            this.Controls.Add(this.GroupBox1);
            this.Controls.Add(this.Button1);
            Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            MaximizeBox = false;
            this.MaximumSize = new System.Drawing.Size(342, 455);
            MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(342, 455);
            this.Name = "Authentication";
            this.Text = "Authentication";
            GroupBox1.ResumeLayout(false);
            GroupBox1.PerformLayout();
            Panel2.ResumeLayout(false);
            Panel2.PerformLayout();
            Panel1.ResumeLayout(false);
            Panel1.PerformLayout();
            GroupBox3.ResumeLayout(false);
            GroupBox3.PerformLayout();
            GroupBox2.ResumeLayout(false);
            GroupBox2.PerformLayout();
            this.ResumeLayout(false);
        }
    }
}
