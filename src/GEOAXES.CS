using System;
using System.Drawing;
using System.Windows.Forms;

namespace ARC2MCF {
    public partial class GeoAxes : Form {
        TabPage[] TabPages = new TabPage[9];
        Label[] lblAxes = new Label[100];
        ComboBox[] cbChan = new ComboBox[100];

        public GeoAxes() {
            InitializeComponent();
        }

        public void BtClose_Click(object sender, EventArgs e) {
            this.Close();
        }

        public void GeoAxes_Load(object sender, EventArgs e) {
            GeoAxes_Fill();
        }

        public void GeoAxes_Fill() {
            string strJointNo;

            int j = 1; int id = 10;
            int count = MachineDlg.nChannelNumber;
            for (j = 1; j <= count; j++) {
                if (MachineDlg.strChannelName[j - 1] != "") {
                    TabPages[j - 1] = new TabPage();
                    TabPages[j - 1].Parent = this.tabControl1;
                    TabPages[j - 1].Text = "Channel " + MachineDlg.strChannelName[j - 1];

                    for (int i = 0; i < 3; i++) {
                        lblAxes[id + 1] = new Label();
                        lblAxes[id + 1].Parent = TabPages[j - 1];
                        if (i==0) {
                            lblAxes[id + 1].Text = "FirstGeoAxis";
                            lblAxes[id + 1].Location = new Point(18, 24);
                        }
                        if (i == 1) {
                            lblAxes[id + 1].Text = "SecondGeoAxis";
                            lblAxes[id + 1].Location = new Point(18, 62);
                        }
                        if (i == 2) {
                            lblAxes[id + 1].Text = "ThirdGeoAxis";
                            lblAxes[id + 1].Location = new Point(18, 100);
                        }

                        lblAxes[id + 2] = new Label();
                        lblAxes[id + 2].Parent = TabPages[j - 1];
                        if (i == 0)
                            lblAxes[id + 2].Location = new Point(178, 24);
                        if (i == 1)
                            lblAxes[id + 2].Location = new Point(178, 62);
                        if (i == 2)
                            lblAxes[id + 2].Location = new Point(178, 100);
                        lblAxes[id + 2].Size = new Size(75, 15);
                        lblAxes[id + 2].BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
                        lblAxes[id + 2].TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
                        if (MachineDlg.nGeoAxes[MachineDlg.nChannelNameList[j - 1], i] != 0) {
                            try {
                                if (MachineDlg.MC_AXCONF_MACHAX_USED[j, MachineDlg.nGeoAxes[MachineDlg.nChannelNameList[j - 1], i] - 1] != 0) {
                                    strJointNo = Module_DEF.getJointNumber(MachineDlg.MN_AXCONF_MACHAX_NAME[MachineDlg.MC_AXCONF_MACHAX_USED[j, MachineDlg.nGeoAxes[MachineDlg.nChannelNameList[j - 1], i] - 1]]).ToString();

                                    Console.WriteLine(MachineDlg.nGeoAxes[MachineDlg.nChannelNameList[j - 1], i]);
                                    Console.WriteLine(MachineDlg.MC_AXCONF_MACHAX_USED[j, MachineDlg.nGeoAxes[MachineDlg.nChannelNameList[j - 1], 0] - 1]);
                                    Console.WriteLine(MachineDlg.MN_AXCONF_MACHAX_NAME[MachineDlg.MC_AXCONF_MACHAX_USED[j, MachineDlg.nGeoAxes[MachineDlg.nChannelNameList[j - 1], i] - 1]].ToString());
                                    lblAxes[id + 2].Text = MachineDlg.MN_AXCONF_MACHAX_NAME[MachineDlg.MC_AXCONF_MACHAX_USED[j, MachineDlg.nGeoAxes[MachineDlg.nChannelNameList[j - 1], i] - 1]].ToString() + " [" + strJointNo + "]";
                                }
                                else
                                    lblAxes[id + 2].Text = "---";
                            }
                            catch (Exception) {
                                lblAxes[id + 2].Text = "---";
                            }
                        }
                        else
                            lblAxes[id + 2].Text = "---";
                    }
                }
                id = id + 10;
            }
        }
    }
}
