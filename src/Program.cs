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

            OEM oem = new OEM();
            ApplicationContext context = new ApplicationContext(oem);

            // Under Mono a message box shown after OEM_Load has closed the form (the version check
            // after a refused licence) takes the quit message with it, and Application.Run would
            // not return: once the start dialog is gone, the program ends.
            Application.Idle += (s, e) =>
            {
                if (oem.IsDisposed && context.MainForm != null)
                {
                    context.MainForm = null;
                    context.ExitThread();
                }
            };

            Application.Run(context);
        }
    }
}
