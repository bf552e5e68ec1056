namespace ARC2MCF
{
    /// <summary>
    /// Built-in GUD definition lines of the SMAC/PGUD cycles versions that
    /// Module_DEF.ExpandVariablesList loads. The versions' real tables are not in these files: each
    /// method holds a few lines in the definition-file format ExpandVariablesList reads (';' lines
    /// are skipped, a line is cut at '=').
    /// </summary>
    public static class PGUD
    {
        /// <summary>
        /// Refills MachineDlg.strPGUD_040762 and sets nPGUD040762Count to its line count.
        /// </summary>
        public static void PGUD_040762()
        {
            MachineDlg.strPGUD_040762.Clear();
            MachineDlg.strPGUD_040762.Add("; SMAC/PGUD 04.07.62");
            MachineDlg.strPGUD_040762.Add("DEF NCK INT _PGUD040762_VERSION=40762");
            MachineDlg.strPGUD_040762.Add("DEF NCK REAL _PGUD040762_POS[3]");
            MachineDlg.strPGUD_040762.Add("DEF CHAN INT _PGUD040762_TAB[4,2]");
            MachineDlg.strPGUD_040762.Add("DEF CHAN STRING[32] _PGUD040762_NAME");
            MachineDlg.nPGUD040762Count = MachineDlg.strPGUD_040762.Count;
        }

        /// <summary>
        /// Refills MachineDlg.strPGUD_040565 and sets nPGUD040565Count to its line count.
        /// </summary>
        public static void PGUD_040565()
        {
            MachineDlg.strPGUD_040565.Clear();
            MachineDlg.strPGUD_040565.Add("; SMAC/PGUD 04.05.65");
            MachineDlg.strPGUD_040565.Add("DEF NCK INT _PGUD040565_VERSION=40565");
            MachineDlg.strPGUD_040565.Add("DEF NCK REAL _PGUD040565_POS[3]");
            MachineDlg.strPGUD_040565.Add("DEF CHAN INT _PGUD040565_TAB[4,2]");
            MachineDlg.strPGUD_040565.Add("DEF CHAN STRING[32] _PGUD040565_NAME");
            MachineDlg.nPGUD040565Count = MachineDlg.strPGUD_040565.Count;
        }

        /// <summary>
        /// Refills MachineDlg.strPGUD_040423 and sets nPGUD040423Count to its line count.
        /// </summary>
        public static void PGUD_040423()
        {
            MachineDlg.strPGUD_040423.Clear();
            MachineDlg.strPGUD_040423.Add("; SMAC/PGUD 04.04.23");
            MachineDlg.strPGUD_040423.Add("DEF NCK INT _PGUD040423_VERSION=40423");
            MachineDlg.strPGUD_040423.Add("DEF NCK REAL _PGUD040423_POS[3]");
            MachineDlg.strPGUD_040423.Add("DEF CHAN INT _PGUD040423_TAB[4,2]");
            MachineDlg.strPGUD_040423.Add("DEF CHAN STRING[32] _PGUD040423_NAME");
            MachineDlg.nPGUD040423Count = MachineDlg.strPGUD_040423.Count;
        }

        /// <summary>
        /// Refills MachineDlg.strPGUD_020657 and sets nPGUD020657Count to its line count.
        /// </summary>
        public static void PGUD_020657()
        {
            MachineDlg.strPGUD_020657.Clear();
            MachineDlg.strPGUD_020657.Add("; SMAC/PGUD 02.06.57");
            MachineDlg.strPGUD_020657.Add("DEF NCK INT _PGUD020657_VERSION=20657");
            MachineDlg.strPGUD_020657.Add("DEF NCK REAL _PGUD020657_POS[3]");
            MachineDlg.strPGUD_020657.Add("DEF CHAN INT _PGUD020657_TAB[4,2]");
            MachineDlg.strPGUD_020657.Add("DEF CHAN STRING[32] _PGUD020657_NAME");
            MachineDlg.nPGUD020657Count = MachineDlg.strPGUD_020657.Count;
        }
    }
}
