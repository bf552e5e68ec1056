// Stand-in for Windows Explorer's folder window: the window title is the folder, the list holds its
// subfolders and then its files, each sorted by name.
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace explorer
{
    public class FolderView : Form
    {
        private ListBox lbEntries;

        public FolderView(string strFolder)
        {
            InitializeComponent();
            Text = strFolder;
            foreach (string strDirectory in Directory.GetDirectories(strFolder).OrderBy(d => d, StringComparer.OrdinalIgnoreCase))
            {
                lbEntries.Items.Add(Path.GetFileName(strDirectory) + Path.DirectorySeparatorChar);
            }
            foreach (string strFile in Directory.GetFiles(strFolder).OrderBy(f => f, StringComparer.OrdinalIgnoreCase))
            {
                lbEntries.Items.Add(Path.GetFileName(strFile));
            }
        }

        private void InitializeComponent()
        {
            this.lbEntries = new System.Windows.Forms.ListBox();
            this.SuspendLayout();
            // 
            // lbEntries
            // 
            this.lbEntries.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lbEntries.Name = "lbEntries";
            this.lbEntries.TabIndex = 0;
            // 
            // FolderView
            // 
            this.ClientSize = new System.Drawing.Size(480, 320);
            this.Controls.Add(this.lbEntries);
            this.Name = "FolderView";
            this.ResumeLayout(false);
        }
    }
}
