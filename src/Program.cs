using System;
using System.Windows.Forms;

namespace ARC2MCF
{
    static class Program
    {
        /// <summary>
        /// The start: the OEM dialog must be the first open form, Licensing, Module_DEF, Grob and
        /// MachineDlg read Application.OpenForms[0] as OEM.
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new OEM());
        }
    }
}
