using System.Linq;

namespace ARC2MCF {
    /// <summary>
    /// AxisInformation for a rotary modulo axis that is no spindle, with its modulo range and
    /// start value added.
    /// </summary>
    public class AxisInformation_Modulo : AxisInformation {
        /// <summary>
        /// Opens the window on machine axis 'axis' (1 to 31).
        /// </summary>
        public static new void AxisProperties(int axis) {
            AxisInformation_Modulo aim = new AxisInformation_Modulo();
            aim.Text = "ARC2MCF - AxisInformation_Modulo AX" + axis.ToString();
            // Two rows more than AxisInformation.
            aim.ClientSize = new System.Drawing.Size(334, 492);
            aim.btClose.Location = new System.Drawing.Point(247, 457);
            string[] captions = strCaptions.Concat(new string[] { "Modulo range", "Modulo start value" }).ToArray();
            object[] values = AxisValues(axis).Concat(new object[] { MachineDlg.strModuloRange[axis], MachineDlg.strModuloStartValue[axis] }).ToArray();
            AddRows(aim, axis, captions, values);
            aim.Show();
        }
    }
}
