/*
 * Builds the starting modal state of one channel as a single line of space-separated NC commands,
 * read from the shared MachineDlg.MC_GCODE_RESET_VALUES table. The only method reads a fixed set
 * of columns of that table for the given channel row, turns each nonzero code into the matching
 * command word and falls back to a fixed default for most columns when the code is zero. Each
 * column adds at most one word, in a fixed order, so the result reads as one command per group.
 * The table must be filled for that channel before the call; the method writes no shared state.
 */
using System;
using System.Windows.Forms;

namespace ARC2MCF
{
    public static class Module_G_Gruppen
    {
        // get initial machining state
        public static string getInitialState(int nChannelNumber)
        {
            // Every word is appended with a trailing space so the next word needs no separator;
            // the single trailing space left at the end is removed by the Trim on return.
            string state = "";

            // Holds the column index into the reset table for the group being handled; only
            // columns 0, 2, 5, 6, 7, 9, 10, 11, 12, 13, 14, 15, 16, 20, 23 and 28 are read, and
            // the others never affect the result.
            int nParameter;

            // choose GCODE_RESET_VALUES[0]
            nParameter = 0;
            // This group assigns instead of appending, so it must stay the first group or it would
            // overwrite what came before. A code of 0 yields "G1 ". A nonzero code outside 1 to 4,
            // such as 5, matches no branch and leaves state empty, so the line then starts with
            // the next group's word.
            if (MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter] != 0)
            {
                // The ifs are independent rather than chained, but since a code can equal only one
                // constant, at most one of them fires per group.
                if (1 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state = "G0 "; }
                if (2 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state = "G1 "; }
                if (3 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state = "G2 "; }
                if (4 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state = "G3 "; }
            }
            else
            {
                state = "G1 ";
            }


            // choose GCODE_RESET_VALUES[2]
            nParameter = 2;
            // Unlike most groups, this one has no default: a code of 0, or any code outside 1 to
            // 4, adds nothing to the line.
            if (MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter] != 0)
            {
                if (1 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "TRANS "; }
                if (2 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "ROT "; }
                if (3 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "SCALE "; }
                if (4 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "MIRROR "; }
            }


            // choose GCODE_RESET_VALUES[5]
            nParameter = 5;
            if (MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter] != 0)
            {
                // Codes 1 to 3 pick G17, G18 or G19; other nonzero codes add no word for this
                // group.
                if (1 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G17 "; }
                if (2 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G18 "; }
                if (3 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G19 "; }
            }
            else
            {
                state += "G17 "; // default value
            }


            // choose GCODE_RESET_VALUES[6]
            nParameter = 6;
            if (MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter] != 0)
            {
                // Codes outside 1 to 3 add no word for this group, and zero falls through to the
                // G40 default below.
                if (1 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G40 "; }
                if (2 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G41 "; }
                if (3 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G42 "; }
            }
            else
            {
                state += "G40 "; // default value
            }


            // choose GCODE_RESET_VALUES[7]
            nParameter = 7;
            if (MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter] != 0)
            {
                if (1 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G500 "; }
                if (2 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G54 "; }
                if (3 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G55 "; }
                if (4 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G56 "; }
                if (5 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G57 "; }
                // Every code above 5 is mapped arithmetically rather than listed: the parentheses
                // make 499 + code an integer sum before it joins the string, so code 6 gives "G505
                // " and code 10 gives "G509 ". A negative code matches none of the branches here
                // and adds nothing.
                if (5 < MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G" + (499 + MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) + " "; }
            }
            else
            {
                state += "G500 "; // default value
            }


            // choose GCODE_RESET_VALUES[9]
            nParameter = 9;
            // Codes 1 to 7 map to G60, G64 and G641 to G645 in that order. Zero takes the G60
            // default, and any other code adds no word.
            if (MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter] != 0)
            {
                if (1 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G60 "; }
                if (2 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G64 "; }
                if (3 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G641 "; }
                if (4 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G642 "; }
                if (5 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G643 "; }
                if (6 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G644 "; }
                if (7 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G645 "; }
            }
            else
            {
                state += "G60 "; // default value
            }


            // choose GCODE_RESET_VALUES[10]
            nParameter = 10;
            // Only code 1 adds a word here (G9). There is no else branch, so zero and every other
            // code leave this group out of the line.
            if (MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter] != 0)
            {
                if (1 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G9 "; }
            }


            // choose GCODE_RESET_VALUES[11]
            nParameter = 11;
            // Codes 1 to 3 give G601, G602 or G603, and zero takes the G601 default.
            if (MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter] != 0)
            {
                if (1 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G601 "; }
                if (2 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G602 "; }
                if (3 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G603 "; }
            }
            else
            {
                state += "G601 "; // default value
            }


            // choose GCODE_RESET_VALUES[12]
            nParameter = 12;
            // Note the default for zero is G71, which is code 2 in this group, not code 1 as in
            // most other groups.
            if (MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter] != 0)
            {
                if (1 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G70 "; }
                if (2 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G71 "; }
                if (3 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G700 "; }
                if (4 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G710 "; }
            }
            else
            {
                state += "G71 "; // default value
            }


            // choose GCODE_RESET_VALUES[13]
            nParameter = 13;			// MD20150 GCODE_RESET_VALUES[13]
            if (MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter] != 0)
            {
                if (1 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G90 "; }
                if (2 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G91 "; }
            }
            else
            {
                state += "G90 "; // default value
            }


            // choose GCODE_RESET_VALUES[14]
            nParameter = 14;
            // This group has the widest range, 13 codes. The mapping is not numeric, so for
            // example code 9 gives G942 and code 13 gives G973. Zero yields G94, which is code 2.
            if (MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter] != 0)
            {
                if (1 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G93 "; }
                if (2 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G94 "; }
                if (3 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G95 "; }
                if (4 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G96 "; }
                if (5 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G97 "; }
                if (6 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G931 "; }
                if (7 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G961 "; }
                if (8 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G971 "; }
                if (9 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G942 "; }
                if (10 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G952 "; }
                if (11 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G962 "; }
                if (12 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G972 "; }
                if (13 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "G973 "; }
            }
            else
            {
                state += "G94 "; // default value
            }


            // choose GCODE_RESET_VALUES[15]
            nParameter = 15;
            // Codes 1 to 3 give CFC, CFTCP or CFIN, and zero takes CFC.
            if (MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter] != 0)
            {
                if (1 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "CFC "; }
                if (2 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "CFTCP "; }
                if (3 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "CFIN "; }
            }
            else
            {
                state += "CFC "; // default value
            }


            // choose GCODE_RESET_VALUES[16]
            nParameter = 16;
            // Codes 1 to 4 give NORM, KONT, KONTT or KONTC, and zero takes NORM.
            if (MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter] != 0)
            {
                if (1 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "NORM "; }
                if (2 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "KONT "; }
                if (3 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "KONTT "; }
                if (4 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "KONTC "; }
            }
            else
            {
                state += "NORM "; // default value
            }


            // choose GCODE_RESET_VALUES[20]
            nParameter = 20;
            // Codes 1 to 3 give BRISK, SOFT or DRIVE, and zero takes BRISK.
            if (MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter] != 0)
            {
                if (1 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "BRISK "; }
                if (2 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "SOFT "; }
                if (3 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "DRIVE "; }
            }
            else
            {
                state += "BRISK "; // default value
            }


            // choose GCODE_RESET_VALUES[23]
            nParameter = 23;
            // Only codes 1 and 2 are mapped, and zero takes FFWOF, the same word as code 1.
            if (MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter] != 0)
            {
                if (1 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "FFWOF "; }
                if (2 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "FFWON "; }
            }
            else
            {
                state += "FFWOF "; // default value
            }


            // choose GCODE_RESET_VALUES[28]
            nParameter = 28;													// MD20150 GCODE_RESET_VALUES[28]
            if (MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter] != 0)
            {
                // Codes 1 to 4 give DIAMOF, DIAMON, DIAM90 or DIAMCYCOF, and zero takes DIAMOF.
                if (1 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "DIAMOF "; }
                if (2 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "DIAMON "; }
                if (3 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "DIAM90 "; }
                if (4 == MachineDlg.MC_GCODE_RESET_VALUES[nChannelNumber, nParameter]) { state += "DIAMCYCOF "; }
            }
            else
            {
                state += "DIAMOF "; // default value
            }


            // Trim drops the trailing space and, when the first group added nothing, has no
            // leading space to remove. As an example, a channel whose row is all zeros returns "G1
            // G17 G40 G500 G60 G601 G71 G90 G94 CFC NORM BRISK FFWOF DIAMOF", 14 words, because
            // columns 2 and 10 have no default.
            return state.Trim();

        } // end public static string getInitialState( int )

    }
}
