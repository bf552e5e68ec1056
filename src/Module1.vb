' Shared state and helpers for the converter. The public fields hold paths, user data and parsing
' state. The subs open configuration files in an editor, show the PDF manual and build the list of
' GUD variables in Machine.strGUDVariables. CreateVariablesList reads DEF files from a subprog
' folder beside the file named in Machine.tbARC_FILE, and ExpandVariablesList reads the lines of
' the PGUD version chosen in OEM. Both pass their declaration lines to AddVariablesToGUDList,
' which keeps adding at nGUDVariableCount, so a later call appends after the entries of an earlier
' one.
Imports System.IO
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.Management

Namespace ARC2MCF
Module Module1
    ''' <summary>
    ''' Each of these five arrays is declared with upper bound 50, so it has 51 slots, indexes 0 to
    ''' 50.
    ''' </summary>
    Public strPLMUsername(50) As String
    Public strPLMComputername(50) As String
    Public strPLMHWID(50) As String
    Public strPLMMACAddress(50) As String
    Public strPLMMode(50) As String
    Public strAppPath As String
    Public strUsername As String
    Public strComputername As String
    Public strUserDomain As String
    Public strUserDNSDomain As String
    Public nPLMCount As Integer
    Public bLicenseCheck As Boolean
    Public strPDFVersion As String
    ''' <summary>
    ''' Scratch arrays shared by AddVariablesToGUDList and AddGUDArrayVariables. Each split
    ''' overwrites them, so their contents hold only for the line or word being parsed.
    ''' </summary>
    Public wordsPart As String()
    Public words As String()
    ''' <summary>
    ''' NumberOfChar declares its own nCounter, so it never changes this field.
    ''' </summary>
    Public nCounter As Integer = 0
    ''' <summary>
    ''' Index of the next free slot in Machine.strGUDVariables and Machine.nGUDArrayVariables. It is
    ''' only ever increased here, so entries from successive parses accumulate.
    ''' </summary>
    Public nGUDVariableCount As Integer = 0
    ''' <summary>
    ''' Filled by CreateVariablesList with upper-cased DEF lines. Nothing in this module clears it,
    ''' so a second call passes the earlier lines to AddVariablesToGUDList again.
    ''' </summary>
    Public strVarList As New List(Of String)

    ''' <summary>
    ''' Opens a file from the cfg subfolder for the current Machine.strNXVersion in an editor: the
    ''' program named in EDITOR if set, otherwise WordPad under ProgramFiles. Both the program and
    ''' file paths are wrapped in Chr(34) quotes so a path with spaces stays one argument. Shell
    ''' starts the editor without waiting for it.
    ''' </summary>
    Public Sub OpenFile(sFilename)
        ' An EDITOR that is set but names no existing file stops here, before the target file is
        ' checked. An unset variable reads as Nothing, which VB treats as equal to "", so it falls
        ' through to WordPad.
        If (System.Environment.GetEnvironmentVariable("EDITOR") <> "") And My.Computer.FileSystem.FileExists(System.Environment.GetEnvironmentVariable("EDITOR")) = False Then
            MsgBox("The environment variable EDITOR contains an invalid path!")
            Exit Sub
        End If
        If My.Computer.FileSystem.FileExists(strAppPath + "\cfg\" + Machine.strNXVersion + "\" + sFilename) = True Then
            Dim strCmdLine As String
            If System.Environment.GetEnvironmentVariable("EDITOR") = "" Then
                strCmdLine = Chr(34) + System.Environment.GetEnvironmentVariable("ProgramFiles") + "\Windows NT\Accessories\wordpad.exe" + Chr(34) + " " + Chr(34) + strAppPath + "\cfg\" + Machine.strNXVersion + "\" + sFilename + Chr(34)
            Else
                strCmdLine = Chr(34) + System.Environment.GetEnvironmentVariable("EDITOR") + Chr(34) + " " + Chr(34) + strAppPath + "\cfg\" + Machine.strNXVersion + "\" + sFilename + Chr(34)
            End If
            Shell(strCmdLine, AppWinStyle.NormalFocus)
        Else
            MsgBox("File " + strAppPath + "\cfg\" + Machine.strNXVersion + "\" + sFilename + " does not exist!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ARC2MCF")
        End If
    End Sub

    ''' <summary>
    ''' Same steps as OpenFile, but the file sits directly in the cfg folder with no version
    ''' subfolder.
    ''' </summary>
    Public Sub OpenFile_NoVersion(sFilename)
        If (System.Environment.GetEnvironmentVariable("EDITOR") <> "") And My.Computer.FileSystem.FileExists(System.Environment.GetEnvironmentVariable("EDITOR")) = False Then
            MsgBox("The environment variable EDITOR contains an invalid path!")
            Exit Sub
        End If
        If My.Computer.FileSystem.FileExists(strAppPath + "\cfg\" + sFilename) = True Then
            Dim strCmdLine As String
            If System.Environment.GetEnvironmentVariable("EDITOR") = "" Then
                strCmdLine = Chr(34) + System.Environment.GetEnvironmentVariable("ProgramFiles") + "\Windows NT\Accessories\wordpad.exe" + Chr(34) + " " + Chr(34) + strAppPath + "\cfg\" + sFilename + Chr(34)
            Else
                strCmdLine = Chr(34) + System.Environment.GetEnvironmentVariable("EDITOR") + Chr(34) + " " + Chr(34) + strAppPath + "\cfg\" + sFilename + Chr(34)
            End If
            Shell(strCmdLine, AppWinStyle.NormalFocus)
        Else
            MsgBox("File " + strAppPath + "\cfg\" + sFilename + " does not exist!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ARC2MCF")
        End If
    End Sub

    ''' <summary>
    ''' Opens the manual named from strPDFVersion with the program taken from the acrobat open
    ''' command in HKEY_CLASSES_ROOT.
    ''' </summary>
    Public Sub Help()
        Try
            Dim strAcroreadPath As String
            strAcroreadPath = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\acrobat\shell\open\command", "", Nothing)

            Dim i_Pos, i_Pos_re As Integer
            ' With a value such as "C:\R\r.exe" "%1", i_Pos is 1 and the search in the rest finds
            ' the closing quote at 11. Mid(value, 2, 10) then yields C:\R\r.exe without quotes.
            i_Pos = InStr(strAcroreadPath, Chr(34))
            i_Pos_re = InStr(Mid(strAcroreadPath, i_Pos + 1), Chr(34))
            strAcroreadPath = Mid(strAcroreadPath, i_Pos + 1, i_Pos_re - i_Pos)

            If My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\acrobat\shell\open\command", "", Nothing) Is Nothing Then
                MsgBox("Arcobat Reader was not found.", MsgBoxStyle.OkOnly)
            Else
                If My.Computer.FileSystem.FileExists(strAppPath + "\ARC2MCF" + strPDFVersion + ".pdf") = True Then
                    Shell(strAcroreadPath + " " + Chr(34) + strAppPath + "\ARC2MCF" + strPDFVersion + ".pdf" + Chr(34), AppWinStyle.NormalFocus)
                Else
                    MsgBox(strAppPath + "\ARC2MCF" + strPDFVersion + ".pdf was not found!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ARC2MCF")
                End If
            End If
            Exit Sub
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Public Sub Wait(ByVal seconds As Integer)
        ' Each pass sleeps 1000 ms, so the argument is in seconds. DoEvents keeps the forms
        ' responsive between sleeps.
        For i As Integer = 1 To seconds
            System.Threading.Thread.Sleep(1000)
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Builds the GUD variable list from the DEF files in the subprog folder next to the ARC file
    ''' named in Machine.tbARC_FILE. Nothing happens when that folder is missing.
    ''' </summary>
    Public Sub CreateVariablesList()
        Dim strLine As String
        Dim m As Integer = 0
        Dim c As Integer = 0
        Dim sDefVariables() As String
        Dim strGUDFiles As String
        If Directory.Exists(Directory.GetParent(Machine.tbARC_FILE.Text).ToString + "\subprog") = True Then
            If Directory.Exists(Directory.GetParent(Machine.tbARC_FILE.Text).ToString + "\AddDEFFiles") = True Then
                For Each strGUDFiles In My.Computer.FileSystem.GetFiles(Directory.GetParent(Machine.tbARC_FILE.Text).ToString + "\AddDEFFiles")
                    Dim strGUD_File As String = My.Computer.FileSystem.GetName(strGUDFiles)
                    ' A file already present in subprog under the upper-cased name, such as one
                    ' copied by an earlier run, is replaced.
                    My.Computer.FileSystem.CopyFile(strGUDFiles, Directory.GetParent(Machine.tbARC_FILE.Text).ToString + "\subprog\" + strGUD_File.ToUpper, True)
                Next
            End If
            ' The files copied in from AddDEFFiles are included, since the copy runs first.
            sDefVariables = Directory.GetFiles(Directory.GetParent(Machine.tbARC_FILE.Text).ToString + "\subprog\", "*.DEF")
            For Each strDEF_FILE In sDefVariables
                Dim strFilenameWithoutExt As String = System.IO.Path.GetFileNameWithoutExtension(strDEF_FILE)
                ' Only DEF files whose name has no underscore are recorded in
                ' Machine.strGUD2INIFiles, and c ends as their count. Every DEF file is still
                ' parsed below.
                If InStr(strFilenameWithoutExt, "_") = 0 Then
                    Machine.strGUD2INIFiles(c) = strFilenameWithoutExt
                    c += 1
                End If
            Next
            Machine.nGUD2INIFilesCount = c
            While m < sDefVariables.Count
                Console.WriteLine(sDefVariables(m))
                Using reader As StreamReader = New StreamReader(sDefVariables(m))
                    strLine = reader.ReadLine()
                    While Not strLine Is Nothing
                        ' The keyword test ignores case, but the cut below looks for "DEF " in
                        ' upper case only. A DEF behind a ";" is a comment.
                        If InStr(strLine.ToUpper, "DEF ") And InStr(strLine.ToUpper, "REDEF ") = 0 And InStr(Mid(strLine, 1, InStr(strLine.ToUpper, "DEF ")), ";") = 0 Then
                            ' For "  DEF NCK INT N_A = 5 ; cnt" the three cuts give "DEF NCK INT
                            ' N_A = 5 ; cnt", then "DEF NCK INT N_A = 5", then "DEF NCK INT N_A".
                            If InStr(strLine, "DEF ") Then
                                strLine = Mid(strLine, InStr(strLine, "DEF ")).Trim
                            End If
                            If InStr(strLine, ";") Then
                                strLine = Mid(strLine, 1, InStr(strLine, ";") - 1).Trim
                            End If
                            If InStr(strLine, "=") Then
                                strLine = Mid(strLine, 1, InStr(strLine, "=") - 1).Trim
                            End If
                            strVarList.Add(strLine.ToUpper)
                            Console.WriteLine(strLine.ToUpper)
                        End If

                        strLine = reader.ReadLine()
                    End While
                End Using
                m += 1
            End While
            ' Runs once, after every DEF file is read, over the whole accumulated strVarList.
            AddVariablesToGUDList(strVarList)
            If Machine.debugMode = True Then WriteDebugGUDVariables()
        End If
    End Sub

    ''' <summary>
    ''' Adds the variables of the PGUD version selected in OEM.SMACPGUD_Version. The matching PGUD
    ''' routine fills its list in Machine, and each DEF line of that list is cut to its declaration
    ''' part.
    ''' </summary>
    Public Sub ExpandVariablesList()
        Dim strLine As String
        ' This strVarList is local and hides the module field, so these lines are not mixed with
        ' the DEF-file lines.
        Dim strVarList, strPGUD As New List(Of String)

        If OEM.SMACPGUD_Version.SelectedItem = "04.07.62 (NX11.0 and later)" Then
            PGUD.PGUD_040762()
            strPGUD = Machine.strPGUD_040762
        End If
        If OEM.SMACPGUD_Version.SelectedItem = "04.05.65" Then
            PGUD.PGUD_040565()
            strPGUD = Machine.strPGUD_040565
        End If
        ' Both 04.04.23 entries load the same list.
        If OEM.SMACPGUD_Version.SelectedItem = "04.04.23 (NX8.5 to NX11.0)" Then
            PGUD.PGUD_040423()
            strPGUD = Machine.strPGUD_040423
        End If
        If OEM.SMACPGUD_Version.SelectedItem = "04.04.23 (NX9.0, NX8.5)" Then
            PGUD.PGUD_040423()
            strPGUD = Machine.strPGUD_040423
        End If
        If OEM.SMACPGUD_Version.SelectedItem = "02.06.57 (NX8.0)" Then
            PGUD.PGUD_020657()
            strPGUD = Machine.strPGUD_020657
        End If
        ' With "None", nothing is added and Machine.nGUDVariables is not set again. File number 82
        ' is closed here.
        If OEM.SMACPGUD_Version.SelectedItem = "None" Then
            FileClose(82)
            Exit Sub
        End If

        ' An item that matches none of the tests leaves strPGUD empty, so only
        ' Machine.nGUDVariables is set again.
        For Each strLine In strPGUD
            ' Only lines whose first character is ";" are skipped. Unlike in CreateVariablesList,
            ' lines are not upper-cased and a later ";" is not cut off here.
            If 1 = InStr(strLine, ";") Then Continue For
            If InStr(strLine.ToUpper, "DEF ") And InStr(strLine.ToUpper, "REDEF ") = 0 Then
                strLine = Mid(strLine, InStr(strLine, "DEF "))
                If InStr(strLine, "=") Then
                    ' InStrRev cuts at the last "=", so "DEF NCK INT X=5" becomes "DEF NCK INT X".
                    strLine = Mid(strLine, 1, InStrRev(strLine, "=") - 1)
                End If
                strVarList.Add(strLine)
            End If
        Next
        AddVariablesToGUDList(strVarList)
    End Sub

    ''' <summary>
    ''' Splits each declaration line at spaces and takes the fourth word, words(3), as the start of
    ''' the names, after DEF and two more words. Lines of three words or fewer add nothing. Plain
    ''' names go to Machine.strGUDVariables, and arrays go through AddGUDArrayVariables. The running
    ''' count is copied to Machine.nGUDVariables at the end.
    ''' </summary>
    Public Sub AddVariablesToGUDList(strGUDVarList As List(Of String))
        ' i is the word being read in the multi-name branch. It starts at 3 and is reset after
        ' each line.
        Dim i As Integer = 3
        For Each line As String In strGUDVarList
            words = line.Split(New String() {" "}, StringSplitOptions.RemoveEmptyEntries)
            If words.Length > 3 Then
                Dim c As Integer
                ' Example: "DEF NCK REAL A[2], B[3,4]" gives words(3) = "A[2],". A is stored as an
                ' array, and the empty rest moves i to 4. "B[3,4]" is then stored as a two-size
                ' array.
                If words(3).Contains("],") Then
                    Dim strRest As String
                    While i < words.Count
                        ' An array whose sizes are split by spaces, such as "B[3," and "4]", is
                        ' joined again.
                        While InStr(words(i), "[") > 0 And InStr(words(i), "]") = 0 And i + 1 < words.Count
                            words(i + 1) = words(i) + words(i + 1)
                            i += 1
                        End While
                        strRest = ""
                        c = InStr(words(i), "],")
                        If c Then
                            ' Keeps the text up to and including "]", so "A[2],B" becomes "A[2]";
                            ' the text after "]," is read as the next word.
                            strRest = Mid(words(i), c + 2)
                            words(i) = Mid(words(i), 1, c)
                            AddGUDArrayVariables(words(i))
                        Else
                            If InStr(words(i), "]") Then
                                AddGUDArrayVariables(words(i))
                            Else
                                If InStr(words(i), ",") Then
                                    strRest = Mid(words(i), InStr(words(i), ",") + 1)
                                    words(i) = Mid(words(i), 1, InStr(words(i), ",") - 1)
                                End If
                                If VariableExistsInArray(words(i)) = False Then
                                    Machine.strGUDVariables(nGUDVariableCount) = words(i)
                                    Console.WriteLine(words(i))
                                    nGUDVariableCount += 1
                                End If
                            End If
                        End If
                        ' A non-empty rest replaces the current word and is parsed again at the
                        ' same index, so several names packed into one word are taken one at a
                        ' time.
                        If strRest = "" Then i += 1 Else words(i) = strRest
                    End While
                ElseIf words(3).Contains("[") Then
                    wordsPart = words(3).Split(New String() {",", "[", "]"}, StringSplitOptions.RemoveEmptyEntries)
                    AddGUDArrayVariables(words(3))
                Else
                    If InStr(words(3), ",") Then
                        ' Names in a comma list are added without the duplicate check. The names
                        ' after words(3) are split at "," too, with ";" removed.
                        wordsPart = words(3).Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)
                        For Each newWord In wordsPart
                            Machine.strGUDVariables(nGUDVariableCount) = newWord.Trim
                            nGUDVariableCount += 1
                        Next
                        For j As Integer = 4 To words.Length - 1
                            For Each newWord In words(j).Replace(";", "").Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)
                                Machine.strGUDVariables(nGUDVariableCount) = newWord.Trim
                                nGUDVariableCount += 1
                            Next
                        Next
                    Else
                        If VariableExistsInArray(words(3)) = False Then
                            Machine.strGUDVariables(nGUDVariableCount) = words(3).Trim
                            nGUDVariableCount += 1
                        End If
                    End If
                End If
            End If
            ' The next line must start at word 3 again, since the multi-name loop leaves i past
            ' the last word.
            i = 3
        Next
        Machine.nGUDVariables = nGUDVariableCount
    End Sub

    ''' <summary>
    ''' Stores one array declaration such as "B[3,4]". The split gives B, 3 and 4, and the comma
    ''' count of 1 selects two sizes, so B[ is stored with 3 and 4 in columns 1 and 2 of
    ''' Machine.nGUDArrayVariables. The trailing "[" marks an array name, which
    ''' VariableExistsInArray also matches. Three or more commas store nothing, and a name already
    ''' listed is skipped.
    ''' </summary>
    Private Sub AddGUDArrayVariables(word As String)
        wordsPart = word.Split(New String() {",", "[", "]"}, StringSplitOptions.RemoveEmptyEntries)
        If Not VariableExistsInArray(wordsPart(0)) Then
            Dim c As Integer = NumberOfChar(word, ",")
            If c = 0 Then
                Machine.strGUDVariables(nGUDVariableCount) = wordsPart(0) + "["
                Machine.nGUDArrayVariables(nGUDVariableCount, 1) = wordsPart(1)
                Console.WriteLine(wordsPart(0))
                nGUDVariableCount += 1
            End If
            If c = 1 Then
                Machine.strGUDVariables(nGUDVariableCount) = wordsPart(0) + "["
                Machine.nGUDArrayVariables(nGUDVariableCount, 1) = wordsPart(1)
                Machine.nGUDArrayVariables(nGUDVariableCount, 2) = wordsPart(2)
                Console.WriteLine(wordsPart(0))
                nGUDVariableCount += 1
            End If
            If c = 2 Then
                Machine.strGUDVariables(nGUDVariableCount) = wordsPart(0) + "["
                Machine.nGUDArrayVariables(nGUDVariableCount, 1) = wordsPart(1)
                Machine.nGUDArrayVariables(nGUDVariableCount, 2) = wordsPart(2)
                Machine.nGUDArrayVariables(nGUDVariableCount, 3) = wordsPart(3)
                Console.WriteLine(wordsPart(0))
                nGUDVariableCount += 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends only when ARC2MCF_Debug.log already exists in the application folder, so logging is
    ''' on only while that file is there. File number 103 is opened and closed for each line.
    ''' </summary>
    Public Sub WriteDebugLog(strLine)
        If My.Computer.FileSystem.FileExists(strAppPath & "\ARC2MCF_Debug.log") = True Then
            FileOpen(103, strAppPath + "\ARC2MCF_Debug.log", OpenMode.Append)
            PrintLine(103, strLine)
            FileClose(103)
        End If
    End Sub

    ''' <summary>
    ''' Rewrites debug\GUDVarList.log beside the ARC file with one line per stored variable. It
    ''' stops at the first empty name or after 2000 entries.
    ''' </summary>
    Public Sub WriteDebugGUDVariables()
        Dim m As Integer = 0
        If Directory.Exists(Directory.GetParent(Machine.tbARC_FILE.Text).ToString + "\debug") = False Then
            Directory.CreateDirectory(Directory.GetParent(Machine.tbARC_FILE.Text).ToString + "\debug")
        End If
        FileOpen(21, Directory.GetParent(Machine.tbARC_FILE.Text).ToString + "\debug\" + "GUDVarList.log", OpenMode.Output)
        While Machine.strGUDVariables(m) <> Nothing And m < 2000
            ' Sizes are tested from the third down, so each line gets as many sizes as were
            ' stored. The stored name already ends in "[", so "B[" with 3 and 4 prints as B[3,4].
            If Machine.nGUDArrayVariables(m, 3) <> Nothing Then
                PrintLine(21, Machine.strGUDVariables(m) + Machine.nGUDArrayVariables(m, 1).ToString + "," + Machine.nGUDArrayVariables(m, 2).ToString + "," + Machine.nGUDArrayVariables(m, 3).ToString + "]")
            Else
                If Machine.nGUDArrayVariables(m, 2) <> Nothing Then
                    PrintLine(21, Machine.strGUDVariables(m) + Machine.nGUDArrayVariables(m, 1).ToString + "," + Machine.nGUDArrayVariables(m, 2).ToString + "]")
                Else
                    If Machine.nGUDArrayVariables(m, 1) <> Nothing Then
                        PrintLine(21, Machine.strGUDVariables(m) + Machine.nGUDArrayVariables(m, 1).ToString + "]")
                    Else
                        PrintLine(21, Machine.strGUDVariables(m))

                    End If
                End If
            End If
            m = m + 1
        End While
        FileClose(21)
    End Sub

    ''' <summary>
    ''' Looks up an axis name in Machine.MN_AXCONF_MACHAX_NAME from index 1 up to 31 and returns its
    ''' index. Index 0 is never checked, and a name not found yields 32.
    ''' </summary>
    Public Function getJointNumber(strJointName As String)
        Dim i As Integer = 1
        While i < 32 And Machine.MN_AXCONF_MACHAX_NAME(i) <> strJointName
            i += 1
        End While
        Return i
    End Function

    ''' <summary>
    ''' Reverse of getJointNumber: the number, passed as a string, is used directly as the array
    ''' index.
    ''' </summary>
    Public Function getJointName(strJointNumber As String)
        Return Machine.MN_AXCONF_MACHAX_NAME(strJointNumber)
    End Function

    ''' <summary>
    ''' Scans Machine.strGUDVariables from index 0 to the first empty slot, so it relies on entries
    ''' being filled without gaps. The trimmed word matches either a plain name or the same name
    ''' stored with the array marker "[".
    ''' </summary>
    Public Function VariableExistsInArray(word As String)
        Dim m As Integer = 0
        While Machine.strGUDVariables(m) <> ""
            If Machine.strGUDVariables(m) = word.Trim Or Machine.strGUDVariables(m) = word.Trim + "[" Then
                Return True
            End If
            m += 1
        End While
        Return False
    End Function

    ''' <summary>
    ''' Counts the characters equal to Zeichen. Each character is compared with the whole string, so
    ''' only a one-character Zeichen can match.
    ''' </summary>
    Public Function NumberOfChar(ByVal MyString As String, ByVal Zeichen As String)
        Dim nCounter As Integer
        For Each c As Char In MyString
            If c = Zeichen Then nCounter += 1
        Next
        Return nCounter
    End Function
End Module
End Namespace
