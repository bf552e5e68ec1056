using System;
using System.Linq;
using System.Windows.Forms;

namespace ARC2MCF {
    /// <summary>
    /// AxisInformation for a rotary modulo axis that is no spindle, with its modulo range and
    /// start value added.
    /// </summary>
    public partial class AxisInformation_Modulo : Form {
        public AxisInformation_Modulo() {
            InitializeComponent();
        }

        /// <summary>
        /// Opens the window on machine axis 'axis' (1 to 31).
        /// </summary>
        public static void AxisProperties(int axis) {
            AxisInformation_Modulo aim = new AxisInformation_Modulo();
            aim.Text = aim.Text + " AX" + axis.ToString();
            string[] captions = AxisInformation.strCaptions.Concat(new string[] { "Modulo range", "Modulo start value" }).ToArray();
            object[] values = AxisInformation.AxisValues(axis).Concat(new object[] { MachineDlg.strModuloRange[axis], MachineDlg.strModuloStartValue[axis] }).ToArray();
            AxisInformation.AddRows(aim, axis, captions, values);
            aim.Show();
        }

        public void BtClose_Click(object sender, EventArgs e) {
            this.Close();
        }
    }
}
