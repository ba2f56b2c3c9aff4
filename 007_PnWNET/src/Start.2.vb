Option Compare Text
Imports System.IO, System.Net
Imports System.Collections.ObjectModel
Imports ShowMessage.ShowMessage

Module Start
    Friend LocalDir As String = System.Environment.SystemDirectory
    Friend datapath As String
    ''' <summary>
    ''' Ohm sign kept as a single Char constant so other code can append it to resistance values.
    ''' </summary>
    Friend Const ohm As Char = "Ω"
    Friend CR() As Char = {vbCr, vbLf}
    Friend userpath As String
    Friend sCompanyName, sSerialNo As String
    Public Maj, Min, Rev As Integer
    Friend AppName As String = "Poles 'n' Wires"
    Friend OptionsUnavailable As String = "" ' why the options dialog (WPF) cannot open, when it cannot
    ''' <summary>
    ''' Startup runs in a fixed order: resolve the data and user folders, find and validate the
    ''' licence, check the program version against it, publish shared options, offer updates, build
    ''' the front form and show it. Every failure path ends Main with Exit Sub or Return before a
    ''' form is shown, and any unexpected exception is caught at the end and reported.
    ''' </summary>
    Public Sub Main()
        Dim Args As ReadOnlyCollection(Of String) = Nothing
        Dim ci As New System.Globalization.CultureInfo(Globalization.CultureInfo.CurrentCulture.ToString)
        Dim spla As New splash()

        Try
            datapath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\SylaVia\polesnwires"

            If My.Application.CommandLineArgs.Count > 0 Then
                Args = My.Application.CommandLineArgs
                If Args.Count > 0 Then
                    Select Case Args(0)
                        Case "/s", "/ps"
                            bRunSilent = True
                        Case Else
                            spla.Show()
                            Application.DoEvents()
                            bRunSilent = False
                    End Select
                End If
            Else
                spla.Show()
                Application.DoEvents()
            End If

            ' The shared ini path entry is in place before the API object is created and before
            ' GetPnWOpt reads the user folder setting.
            PnWAPI.clsPnWAPI.Options.Add("polesnwiresinipath", datapath & "\pnw.ini")
            Api = New PnWAPI.clsPnWAPI("blahblah")
            Dim sUserName As String = Environment.UserName
            userpath = Api.GetPnWOpt("misc", "userpath", datapath)
            ' Each "^" in the stored user path becomes a backslash; after that, "%user%" is
            ' replaced by the login name, so one setting yields a separate folder per Windows
            ' user.
            userpath = userpath.Replace("^", "\")

            ' This block runs only when a separate user folder is configured. It repoints the ini
            ' entry, seeds the folder from the data folder, and reloads options so later GetPnWOpt
            ' calls read the user's copy.
            If userpath <> datapath Then
                userpath = userpath.Replace("%user%", sUserName)

                ' The existing entry is removed before the new one is added, so the key ends up
                ' pointing at the user copy of pnw.ini.
                PnWAPI.clsPnWAPI.Options.Remove("polesnwiresinipath")
                PnWAPI.clsPnWAPI.Options.Add("polesnwiresinipath", userpath & "\pnw.ini")
                If Not Directory.Exists(userpath) Then
                    Directory.CreateDirectory(userpath)
                End If
                ' Files are copied only when missing, so settings a user has already changed are
                ' never overwritten.
                If Not File.Exists(userpath & "\pnw.ini") Then
                    File.Copy(datapath & "\pnw.ini", userpath & "\pnw.ini")
                End If
                If Not File.Exists(userpath & "\options.ini") Then
                    File.Copy(datapath & "\options.ini", userpath & "\options.ini")
                End If
                With Api
                    .LoadOpts()
                    .ReductionTension = Api.GetPnWOpt("sagten", "redtens")
                    .ReductionSide = Api.GetPnWOpt("sagten", "redside")
                    .iStep = Api.GetPnWOpt("tiploads", "step")
                    .PoleTopFactor = Api.GetPnWOpt("tiploads", "poletopfactor", "1")
                    .TerrainFactor = Api.GetPnWOpt("tiploads", "TerrainFactor", "1")
                    PnWAPI.clsPnWAPI.StandardTemperature = Api.GetPnWOpt("sagten", "stdtemp")
                End With
            End If
            ' Whichever branch ran, this entry points at the options file in userpath; when no
            ' user folder is set, userpath equals datapath.
            PnWAPI.clsPnWAPI.Options.Add("optionsinipath", userpath & "\options.ini")

            Dim sLicence As String
            ' Licence type 1 means a portable licence on removable media; 0 or any other value
            ' reads licence.dat from the data folder.
            Dim val = Api.GetPnWOpt("misc", "licencetype", "0")
            If val = 0 Then
                sLicence = datapath & "\licence.dat"
            ElseIf val = 1 Then
                Dim bFound As Boolean = False
                ' drive.Name is the drive root with a trailing backslash (for example "E:\"), so
                ' appending "licence.dat" gives a full path. The first removable drive holding the
                ' file is used.
                For Each drive As IO.DriveInfo In My.Computer.FileSystem.Drives
                    If drive.DriveType = DriveType.Removable Then
                        If File.Exists(drive.Name & "licence.dat") Then
                            sLicence = drive.Name & "licence.dat"
                            bFound = True
                            Exit For
                        End If
                    End If
                Next
                ' Return leaves Main, so the program closes without showing any form.
                If Not bFound Then
                    MsgBox("No portable licence was found", vbCritical, "Poles 'n' Wires")
                    Return

                End If
            Else
                sLicence = datapath & "\licence.dat"
            End If

            If Not File.Exists(sLicence) Then
                activation.ShowDialog()
                If TrialMode Then
                    LicColl.Add("TRIAL MODE", "company")
                    LicColl.Add("TRIAL MODE", "serial")
                    LicColl.Add("100", "major")
                    LicColl.Add("0", "minor")
                    LicColl.Add("0", "rev")
                    LicColl.Add("yes", "stay")
                    LicColl.Add("yes", "stringing")
                    LicColl.Add("yes", "sag tension")
                    LicColl.Add("yes", "pole strength")
                    LicColl.Add("yes", "tipload")
                    LicColl.Add("yes", "profile")
                Else
                    Exit Sub
                End If

            Else
                ' The whole licence file is decrypted and then parsed as key=value lines into
                ' LicColl.
                TrialMode = False
                Dim sr As New StreamReader(sLicence)
                Dim sData As String = sr.ReadToEnd()
                sr.Close()
                Dim sDecrypt As String = Decrypt(sData.Trim())
                If Not sDecrypt.Contains("api date=") Then
                    MsgBox("If you get an error message the licence file may be corrupted." & vbCrLf & "Send the file licence.dat (from the data directory) to SylaVia.", MsgBoxStyle.Information, "Licence")
                End If
                Dim sWords() As String = Split(sDecrypt, CR)
                ' The loop starts at 1 and stops at Length-2, so the first and last pieces of the
                ' split text are never read. For each line, the text after the first "=" up to any
                ' second "=" becomes the value, and the text before it becomes the key.
                For i = 1 To sWords.Length - 2
                    If sWords(i).Length > 0 Then
                        If InStr(sWords(i), "=") > 0 Then
                            Dim sTemp() As String = sWords(i).Split("=")
                            LicColl.Add(sTemp(1), sTemp(0))
                        End If
                    End If
                Next
                If LicColl.Contains("program") Then
                    ' Option Compare Text makes this comparison case-insensitive, so "PNW" also
                    ' passes. A licence without a "program" key skips the check.
                    If LicColl("program") <> "pnw" Then
                        MsgBox("invalid licence", MsgBoxStyle.Critical + MsgBoxStyle.DefaultButton1, "Poles 'n' Wires")
                        Exit Sub
                    End If
                End If

                If LicColl.Contains("licenceexpires") Then
                    ' to stop expiry date problems: _
                    ' all calls to/from db and inifiles should be in the format dd/mm/yyyy _
                    ' this code just CHANGES the DISPLAY culture to UK so date is displayed in dd/mm/yyyy _
                    ' regardless of windows/office settings
                    Dim ocult = ci
                    ci.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
                    System.Threading.Thread.CurrentThread.CurrentCulture = ci

                    ' CDate parses the expiry value using the dd/MM/yyyy pattern set just above.
                    ' Expiry ends Main.
                    If Now > CDate(LicColl("licenceexpires")) Then
                        MsgBox("Your licence has expired.", MsgBoxStyle.Critical + MsgBoxStyle.DefaultButton1, "Poles 'n' Wires")
                        Exit Sub
                    End If
                    System.Threading.Thread.CurrentThread.CurrentCulture = ocult
                End If
                ' The external program's standard output is read to the end before WaitForExit, so
                ' a full output pipe cannot block the child while Main waits for it.
                Dim procChk As New Process
                procChk.StartInfo.FileName = "sessionprotocolinfo.exe"
                procChk.StartInfo.Arguments = ""
                procChk.StartInfo.UseShellExecute = False
                procChk.StartInfo.RedirectStandardOutput = True
                procChk.Start()
                Dim stdOutput As String = procChk.StandardOutput.ReadToEnd()
                procChk.WaitForExit()
                Dim bTerminalServicesDetected As Boolean
                ' A licence with TS=yes is allowed to run whatever the session output says;
                ' otherwise the output must contain "Console" (String.Contains is case-sensitive).
                If LicColl.Contains("TS") AndAlso LicColl("TS") = "yes" Then
                    bTerminalServicesDetected = True
                Else
                    bTerminalServicesDetected = False
                End If
                If Not bTerminalServicesDetected AndAlso Not stdOutput.Contains("Console") Then
                    MsgBox("This program cannot run in this environment", vbInformation, "Poles 'n' Wires")
                    Exit Sub
                Else
                    ' The licence's "hd" value goes to lic.ValidLicence. Company name and serial
                    ' number are stored only after this check succeeds.
                    If Not lic.ValidLicence(LicColl("hd")) Then
                        MsgBox("Invalid activation code", vbInformation, AppName)
                        Exit Sub
                    Else

                        sCompanyName = LicColl("company")
                        sSerialNo = LicColl("serial")
                    End If
                End If

            End If

            Maj = System.Reflection.Assembly.GetCallingAssembly.GetName.Version.Major
            Min = System.Reflection.Assembly.GetCallingAssembly.GetName.Version.Minor
            Rev = System.Reflection.Assembly.GetCallingAssembly.GetName.Version.Revision

            If (Maj < CInt(LicColl("major"))) Or (Maj = CInt(LicColl("major"))) And (Min <= CInt(LicColl("minor"))) Then
                bClient = False
                ' A concurrent licence needs the internet check to succeed and a free seat. The
                ' seat count, machine name and company are set on lic before ClientAllowed is
                ' queried, and .Result makes Main wait for the answer.
                If LicColl.Contains("concurrentlicences") Then
                    If IsConnectionAvailable() Then
                        lic.NumberLicences = LicColl("concurrentlicences")
                        lic.ThisID = System.Environment.MachineName
                        lic.host = LicColl("company")
                        If lic.ClientAllowed.Result Then
                            bClient = True
                        Else
                            bClient = False
                            MsgBox("No network licences are available", vbInformation, "Poles 'n' Wires")
                            Exit Sub
                        End If
                    Else
                        MsgBox("This concurrent licence requires an internet connection." & vbCrLf & "The program will now close.", vbInformation, "Poles 'n' Wires")
                        Exit Sub
                    End If
                End If


                With PnWAPI.clsPnWAPI.Options
                    If Api.GetPnWOpt("misc", "metric") Then
                        PnWAPI.clsPnWAPI.Metric = True
                    Else
                        PnWAPI.clsPnWAPI.Metric = False
                    End If
                    PnWAPI.clsPnWAPI.Metric = PnWAPI.clsPnWAPI.Metric
                    If Api.GetPnWOpt("misc", "stressstrain") Then
                        PnWAPI.clsPnWAPI.StressStrain = True
                    Else
                        PnWAPI.clsPnWAPI.StressStrain = False
                    End If

                    Dim sDatabase As String = Api.GetPnWOpt("misc", "database")
                    ' A bare file name is placed in the data folder ("pnw.db" becomes
                    ' datapath\pnw.db); a value with a folder part is used as given.
                    If Path.GetFileName(sDatabase) = sDatabase Then
                        .Add("dbpath", datapath & "\" & sDatabase)
                    Else
                        .Add("dbpath", sDatabase)
                    End If
                    ' With Maj 7, Min 1 and Rev 3, "version" becomes "7.1" and "version_full"
                    ' becomes "7.1.3".
                    .Add("version", Join({Maj.ToString, Min.ToString}, "."))
                    .Add("version_full", Join({Maj.ToString, Min.ToString, Rev.ToString}, "."))
                    .Add("constini", datapath & "\constants.ini")
                End With

                Dim ocult2 = ci
                ci.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
                System.Threading.Thread.CurrentThread.CurrentCulture = ci
                ' Updates are offered only to licensed users, only while the current date is
                ' before the licence's "asdate", and only when the autoupdate option is on; the
                ' date is parsed under the dd/MM/yyyy culture set above.
                If Not TrialMode Then    'ignore AS updates if using trial licence
                    If Now < CDate(LicColl("asdate")) AndAlso Api.GetPnWOpt("misc", "autoupdate", False) Then
                        Dim sFile As String = CheckForUpdate()
                        If sFile.Length > 0 Then
                            ' "Now" downloads the update and, if it landed in the updates folder
                            ' beside the current pnw.ini, starts loader.exe with "/u file" and
                            ' ends Main. "Next time" only downloads. "Later" or closing the box
                            ' does nothing.
                            Select Case ShowMsg("An update to Poles 'n' Wires is available.", "Do you want to install the update now or next time you start Poles 'n' Wires?", ShowMsgButtons.YesNoCancel, 0, "Update available", "Now", "Next time", "Later", 0)
                                Case ShowMsgReturn.YesButton
                                    DownLoadUpdate(sFile)
                                    If File.Exists(Path.GetDirectoryName(PnWAPI.clsPnWAPI.Options("polesnwiresinipath")) & "\updates\" & sFile) Then
                                        System.Diagnostics.Process.Start("loader.exe", "/u " & sFile)
                                        Exit Sub
                                    End If
                                Case ShowMsgReturn.NoButton
                                    DownLoadUpdate(sFile)
                                Case Else
                            End Select
                        End If
                    End If
                    System.Threading.Thread.CurrentThread.CurrentCulture = ocult2
                End If

                Api.pPnWDB = PnWAPI.clsPnWAPI.Options("dbpath")

                Try
                    OptionsWPF.API.Initiate(PnWAPI.clsPnWAPI.Options)
                Catch ex As Exception ' WPF cannot load (e.g. under Mono): the program goes on without the options dialog
                    OptionsUnavailable = ex.Message
                End Try
                LoadConds()
                PnWAPI.clsPnWAPI.StandardTemperature = Api.GetPnWOpt("sagten", "stdtemp")
                With Api
                    .ReductionTension = Api.GetPnWOpt("sagten", "redtens")
                    .ReductionSide = Api.GetPnWOpt("sagten", "redside")
                    .iStep = Api.GetPnWOpt("tiploads", "step")
                End With
                Try
                    ' Any failure while closing the splash is ignored so startup can continue.
                    spla.Close()
                Catch ex As Exception
                End Try
                Dim Front As New frmFront
                With Front
                    ' Each module name matches the Tag of one button in GroupBox1. A licence value
                    ' of "no" disables the first matching button; a missing key leaves the button
                    ' enabled.
                    Dim coll() = {"tipload", "profile", "pole strength", "sag tension", "stringing", "stay"}
                    For Each item In coll
                        If LicColl.Contains(item) AndAlso LicColl(item) = "no" Then
                            For Each ctrl As Control In .GroupBox1.Controls  'shouldn't be necessary, as form load will do it, but it is an extra precaution
                                If TypeOf (ctrl) Is Button AndAlso ctrl.Tag = item Then
                                    ctrl.Enabled = False
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                    If Api.GetPnWOpt("misc", "licencetype", "0") = 1 Then

                        ' With a portable licence, the front form's USB timer is started with a
                        ' 180000 ms (3 minute) interval.
                        .timerUSB.Interval = 180000
                        .timerUSB.Start()
                    End If
                End With

                If Not IsNothing(Args) AndAlso Args.Count > 0 Then
                    Dim s As String = Args(0)
                    Select Case s
                        Case "/s" 'do nothing
                        Case "/ps"
                            ' "/ps" needs two more arguments, which are joined as
                            ' "/ps$$first$$second"; if either is missing, the index error reaches
                            ' the catch at the end of Main.
                            Front.aFiletoOpen = "/ps$$" & Args(1) & "$$" & Args(2)
                        Case Else
                            Dim sFileExt As String = Path.GetExtension(s)
                            ' Option Compare Text makes these extension tests case-insensitive, so
                            ' ".PNW" also opens.
                            If sFileExt = ".pnwx" Or sFileExt = ".pnw" Then
                                Front.aFiletoOpen = s
                            Else
                                Front.aFiletoOpen = ""
                            End If
                    End Select
                End If
                ' Each line of secv1.txt with exactly one "=" is stored in collSECV with the
                ' upper-cased left part as the key; other lines are skipped.
                If File.Exists(datapath & "\secv1.txt") Then
                    Dim sr As New StreamReader(datapath & "\secv1.txt")
                    Dim sDat = sr.ReadToEnd
                    sr.Close()
                    Dim sLines() = Split(sDat, vbCrLf)
                    For Each sLine In sLines
                        If sLine.Length > 0 Then
                            Dim sSeparated = sLine.Split("="c)
                            If sSeparated.Length = 2 Then
                                collSECV.Add(sSeparated(1), sSeparated(0).ToUpper)
                            End If
                        End If
                    Next
                End If
                ' In normal runs ShowDialog blocks Main until the front form closes; in silent
                ' runs the form is shown modelessly.
                If Not bRunSilent Then
                    Front.ShowDialog()
                Else
                    Front.Show()
                End If
            Else
                MsgBox("Your licence is not valid for this version of the program", vbCritical + vbDefaultButton1, "Poles 'n' Wires")
                Exit Sub
            End If


        Catch ex As Exception
            MsgBox("Error in Main" & CR & ex.Message, vbInformation, "Poles 'n' Wires")
        End Try
    End Sub
    ''' <summary>
    ''' Any response from the web request counts as connected; any exception, including a timeout or
    ''' DNS failure, returns False.
    ''' </summary>
    Private Function IsConnectionAvailable() As Boolean

        ' The URL for a web server that is known to be online 100% of the time.
        Dim uri As New Uri("http://www.youtube.com")

        ' Used "using" System.Net to shortcut the Uri and WebRequest classes
        Dim youtube As WebRequest = WebRequest.Create(uri)
        Dim response As WebResponse

        Try
            ' Try to open a connection to YouTube
            response = youtube.GetResponse()

            response.Close()
            response = Nothing

            ' Success! We are connected to the internet.
            Return True

        Catch ex As Exception

            ' Clean up after error
            response = Nothing
            youtube = Nothing

            ' Error trying to open a connection, we must be offline.
            Return False

        End Try

    End Function
    ''' <summary>
    ''' Returns the update file name to fetch, or "" when there is nothing to do. The server text
    ''' has the form "version;filename", for example "7.2.0;setup.exe". A name is returned only when
    ''' that version is later than the running one, the name has no path, and updates.ini has no
    ''' entry for it under installed_updates. Every exception returns "".
    ''' </summary>
    Public Function CheckForUpdate() As String
        Try
            Dim wc As New MyWebClient
            ' A timeout of 10000 is stored on the client before any download.
            wc.Timeout = 10000
            Try
                ' An unsuccessful or failed ping returns "" before anything is downloaded.
                If My.Computer.Network.Ping("www.google.com") Then
                Else
                    Return ""
                End If
            Catch ex As Exception
                Return ""
            End Try
            Dim tmp As String = Path.GetTempFileName()
            Dim sData As String
            Try
                wc.DownloadFile("https://isylavia.com/downloads/updatev7.txt", tmp)

                Dim sr As New StreamReader(tmp)
                sData = sr.ReadToEnd()
                sr.Close()
            Finally
                ' The temporary file is deleted even when the download or read fails; that
                ' exception then reaches the catches below, which return "".
                File.Delete(tmp)
            End Try
            Dim Data() = sData.Split(";"c)
            If LaterThanAppRev(Data(0)) Then
                If Not IsPlainFileName(Data(1)) Then
                    Return ""
                End If
                ' check if update already installed
                Dim IniFile As New IniReader(datapath & "\updates.ini")
                ' The lookup key is the file name without its extension, so "setup.exe" is looked
                ' up as "setup".
                Dim s As String = IniFile.ReadString("installed_updates", Path.GetFileNameWithoutExtension(Data(1)), "")
                If s.Length = 0 Then
                    Return Data(1)
                Else
                    Return ""
                End If
            Else
                Return ""
            End If
        Catch ex As WebException
            Return ""
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Accepts only a bare file name: empty, "." and "..", names containing characters invalid in
    ''' file names (on Windows these include the path separators), and anything with a directory
    ''' part are rejected.
    ''' </summary>
    Private Function IsPlainFileName(sName As String) As Boolean
        If String.IsNullOrEmpty(sName) OrElse sName = "." OrElse sName = ".." Then
            Return False
        End If
        If sName.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then
            Return False
        End If
        Return Path.GetFileName(sName) = sName
    End Function
    ''' <summary>
    ''' Downloads the named update into the updates folder beside the current pnw.ini, unless a file
    ''' of that name is already there. A partial file left by a failed download is deleted and the
    ''' error is rethrown, then swallowed by the outer catch. The progress window is closed in every
    ''' case.
    ''' </summary>
    Public Sub DownLoadUpdate(sFile As String)
        Try
            If Not IsPlainFileName(sFile) Then
                Exit Sub
            End If
            Dim wc As New WebClient

            Dim msg As New downloadmessage()
            msg.Show()
            Application.DoEvents()
            Dim sPath As String = Path.GetDirectoryName(PnWAPI.clsPnWAPI.Options("polesnwiresinipath")) & "\updates\" & sFile
            Try
                If Not File.Exists(sPath) Then
                    wc.DownloadFile("https://isylavia.com/downloads/files/" & sFile, sPath)
                End If
            Catch
                If File.Exists(sPath) Then File.Delete(sPath)
                Throw
            Finally
                msg.Close()
            End Try
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Version parts are strings compared against integers, so Visual Basic compares them as
    ''' numbers: "10" counts as greater than 9. Or evaluates every operand, so the text must have at
    ''' least three dot-separated parts, or an index error is raised even when the first part
    ''' already decides. For example, "7.2.0" against 7.1.5 gives 7 = 7 and 2 &gt; 1, so True.
    ''' </summary>
    Public Function LaterThanAppRev(what As String) As Boolean

        Dim Data() = what.Split("."c)
        If (Data(0) > Maj) Or (Data(0) = Maj And Data(1) > Min) Or (Data(0) = Maj And Data(1) = Min And Data(2) > Rev) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Compares only major and minor parts; it also returns True whenever the running major version
    ''' is 12.
    ''' </summary>
    Public Function LaterThanApp(what As String) As Boolean

        Dim Data() = what.Split("."c)
        If (Data(0) > Maj) Or (Data(0) = Maj And Data(1) > Min) Then
            MsgBox("T")
            Return True
        ElseIf Maj = 12 Then
            Return True
        Else
            Return False
        End If
    End Function
End Module
''' <summary>
''' WebClient subclass that adds a Timeout property; CheckForUpdate sets it to 10000.
''' </summary>
Public Class MyWebClient
    Inherits System.Net.WebClient
    Private mTimeout As Integer
    Public Property Timeout As Integer
        Get
            Return mTimeout
        End Get
        Set
            mTimeout = Value
        End Set
    End Property
End Class
