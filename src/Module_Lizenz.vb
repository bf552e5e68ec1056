Imports System.IO
Imports System.Management
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Security.Cryptography
Imports System.Text

Namespace ARC2MCF
''' <summary>
''' Module-level fields hold state shared by the license routines: CollectPCProperties fills the
''' machine identity, and the check functions then write parsed license values and result flags into
''' these same fields, so the routines depend on being called in that order.
''' </summary>
Module Module_Lizenz
    Public HWIDToCheck As String
    ''' <summary>
    ''' Caches the processor ID from WMI. CollectPCProperties queries WMI only while this is empty,
    ''' so after the first successful read the cached value is reused.
    ''' </summary>
    Public HWID As String
    Public strComputerNameList(100) As String
    Public strMACAdress(100) As String
    Public strHWID(100) As String
    ''' <summary>
    ''' Slots 0 to 20 hold the physical addresses of non-tunnel, non-loopback adapters. Both MAC
    ''' scans stop at the first empty slot, so the filled entries must be contiguous from index 0.
    ''' </summary>
    Public strNetworkAdapter(20) As String
    Public u As Integer
    Public nCounter As Integer
    ''' <summary>
    ''' The per-criterion flags are set only by the nodelocked branch of CheckLicenseFile.
    ''' bLicenseCheckExpDate is also written by every call to Expirationdate.
    ''' </summary>
    Public bLicenseCheckMAC As Boolean
    Public bLicenseCheckComputerName As Boolean
    Public bLicenseCheckHWID As Boolean
    Public bLicenseLoginName As Boolean
    Public bLicenseCheckExpDate As Boolean

    Public bCheckInternetConnection As Boolean
    Public siteResponds As Boolean = False

    ' Licence file data
    Public strLoginName(100) As String
    Public strExpirationDate(100) As String
    ''' <summary>
    ''' Expirationdate stores each parsed expiry at index nIndex, so repeated checks overwrite the
    ''' same slot unless nIndex changes.
    ''' </summary>
    Public dExpirationDate(100) As Date

    Public strMode(100) As String
    Public strings As String
    Public strProcessorID As String
    Public nIndex As Integer

    ' Lizenz check from file
    Public strFileComputername As String
    Public strFileUsername As String
    Public strFileHWID As String
    Public strFileMACAddress As String
    Public strFileExpiryDate As String
    Public strFileMode As String
    Public bLicenseCheckFile As Boolean

    ' Lizenz check Demo mode
    Public bLicenseCheckDemo As Boolean

    ' Lizenz check from online server
    Public bLicenseCheckServer As Boolean

    Public strMachineToolList_File
    Public strMachineToolList_Demo As String
    Public strMachineToolList_Server As String

    Public strLicenseFileData

    Public strFileExpiryDateDemo As String

    'Für das eingelesen der Lizenzdatei wird nur eine Liste benötigt
    Public LicenseList As New List(Of String)
    Public strLicenseMode() As String

    Public Property UseDefaultCredentials() As Boolean = True


    ''' <summary>
    ''' Tries the license sources in a fixed order and returns the first success: the local
    ''' nodelocked file, then two servers, then the demo file.
    ''' </summary>
    Public Function LicenseCheck()

        ' This must run first, because every comparison in the checks reads strProcessorID and
        ' strNetworkAdapter, and only this call fills them.
        CollectPCProperties()

        ' Zunächst wird die Datei auf den lokalen Rechner nach Lizenz durchsucht
        bLicenseCheck = CheckLicenseFile("Nodelocked")

        ' Wenn keine gültige Datei auf dem lokalen Rechner vorhanden ist, wird auf den
        ' Server gegriffen
        If bLicenseCheck = False Then
            ' Server1
            bLicenseCheck = CheckServerLicense("license1.example", "https://license1.example/")
            WriteDebugLog("Server1: Valid License = " & bLicenseCheck)
        End If
        ' Each later source is tried only while all earlier sources have failed, so the demo file
        ' serves as the last fallback.
        If bLicenseCheck = False Then
            ' Server2
            bLicenseCheck = CheckServerLicense("license2.example", "http://license2.example/")
            WriteDebugLog("Server2: Valid License = " & bLicenseCheck)
        End If
        If bLicenseCheck = False Then
            bLicenseCheck = CheckLicenseFile("Demo")
            WriteDebugLog("Demo: Valid License = " & bLicenseCheck)
        End If
        Return bLicenseCheck
    End Function
    ''' <summary>
    ''' Downloads a plain-text license for this machine and user from the given server. It parses
    ''' the "Key: value" lines and then requires the computer name, user name, processor ID, MAC
    ''' address and expiry to pass in that order.
    ''' </summary>
    Public Function CheckServerLicense(server As String, link As String)
        Dim line As String
        Dim n, nMACCount As Integer

        n = 0
        ' By default license should be false
        bLicenseCheck = False
        nMACCount = 0
        ' The remote file name joins the upper-cased computer name and the lower-cased user name.
        ' For example, computer "ws7" and user "Admin" give "WS7_admin.txt".
        Machine.strLicenseFile = UCase(strComputername) & "_" & LCase(strUsername) & ".txt"
        ' This sets TLS 1.2 process-wide through ServicePointManager, so it also affects other web
        ' requests made afterwards.
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
        Dim ping As Ping = New Ping()
        ' Only an exception thrown by Ping.Send ends the check here. A reply with a failure
        ' status, such as a timeout, continues on to the download.
        Try
            ping.Send(server)
        Catch NameResolutionFailure As Exception
            ' Leaving before the result is assigned makes the function return its default value,
            ' Nothing, instead of True.
            Exit Function
        End Try

        If Not NetworkInterface.GetIsNetworkAvailable() Then
            MsgBox("Network is not detected!", MsgBoxStyle.Critical, "ARC2MCF")
            Exit Function
        End If

        ' Create a new WebClient instance.
        Dim myWebClient As New System.Net.WebClient
        Dim strContent As String = ""

        Try
            ' The URL is the link followed by "license/" and the file name, for example the link
            ' plus "license/WS7_admin.txt".
            Dim myStringWebResource As String = link & "license/" & Machine.strLicenseFile
            strContent = myWebClient.DownloadString(myStringWebResource)

            ' Logfile
            WriteDebugLog("    " & link)
            Console.WriteLine(strContent)
            strMachineToolList_Server = strContent
        Catch webEx As WebException
            WriteDebugLog("Server License Information")

            If webEx.Status = WebExceptionStatus.NameResolutionFailure Then
                WriteDebugLog("   Server is not available!")
                Exit Function
            End If
            If webEx.Status = WebExceptionStatus.ProtocolError Then
                WriteDebugLog("    License file " & Machine.strLicenseFile & " is not available on server!")
                Exit Function
            End If

        End Try

        If strContent = "" Then
            WriteDebugLog("   License file has no information!")
        Else
            ' Converting vbNewLine to Char() turns CR and LF into separate separators. With
            ' RemoveEmptyEntries, CRLF, LF-only and CR-only endings each yield one entry per line,
            ' up to 100 pieces.
            words = strContent.Split(CType(vbNewLine, Char()), 100, StringSplitOptions.RemoveEmptyEntries)
            n = 0

            While n < words.Count
                LicenseList.Add(words(n))
                n = n + 1
            End While

            ' Split lines on spaces
            n = 0
            For Each line In LicenseList
                ' Each line is split on spaces and commas into at most 10 pieces. For example,
                ' "MODE: A, B" gives {"MODE:", "A", "B"}. The key is piece 0 and the value is
                ' piece 1, so a value is cut at its first space.
                words = line.Split({" ", ","}, 10, StringSplitOptions.RemoveEmptyEntries)
                If words(0).Trim.ToUpper = "COMPUTERNAME:" Then
                    strFileComputername = words(1).Trim
                End If

                If words(0).Trim.ToUpper = "USERNAME:" Then
                    strFileUsername = words(1).Trim
                End If

                If words(0).Trim.ToUpper = "HWID:" Then
                    strFileHWID = words(1).Trim
                End If

                If words(0).Trim.ToUpper = "MAC-ADRESS:" Then
                    strFileMACAddress = words(1).Trim
                End If

                If words(0).Trim.ToUpper = "EXP.-DATE:" Then
                    strFileExpiryDate = words(1).Trim
                End If

                ' Every piece after "MODE:" is added as a separate entry to the machine tool
                ' builder list.
                If words(0).Trim.ToUpper = "MODE:" Then
                    n = 1
                    While n < words.Count
                        OEM.MachineToolBuilder.Items.Add(words(n))
                        n = n + 1
                    End While
                End If

            Next

            ' Each later test runs only if all earlier ones passed, so bLicenseCheck ends True
            ' only when every criterion matches.
            If strFileComputername.ToUpper = strComputername.ToUpper Then
                ' Computername is available consider for further evaluation
                bLicenseCheck = True
                WriteDebugLog("    Computername: " & strFileComputername)
            Else
                bLicenseCheck = False
            End If
            If bLicenseCheck Then
                If strFileUsername.ToUpper = strUsername.ToUpper Then
                    ' Username is available consider for further evaluation
                    bLicenseCheck = True
                    WriteDebugLog("    Username: " & strFileUsername)
                Else
                    bLicenseCheck = False
                End If
            End If

            If bLicenseCheck Then
                If strFileHWID.ToUpper = strProcessorID.ToUpper Then
                    ' FileHWID is available consider for further evaluation
                    bLicenseCheck = True
                    WriteDebugLog("    HWID: " & strFileHWID)
                Else
                    bLicenseCheck = False
                End If
            End If

            If bLicenseCheck Then
                Dim bMACFound As Boolean = False
                ' A match means the file's MAC text appears anywhere inside an adapter address,
                ' compared without regard to case. The scan stops at the first empty slot.
                While strNetworkAdapter(nMACCount) <> ""
                    If InStr(strNetworkAdapter(nMACCount).ToUpper, strFileMACAddress.ToUpper) Then
                        bMACFound = True
                    End If
                    nMACCount = nMACCount + 1
                End While
                If bMACFound Then
                    ' FileMACAddress is available consider for further evaluation
                    bLicenseCheck = True
                    WriteDebugLog("    MAC-Adress: " & strFileMACAddress)
                Else
                    bLicenseCheck = False
                End If
            End If


            If bLicenseCheck Then
                bLicenseCheck = Expirationdate(strFileExpiryDate)
                WriteDebugLog("    Expiry-Date: " & strFileExpiryDate)
            End If

            ' The result is assigned only on the path where content was received. An empty
            ' download leaves the default return value in place.
            CheckServerLicense = bLicenseCheck
        End If
    End Function

    ''' <summary>
    ''' Decrypts and parses a local license file. The "Nodelocked" type checks the machine identity
    ''' and then the expiry, while the "Demo" type checks only the expiry. Any other type skips both
    ''' path branches and returns the current bLicenseCheck unchanged.
    ''' </summary>
    Public Function CheckLicenseFile(LicenseType As Object)
        Dim line As String
        Dim nAdapter As Integer
        Dim strLicensePath As String
        nAdapter = 0
        strLicensePath = ""

        If LicenseType = "Nodelocked" Then
            ' The nodelocked file sits in the application folder and follows the same
            ' COMPUTER_user naming as the server file, but with the .enc extension.
            strLicensePath = strAppPath & "\" & strComputername.ToUpper & "_" & strUsername.ToLower & ".enc"
            If My.Computer.FileSystem.FileExists(strLicensePath) Then
                WriteDebugLog("Nodelocked License Information")
            Else
                WriteDebugLog("Nodelocked license file is not available!")
                Exit Function
            End If
        End If
        If LicenseType = "Demo" Then
            strLicensePath = strAppPath & "\" & "ARC2MCF_DEMO.enc"
            If My.Computer.FileSystem.FileExists(strLicensePath) Then
                WriteDebugLog("Demo License Information")
            Else
                WriteDebugLog("Demo license file is not available!")
                Exit Function
            End If
        End If

        If My.Computer.FileSystem.FileExists(strLicensePath) Then
            ' The DES key and IV are both taken from the ASCII bytes of this one string. DES
            ' requires an 8-byte key and IV, so the string must stay exactly 8 ASCII characters
            ' long.
            Dim sKey As String = "CHANGEME"
            Dim desCryptoProvider As New DESCryptoServiceProvider()
            desCryptoProvider.Key = ASCIIEncoding.ASCII.GetBytes(sKey)
            desCryptoProvider.IV = ASCIIEncoding.ASCII.GetBytes(sKey)
            Dim fs As FileStream
            fs = New FileStream(strLicensePath, FileMode.Open, FileAccess.Read)

            Dim desDecrypt As ICryptoTransform
            desDecrypt = desCryptoProvider.CreateDecryptor()
            Dim cryptoStream As CryptoStream
            cryptoStream = New CryptoStream(fs, desDecrypt, CryptoStreamMode.Read)

            Dim sr As StreamReader
            sr = New StreamReader(cryptoStream)
            ' The whole decrypted text is read at once and then split into lines the same way as
            ' the server content.
            Dim strLineSeparate4MTBDefine As String = sr.ReadToEnd()

            Dim words() As String = strLineSeparate4MTBDefine.Split(CType(vbNewLine, Char()), 100, StringSplitOptions.RemoveEmptyEntries)
            Dim n As Integer
            n = 0

            While n < words.Count
                LicenseList.Add(words(n))
                n = n + 1
            End While

            ' Split lines on spaces
            n = 0
            For Each line In LicenseList
                words = line.Split({" ", ","}, 10, StringSplitOptions.RemoveEmptyEntries)
                If words(0).Trim.ToUpper = "COMPUTERNAME:" Then
                    strFileComputername = words(1).Trim
                End If

                If words(0).Trim.ToUpper = "USERNAME:" Then
                    strFileUsername = words(1).Trim
                End If

                If words(0).Trim.ToUpper = "HWID:" Then
                    strFileHWID = words(1).Trim
                End If

                If words(0).Trim.ToUpper = "MAC-ADRESS:" Then
                    strFileMACAddress = words(1).Trim
                End If

                If words(0).Trim.ToUpper = "EXP.-DATE:" Then
                    strFileExpiryDate = words(1).Trim
                End If

                If words(0).Trim.ToUpper = "MODE:" Then
                    n = 1
                    While n < words.Count
                        OEM.MachineToolBuilder.Items.Add(words(n))
                        n = n + 1
                    End While
                End If
            Next

            ' The identity checks apply only to nodelocked licenses. Demo license content is
            ' validated solely by its expiry date.
            If LicenseType = "Nodelocked" Then
                If strFileComputername.ToUpper = strComputername.ToUpper Then
                    ' Computername is available consider for further evaluation
                    bLicenseCheck = True
                    bLicenseCheckComputerName = True
                Else
                    bLicenseCheck = False
                    bLicenseCheckComputerName = False
                End If
                WriteDebugLog("    Computername: " & strFileComputername.ToUpper & " ; " & strComputername.ToUpper & " ; " & bLicenseCheckComputerName)
                If bLicenseCheck Then
                    If strFileUsername.ToUpper = strUsername.ToUpper Then
                        ' Username is available consider for further evaluation
                        bLicenseCheck = True
                        bLicenseLoginName = True
                    Else
                        bLicenseCheck = False
                        bLicenseLoginName = False
                    End If
                    WriteDebugLog("    Username: " & strFileUsername.ToUpper & " ; " & strUsername.ToUpper & " ; " & bLicenseLoginName)
                End If


                If bLicenseCheck Then
                    If strFileHWID.ToUpper = strProcessorID.ToUpper Then
                        ' FileHWID is available consider for further evaluation
                        bLicenseCheck = True
                        bLicenseCheckHWID = True
                    Else
                        bLicenseCheck = False
                        bLicenseCheckHWID = False
                    End If
                    WriteDebugLog("    HWID: " & strFileHWID.ToUpper & " ; " & strProcessorID.ToUpper & " ; " & bLicenseCheckHWID)
                End If

                Dim nMACCount As Integer
                nMACCount = 0
                If bLicenseCheck Then
                    Dim bMACFound As Boolean = False
                    While strNetworkAdapter(nAdapter) <> ""
                        ' Unlike the server check, this match is case-sensitive.
                        ' PhysicalAddress.ToString yields upper-case hex without separators, so
                        ' the MAC in the file must be written that way to match.
                        If InStr(strNetworkAdapter(nAdapter), strFileMACAddress) Then
                            bMACFound = True
                            ' This remembers the last matching adapter for the log line, and stays
                            ' at 0 if no adapter matched.
                            nMACCount = nAdapter
                        End If
                        nAdapter = nAdapter + 1
                    End While
                    If bMACFound Then
                        ' FileMACAddress is available consider for further evaluation
                        bLicenseCheck = True
                        bLicenseCheckMAC = True
                    Else
                        bLicenseCheck = False
                        bLicenseCheckMAC = False
                    End If
                    WriteDebugLog("    MAC-Adress: " & strFileMACAddress.ToUpper & " ; " & strNetworkAdapter(nMACCount).ToUpper & " ; " & bLicenseCheckMAC)
                End If
            End If
            ' Common part
            ' Check if license has expired
            If LicenseType = "Nodelocked" Then
                If bLicenseCheck Then
                    bLicenseCheck = Expirationdate(strFileExpiryDate)
                    bLicenseCheckExpDate = bLicenseCheck
                    WriteDebugLog("    Expiry-Date: " & strFileExpiryDate & ", " & bLicenseCheckExpDate)
                End If
            Else
                ' For demo files, the expiry is evaluated regardless of the earlier value of
                ' bLicenseCheck.
                bLicenseCheck = Expirationdate(strFileExpiryDate)
                WriteDebugLog("    Expiry-Date: " & strFileExpiryDate)
            End If

            ' The same "Nodelocked" log text is written for both license types.
            WriteDebugLog("Nodelocked: Valid License = " & bLicenseCheck)
            If LicenseType = "Demo" Then
                ' A demo license adds a "Default" entry alongside any MODE entries read from the
                ' file.
                OEM.MachineToolBuilder.Items.Add("Default")
            End If
        End If

        Return bLicenseCheck
    End Function
    ''' <summary>
    ''' Collects the processor ID and the adapter addresses that the license checks compare against.
    ''' </summary>
    Public Sub CollectPCProperties()
        Dim wmiObject As ManagementObject

        ' Resets a shared counter that is not otherwise used in this routine.
        nCounter = 0

        Dim wmiClass As New ManagementClass("win32_processor")
        Dim wmiObjects As ManagementObjectCollection = wmiClass.GetInstances()

        For Each wmiObject In wmiObjects
            ' WMI is queried only while HWID is empty, and Exit For keeps only the first
            ' processor's ID.
            If HWID = "" Then
                HWID = wmiObject.Properties("processorID").Value.ToString
                Exit For
            End If
        Next

        strProcessorID = HWID

        Dim adapter As NetworkInterface
        Dim adapters() As NetworkInterface
        adapters = NetworkInterface.GetAllNetworkInterfaces()
        Dim j As Integer
        j = 0
        For Each adapter In adapters
            ' Tunnel and loopback interfaces are skipped, so only the remaining adapters occupy
            ' consecutive slots starting at 0.
            Select Case adapter.NetworkInterfaceType
                Case NetworkInterfaceType.Tunnel, NetworkInterfaceType.Loopback
                    ' excluded
                Case Else
                    ' Slots are refilled from index 0 on each call. Entries beyond the current
                    ' adapter count keep whatever values earlier calls left there.
                    strNetworkAdapter(j) = adapter.GetPhysicalAddress.ToString
                    j = j + 1
            End Select
        Next

    End Sub
    ''' <summary>
    ''' Returns True for a "permanent" license or for an expiry date that has not yet passed. It
    ''' shows an informational message when 30 or fewer days remain, and a critical message once the
    ''' license has expired.
    ''' </summary>
    Public Function Expirationdate(strFileExpiryDate)
        Dim varExpirationDate As Date
        Dim strDays As Integer

        varExpirationDate = Date.Now
        ' Round-tripping through the short date string drops the time of day, leaving midnight
        ' today, so DateDiff counts whole calendar days.
        varExpirationDate = Format(varExpirationDate.ToShortDateString, "")

        ' The comparison is case-sensitive, so only the exact lower-case word "permanent" skips
        ' the date check.
        If strFileExpiryDate = "permanent" Then
            bLicenseCheckExpDate = True
        Else

            If InStr(strFileExpiryDate, ".") Then
                ' A dotted dd.mm.yyyy date is rearranged into mm/dd/yyyy with 1-based Mid:
                ' characters 4–5 give the month, 1–2 the day and 7–10 the year.
                strFileExpiryDate = Mid(strFileExpiryDate, 4, 2) & "/" & Mid(strFileExpiryDate, 1, 2) & "/" & Mid(strFileExpiryDate, 7, 4)
            End If

            ' The string is converted to a Date using Visual Basic's culture-dependent conversion
            ' rules.
            dExpirationDate(nIndex) = strFileExpiryDate

            strDays = DateDiff(DateInterval.Day, varExpirationDate, dExpirationDate(nIndex))

            ' The expiry holds midnight but is compared with the current time. As a result, a
            ' license is already treated as expired during its expiry day.
            If dExpirationDate(nIndex) < Date.Now Then
                MsgBox("License expired on " & CDate(strFileExpiryDate) & "!", MsgBoxStyle.Critical, "ARC2MCF")
                bLicenseCheckExpDate = False
            Else
                ' If the expiry is 10 days away, strDays is 10 and "10 days" is shown, returning
                ' True. If it is tomorrow, strDays is 1 and the singular "day" text is shown. At
                ' 45 days, it returns True with no message.
                If strDays <= 30 Then
                    If strDays > 0 Then
                        If strDays > 1 Then
                            MsgBox("The license will expire in " & strDays & " days!", MsgBoxStyle.Information, "ARC2MCF")
                        Else
                            MsgBox("The license will expire in " & strDays & " day!", MsgBoxStyle.Information, "ARC2MCF")
                        End If
                        bLicenseCheckExpDate = True
                    Else
                        ' Reaching this branch requires strDays to be 0 or less while the expiry
                        ' is not yet before now. This counts as invalid without showing any
                        ' message.
                        bLicenseCheckExpDate = False
                    End If
                Else
                    bLicenseCheckExpDate = True
                End If
            End If
        End If
        Expirationdate = bLicenseCheckExpDate
    End Function
End Module
End Namespace
