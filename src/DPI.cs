using System;
using System.Drawing;

namespace ARC2MCF
{
    /// <summary>
    /// Screen resolution. OEM_Load turns the horizontal value (96, 120 or 144) into
    /// MachineDlg.GV_Factor.
    /// </summary>
    public static class DPI
    {
        /// <summary>
        /// Returns the horizontal DPI in slot 0 and the vertical DPI in slot 1.
        /// </summary>
        public static float[] GetDpi()
        {
            using (Graphics g = Graphics.FromHwnd(IntPtr.Zero))
            {
                return new float[] { g.DpiX, g.DpiY };
            }
        }
    }
}
