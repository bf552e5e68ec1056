// Stand-in for the user's text editor (EDITOR), which this machine lacks.
// "Open" and Debug-Log run "<EDITOR> <file>"; this shows that file's text to edit and save.
using System;
using System.IO;
using System.Windows.Forms;

namespace editor
{
    static class Program
    {
        [STAThread]
        static int Main(string[] args)
        {
            // An unquoted path with spaces arrives as several arguments, so they are joined again;
            // the program hands the path in Windows form, with '\' between its folders.
            string strFile = string.Join(" ", args).Replace('\\', '/');
            Application.EnableVisualStyles();
            if (!File.Exists(strFile))
            {
                MessageBox.Show("The file \"" + strFile + "\" does not exist!", "editor", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return 1;
            }
            Application.Run(new TextView(strFile));
            return 0;
        }
    }
}
