using System;
using System.Drawing;
using System.Windows.Forms;

namespace ARC2MCF {
    /// <summary>
    /// Read-only window on what MachineDlg parsed for one machine axis, opened by the AX buttons.
    /// Rotary modulo axes open AxisInformation_Modulo instead.
    /// </summary>
    public partial class AxisInformation : Form {
        public static string[] strCaptions = { "Name", "Type", "Master channel", "Spindle", "Limit minus", "Limit plus", "Limit minus 2", "Limit plus 2", "Velocity", "Acceleration", "Kv factor", "Jerk", "Jump", "Exact stop fine", "Exact stop coarse" };

        public AxisInformation() {
            InitializeComponent();
        }

        /// <summary>
        /// Opens the window on machine axis 'axis' (1 to 31).
        /// </summary>
        public static void AxisProperties(int axis) {
            AxisInformation ai = new AxisInformation();
            ai.Text = ai.Text + " AX" + axis.ToString();
            AddRows(ai, axis, strCaptions, AxisValues(axis));
            ai.Show();
        }

        public void BtClose_Click(object sender, EventArgs e) {
            this.Close();
        }

        /// <summary>
        /// The values in the order of strCaptions.
        /// </summary>
        public static object[] AxisValues(int axis) {
            return new object[] { MachineDlg.MN_AXCONF_MACHAX_NAME[axis], MachineDlg.strJointType[axis], MachineDlg.nMasterChan[axis], MachineDlg.nAxisIsSpindle[axis],
                MachineDlg.dAxisLimitMinus[axis], MachineDlg.dAxisLimitPlus[axis], MachineDlg.dAxisLimitMinus2[axis], MachineDlg.dAxisLimitPlus2[axis],
                MachineDlg.dMaxVelo[axis], MachineDlg.dMaxAccel[axis], MachineDlg.dKV[axis], MachineDlg.dJerk[axis], MachineDlg.dJump[axis],
                MachineDlg.dLimitFine[axis], MachineDlg.dLimitCoarse[axis] };
        }

        /// <summary>
        /// One caption and one read-only text box per row, top to bottom. An axis without a name
        /// leaves the text boxes empty.
        /// </summary>
        public static void AddRows(Form form, int axis, string[] captions, object[] values) {
            bool named = !string.IsNullOrEmpty(MachineDlg.MN_AXCONF_MACHAX_NAME[axis]);
            for (int i = 0; i < captions.Length; i++) {
                Label lbl = new Label();
                lbl.Parent = form;
                lbl.Text = captions[i];
                lbl.Location = new Point(12, 15 + i * 26);
                lbl.Size = new Size(150, 15);

                TextBox tb = new TextBox();
                tb.Parent = form;
                tb.ReadOnly = true;
                tb.Location = new Point(170, 12 + i * 26);
                tb.Size = new Size(152, 20);
                if (named)
                    tb.Text = Convert.ToString(values[i]);
            }
        }
    }
}
