using System.Collections.Generic;

namespace ARC2MCF
{
    /// <summary>
    /// Built-in GUD definition lines of the SMAC/PGUD cycles versions that
    /// Module_DEF.ExpandVariablesList loads. The versions' real tables are not in these files: each
    /// version holds a few lines in the definition-file format ExpandVariablesList reads (';' lines
    /// are skipped, a line is cut at '=').
    /// </summary>
    public static class PGUD
    {
        /// <summary>
        /// Refills MachineDlg.strPGUD_040762 and sets nPGUD040762Count to its line count.
        /// </summary>
        public static void PGUD_040762()
        {
            MachineDlg.nPGUD040762Count = Fill(MachineDlg.strPGUD_040762, "04.07.62");
        }

        public static void PGUD_040565()
        {
            MachineDlg.nPGUD040565Count = Fill(MachineDlg.strPGUD_040565, "04.05.65");
        }

        public static void PGUD_040423()
        {
            MachineDlg.nPGUD040423Count = Fill(MachineDlg.strPGUD_040423, "04.04.23");
        }

        public static void PGUD_020657()
        {
            MachineDlg.nPGUD020657Count = Fill(MachineDlg.strPGUD_020657, "02.06.57");
        }

        /// <summary>
        /// The lines of one version, e.g. "04.07.62" gives the names _PGUD040762_VERSION,
        /// _PGUD040762_POS, _PGUD040762_TAB and _PGUD040762_NAME.
        /// </summary>
        static int Fill(List<string> lines, string version)
        {
            string id = version.Replace(".", "");
            lines.Clear();
            lines.Add("; SMAC/PGUD " + version);
            lines.Add("DEF NCK INT _PGUD" + id + "_VERSION=" + int.Parse(id));
            lines.Add("DEF NCK REAL _PGUD" + id + "_POS[3]");
            lines.Add("DEF CHAN INT _PGUD" + id + "_TAB[4,2]");
            lines.Add("DEF CHAN STRING[32] _PGUD" + id + "_NAME");
            return lines.Count;
        }
    }
}
