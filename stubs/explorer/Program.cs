// Stand-in for Windows Explorer (%windir%\explorer.exe), which this machine lacks.
// View Folder runs "explorer.exe <folder>"; this shows that folder's entries in a small window.
using System;
using System.IO;
using System.Windows.Forms;

namespace explorer
{
    static class Program
    {
        [STAThread]
        static int Main(string[] args)
        {
            // An unquoted folder with spaces arrives as several arguments, so they are joined again.
            string strFolder = string.Join(" ", args);
            Application.EnableVisualStyles();
            if (!Directory.Exists(strFolder))
            {
                MessageBox.Show("The folder \"" + strFolder + "\" does not exist!", "explorer", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return 1;
            }
            Application.Run(new FolderView(strFolder));
            return 0;
        }
    }
}
