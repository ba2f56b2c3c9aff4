' Start-up module that finds the data directory, locates and decrypts a licence file, loads its
' key/value pairs into Util.LicenceFileValues, and decides whether the program runs licensed, runs
' in trial mode or must close. Main drives the sequence. InitialiseCommonVariables sets
' DataDirectoryPath. ValidLicenceFile then picks a local or removable-drive licence, or runs the
' activation dialog. ValidLicenceForThisInstallation checks the program key, expiry, terminal
' session, server validation and version, in that order. State passes through module fields and
' shared values such as TrialMode, StoppedProgram and aLicence, and _NeedToClose records a
' refusal. Events from the licence object shut the program down when the server connection drops
' or no network licence is free.
Option Compare Text

Imports System.IO
Imports System.Windows
Imports APICommon
Imports licencing
Imports PnWModel
Imports PNWCommon

Module Start

    ''' <summary>
    ''' Folder holding pnw.ini, licence.dat and the default database. It is set by
    ''' DataDirectoryLocation and must be filled before any licence or database path is built from
    ''' it.
    ''' </summary>
    Friend DataDirectoryPath As String
    Friend userpath As String
    Friend Const AppName As String = "Poles 'n' Wires"
    ''' <summary>
    ''' Placeholder company passed to the first licence object, which Main creates before any
    ''' licence file has been read.
    ''' </summary>
    Friend sCompanyName = "Not Set"
    Friend sSerialNo As String = "999999"
    ''' <summary>
    ''' Maj, Min and Rev stay 0 until GetProgramVersion runs. The activation dialog, the version
    ''' strings and the licence version check all read them.
    ''' </summary>
    Friend Maj As Integer
    Friend Min As Integer
    Friend Rev As Integer

    ''' <summary>
    ''' Set to True whenever ValidLicenceForThisInstallation refuses the installation, so code after
    ''' start-up can close the program.
    ''' </summary>
    Friend _NeedToClose As Boolean

    Friend cla As ObjectModel.ReadOnlyCollection(Of String)
    Friend _Testing As Boolean

    Private Function ValidLicenceFile() As Boolean

        Dim cul As New Globalization.CultureInfo(Globalization.CultureInfo.CurrentCulture.ToString)
        'Wrap everything up in a Try/Catch to prevent app lockups at start-up.
        Try
            'Get Current Licence file 
            Dim FileName As String = GetLicenceFilePath()
            ' An empty path covers both a removable-drive search that found nothing and an
            ' exception in GetLicenceFilePath. In either case the method returns False and Main
            ' switches to trial mode.
            If FileName.Length > 0 Then ' Otherwise, something went wrong, because if we need to get a new Licence via the licence 
                '                       dialog below, we will know the licence file path.
                If Not File.Exists(FileName) Then
                    ' With no licence file present, the user must activate or choose trial. The
                    ' version triple is handed over before the dialog opens.
                    Dim dlgActivation As New Activation.Activation
                    Activation.modSend.Versioning = New ValueTuple(Of Short, Short, Short)(Maj, Min, Rev)
                    dlgActivation.ShowDialog()
                    If dlgActivation.RunInTrial Then
                        ' TrialMode is not set here. ValidLicenceForThisInstallation later sees
                        ' the company "TRIAL MODE" that these defaults store, and sets it then.
                        LoadTrialDefaultsIntoLicenceFileValues()
                        Return True
                    Else
                        Return False
                    End If
                End If

                ' Reaching here means the file exists, so licensed mode is assumed until a later
                ' check sets TrialMode again.
                modVarious.TrialMode = False
                LoadInfoIntoLicenceFileValues(FileName)
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, Reflection.MethodBase.GetCurrentMethod().Name)
        End Try

    End Function

    Private Function GetLicenceFilePath() As String

        Try
            ' Type 1 and type 7 search removable drives. Type 0 and every other value use
            ' licence.dat in the data directory. If an exception is caught, the function returns
            ' Nothing.
            Dim LicenceType As Object = clspnwmodel.GetPnWOpt("misc", "licencetype", 0S)
            Dim FileName As String

            If LicenceType = 0 Then
                FileName = DataDirectoryPath & "\licence.dat"
            ElseIf LicenceType = 1 OrElse LicenceType = 7 Then ' portable or multiInstallation
                FileName = USBLicence()
            Else
                FileName = DataDirectoryPath & "\licence.dat"
            End If
            Return FileName
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, Reflection.MethodBase.GetCurrentMethod().Name)
        End Try

    End Function

    Private Function USBLicence() As String
        Try
            Dim di As IO.DriveInfo
            Dim FileName As String = ""
            Dim FileFound As Boolean = False

            ' Drive names end with a separator, such as "E:\", so appending licence.dat gives a
            ' root-level path. The first removable drive that has the file wins.
            For Each di In My.Computer.FileSystem.Drives
                If di.DriveType = IO.DriveType.Removable Then
                    If File.Exists(di.Name & "licence.dat") Then
                        FileName = di.Name & "licence.dat"
                        FileFound = True
                        Exit For
                    End If
                End If
            Next

            ' Returning an empty string makes ValidLicenceFile return False after this message.
            If Not FileFound Then
                MsgBox("No portable licence was found", vbCritical, AppName)
            End If

            Return FileName

        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Function

    Private Sub LoadInfoIntoLicenceFileValues(FilePath As String)
        ' This loads the company and serial number info from the Licence file into the LicenceFileValues collection
        Try
            Dim str As String

            ' Lines are split on the CR+LF pair held in CR. The loop skips the first and last
            ' pieces. For example, decrypted text "hdr" CRLF "company=X" CRLF "serial=1" CRLF
            ' gives four pieces, and only indices 1 and 2 are parsed.
            str = ReadLicenceFile(FilePath)
            Dim LicenceFileLines() As String
            LicenceFileLines = Split(str, CR, ,)

            Dim Licencefileinfo() As String
            Dim lineindex As Integer
            For lineindex = 1 To LicenceFileLines.Length - 2
                If LicenceFileLines(lineindex).Length > 0 Then
                    If InStr(LicenceFileLines(lineindex), "=") > 0 Then
                        ' Only the text before and after the first "=" is used. The value is
                        ' passed first and the key second, matching the order used by the trial
                        ' defaults.
                        Licencefileinfo = LicenceFileLines(lineindex).Split(New Char() {"="})
                        Util.LicenceFileValues.Add(Licencefileinfo(1), Licencefileinfo(0))
                    End If
                End If
            Next lineindex
            ' If "company" or "serial" is absent, the lookup fails and the catch reports it. Any
            ' later steps in this method are then skipped.
            sCompanyName = Util.LicenceFileValues("company")
            sSerialNo = Util.LicenceFileValues("serial")
            ' LicenceType is read before the possible change below, so the network flag on this
            ' run reflects the setting as it was first read.
            Dim LicenceType As Short = clspnwmodel.GetPnWOpt("misc", "licencetype", 0)

            If Util.LicenceFileValues.Contains("concurrentlicences") Then
                ' A count above 1000 forces the stored option to licence type 5 unless it is
                ' already 5 or 6. A count too large for Int16 raises an exception, which the catch
                ' reports.
                Dim value As Short = Convert.ToInt16(Util.LicenceFileValues("concurrentlicences"))
                If value > 1000 Then
                    If LicenceType <> 5 AndAlso LicenceType <> 6 Then
                        clspnwmodel.SetPnWOpt("misc", "licencetype", "5")
                    End If
                End If
            Else

            End If

            If LicenceType = 5 Or LicenceType = 6 Then
                clsAPICommon.IsAnetworkLicence = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Function ReadLicenceFile(LicenceFilePathA As String) As String
        ' Reads the encrypted text from the licence file, decrypts it and returns the text as a string.
        Try

            Dim bin As String
            ' The whole file is read and trimmed before decryption, so leading or trailing
            ' whitespace or newlines in the file do not reach Decrypt.
            Dim biwr As New IO.StreamReader(LicenceFilePathA)
            bin = biwr.ReadToEnd
            biwr.Close()

            Return Decrypt(bin.Trim)

        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Function

    Private Sub LoadTrialDefaultsIntoLicenceFileValues()
        ' Loads the trial mode defaults into the licence file values
        Try
            With Util.LicenceFileValues
                ' These are the values a licence file would otherwise provide. Every feature key
                ' is "yes", and "program" is "pnw", so the later program check passes.
                .Add("TRIAL MODE", "company")
                .Add("TRIAL MODE", "serial")
                .Add("100", "major")
                .Add("0", "minor")
                .Add("0", "rev")
                .Add("yes", "stay")
                .Add("yes", "stringing")
                .Add("yes", "sag tension")
                .Add("yes", "pole strength")
                .Add("yes", "tipload")
                .Add("yes", "profile")
                .Add("pnw", "program")
            End With
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    '================================================================================
    ' NETwork Licences
    '================================================================================
    Private Sub InitialiseLicencing()

        '-----------------------------------------------------------------------------------------------------
        '   This section handles network licences.
        aLicence = New clsLicence1(Convert.ToInt16(clspnwmodel.GetPnWOpt("misc", "licencetype", "0")), sCompanyName)
        ' The licence object is built from the stored licence type and the current sCompanyName.
        ' Each of the four connection-lost events is wired to its own handler, so the message can
        ' report which event fired.
        AddHandler aLicence.LicenceResponse, AddressOf GotLicenceResponse
        AddHandler aLicence.ConnectionLost1, AddressOf LostServerConnection1
        AddHandler aLicence.ConnectionLost2, AddressOf LostServerConnection2
        AddHandler aLicence.ConnectionLost3, AddressOf LostServerConnection3
        AddHandler aLicence.ConnectionLost4, AddressOf LostServerConnection4
    End Sub

    Private Sub RunSilentOrShowSplashScreen()
        ' whether we show the splash screen
        Try
            ' The splash screen is always shown. bRunSilent is forced to False.
            bRunSilent = False
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, Reflection.MethodBase.GetCurrentMethod().Name)
        End Try

    End Sub

    Private Sub LostServerConnection1()
        Try
            LostServerMessage(1)
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, Reflection.MethodBase.GetCurrentMethod().Name)
        End Try

    End Sub

    Private Sub LostServerConnection2()
        Try
            LostServerMessage(2)
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, Reflection.MethodBase.GetCurrentMethod().Name)
        End Try

    End Sub

    Private Sub LostServerConnection3()
        Try
            LostServerMessage(3)
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub LostServerConnection4()
        Try
            LostServerMessage(4)
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, Reflection.MethodBase.GetCurrentMethod().Name)
        End Try

    End Sub

    ''' <summary>
    ''' Trial mode is set first. The user is told unless StoppedProgram is already set. The profile
    ''' is then saved to the temp folder before the WPF application shuts down, so work in progress
    ''' is written out.
    ''' </summary>
    Private Sub LostServerMessage(idx As Short)
        Try
            TrialMode = True
            If Not StoppedProgram Then
                MsgBox(idx.ToString & ": Connection to Licence Server has been lost." & vbNewLine &
                   "The program will now close.", vbInformation, AppName)

            End If

            clsVariousInFront.SaveProfileFileToDirectory(IO.Path.GetTempPath)
            Application.Current.Shutdown()

        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub GotLicenceResponse()
        Try

            ' An available licence leads on to the optional auto-update check. Otherwise the
            ' program announces the refusal and shuts down.
            If aLicence.LicenceIsAvailable Then ' We've successfully connected to the 

                ValidLicenceIsAvailable(True)

            Else
                TrialMode = True
                MsgBox("Network licence is not available. The" & vbNewLine &
                   "program will now close.", vbInformation, AppName)

                Application.Current.Shutdown()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub
    '================================================================================
    ' END of NETwork Licences
    '================================================================================

    Private Sub InitialiseCommonVariables()
        Dim aApi As clsAPICommon
        ' Any failure while locating the data directory is reported with a "Winform:" prefix, and
        ' initialisation stops here.
        Try
            DataDirectoryLocation()
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, "Winform:" & Reflection.MethodBase.GetCurrentMethod().Name)
            Exit Sub
        End Try
    End Sub

    Private Sub PutInfoIntoOptionsCollection()
        Try
            Dim cd = clspnwmodel.CommonInfo
            ' StressStrain is always the inverse of Metric, so imperial units turn it on.
            If CBool(clspnwmodel.GetPnWOpt("misc", "metric")) Then
                clspnwmodel.Metric = True
            Else
                clspnwmodel.Metric = False
            End If

            If Not clspnwmodel.Metric Then
                clspnwmodel.StressStrain = True
            Else
                clspnwmodel.StressStrain = False
            End If

            Dim temp = CStr(clspnwmodel.GetPnWOpt("misc", "database"))
            ' A bare file name is treated as living in the data directory. For example, "x.db"
            ' becomes DataDirectoryPath\x.db, while a value that includes a folder is used as
            ' given.
            If Path.GetFileName(temp) = temp Then ' the user hasn't supplied a path to the database, therefore...
                If Not cd.ContainsKey("dbpath") Then
                    cd.Add("dbpath", (DataDirectoryPath & "\" & temp))
                End If
            Else
                If Not cd.ContainsKey("dbpath") Then
                    cd.Add("dbpath", (temp))
                End If
            End If
            ' With Maj 4, Min 2 and Rev 7, the code stores "4.2" and "4.2.7". Keys that already
            ' exist are left unchanged.
            If Not cd.ContainsKey("version") Then cd.Add("version", Strings.Join({Maj.ToString, Min.ToString}, "."))
            If Not cd.ContainsKey("version_full") Then cd.Add("version_full", Strings.Join({Maj.ToString, Min.ToString, Rev.ToString}, "."))
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, Reflection.MethodBase.GetCurrentMethod().Name)
        End Try

    End Sub

    Private Sub InitialiseAPIProperties()
        Try

        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, Reflection.MethodBase.GetCurrentMethod().Name)
        End Try


    End Sub

    Friend Sub GetProgramVersion()
        Maj = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Major
        Min = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Minor
        Rev = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Revision

    End Sub

    Private Sub DataDirectoryLocation()
        Dim inipath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\SylaVia\polesnwires"
        ' There is no Try here. A missing pnw.ini raises to InitialiseCommonVariables, which
        ' reports it and leaves DataDirectoryPath unset.
        Dim sr As New IO.StreamReader(inipath & "\pnw.ini")
        Dim stmp As String
        stmp = sr.ReadToEnd()
        sr.Close()

        ' String.Contains and IndexOf are not affected by Option Compare Text, so the keyword must
        ' be lower case. The value is the third quote-separated piece from the keyword onward: for
        ' a"b"c"d the pieces are a, b, c and d, and "c" is taken.
        If stmp.Contains("datadirectory") Then
            Dim startPosn As Integer = stmp.IndexOf("datadirectory")

            Dim s = stmp.Substring(startPosn)
            Dim temp() = s.Split(New Char() {""""})
            Dim datadirectoryline = temp(2)

            ' A "^" stands for a backslash in the stored path.
            DataDirectoryPath = datadirectoryline.Replace("^", "\")
        Else
            DataDirectoryPath = inipath
        End If

        ' A runlocal.txt file beside the executable overrides everything above and uses the
        ' program folder as the data directory.
        If IO.File.Exists(My.Application.Info.DirectoryPath & "\runlocal.txt") Then
            DataDirectoryPath = My.Application.Info.DirectoryPath
        End If

    End Sub

    Private Sub CustomiseUserPath()
        Try
            ' The option defaults to DataDirectoryPath. The <> below compares case-insensitively
            ' under Option Compare Text, so a value differing only in case counts as the same
            ' folder.
            userpath = clspnwmodel.GetPnWOpt("misc", "userpath", DataDirectoryPath)
            userpath = userpath.Replace("^", "\")

            If userpath <> DataDirectoryPath Then
                Dim usr As String = Environment.UserName
                ' %user% is replaced with the Windows user name. The ini path in CommonInfo is
                ' removed and re-added so that it points at the per-user copy.
                userpath = userpath.Replace("%user%", usr)
                clspnwmodel.CommonInfo.Remove("polesnwiresinipath")
                clspnwmodel.CommonInfo.Add("polesnwiresinipath", userpath & "\pnw.ini")

                CreateUserDirectoryIfNecessary()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, Reflection.MethodBase.GetCurrentMethod().Name)
        End Try

    End Sub

    Private Sub CreateUserDirectoryIfNecessary()

        Try
            If Not IO.Directory.Exists(userpath) Then
                IO.Directory.CreateDirectory(userpath)
            End If
            ' Files that already exist are never overwritten, so a user's own pnw.ini and
            ' options.ini survive later runs.
            If Not IO.File.Exists(userpath & "\pnw.ini") Then
                IO.File.Copy(DataDirectoryPath & "\pnw.ini", userpath & "\pnw.ini")
            End If
            If Not IO.File.Exists(userpath & "\options.ini") Then
                IO.File.Copy(DataDirectoryPath & "\options.ini", userpath & "\options.ini")
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub ValidLicenceIsAvailable(bool2 As Boolean)

        If bool2 Then
            ' The update check runs only for a valid licence with the autoupdate option set. That
            ' option defaults to False.
            Dim MyAutoUpdate As Boolean = CBool(clspnwmodel.GetPnWOpt("misc", "autoupdate", False))

            If MyAutoUpdate Then
                RunUpdateIfOneIsAvailable()
            End If
        End If
    End Sub

    Private Sub ShowMsgBox()
        ' Shown on its own STA thread by ValidLicenceForThisInstallation, so the async check does
        ' not wait for the user to dismiss it.
        MsgBox("Your licence is not valid for this installation." & vbNewLine &
               "The program will operate in Trial mode.", vbCritical, AppName)
    End Sub

    Private Function LicenceIsForPnw() As Boolean
        ' If the key is present and is not pnw then we deny access.
        Try
            ' A missing "program" key falls back to trial mode without a message. Under Option
            ' Compare Text the comparison ignores case, so "PNW" is accepted.
            If Util.LicenceFileValues.Contains("program") Then
                If Util.LicenceFileValues("program") <> "pnw" Then
                    TrialMode = True
                    MsgBox("Invalid Licence", vbCritical, AppName)
                    Return False
                Else : Return True
                End If
            Else
                TrialMode = True
                Return False
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, Reflection.MethodBase.GetCurrentMethod().Name)
            TrialMode = True
            Return False
        End Try

    End Function

    Private Function LicenceHasExpired() As Boolean


        Try
            If Util.LicenceFileValues.Contains("licenceexpires") Then
                Dim temp As Globalization.CultureInfo
                ' The thread culture is switched temporarily so that CDate reads the stored text
                ' as dd/MM/yyyy, day first. For example, 05/03 means day 5 of month 3. The
                ' caller's culture is put back before False is returned.
                Dim cul As New Globalization.CultureInfo(Globalization.CultureInfo.CurrentCulture.ToString)
                Dim tmp2 As String = "dd/MM/yyyy"
                temp = System.Threading.Thread.CurrentThread.CurrentCulture
                cul.DateTimeFormat.ShortDatePattern = tmp2

                System.Threading.Thread.CurrentThread.CurrentCulture = cul
                If Now > CDate(Util.LicenceFileValues("licenceexpires")) Then
                    TrialMode = True
                    MsgBox("Your licence has expired.", vbCritical, AppName)
                    Return True
                End If
                System.Threading.Thread.CurrentThread.CurrentCulture = temp
                Return False
            Else
                Return False
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, Reflection.MethodBase.GetCurrentMethod().Name)
            TrialMode = True
            Return False
        End Try
    End Function

    Private Function TerminalServer() As Boolean
        ' This routine denies access if we appear to be in a Terminal server
        ' The licence file may include a line specifying that we can run in a TS environment
        Dim isTerm As Boolean

        Try

            ' Standard output is read to the end before WaitForExit, so the child process cannot
            ' block on a full output pipe.
            Dim process1 As New Process()

            'Process name without the calling path
            process1.StartInfo.FileName = "sessionprotocolinfo.exe"
            process1.StartInfo.Arguments = ""

            process1.StartInfo.UseShellExecute = False

            'Redirect the output to a string (that will be parsed)
            process1.StartInfo.RedirectStandardOutput = True

            'Hide the command window
            process1.StartInfo.CreateNoWindow = True

            'run the code
            process1.Start()

            Dim sOutput As String

            sOutput = process1.StandardOutput.ReadToEnd

            process1.WaitForExit()

            ' A licence line TS=yes skips the check. Otherwise, any output without "Console" is
            ' treated as a remote session and blocked. A True result means the program must not
            ' run.
            If Util.LicenceFileValues.Contains("TS") AndAlso Util.LicenceFileValues("TS") = "yes" Then
                isTerm = True
            Else
                isTerm = False
            End If
            If Not isTerm Then
                If Not sOutput.Contains("Console") Then
                    TrialMode = True
                    MsgBox("This program cannot run in this environment",
                           vbInformation, AppName)
                    Return True
                End If
            End If

            Return False
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, Reflection.MethodBase.GetCurrentMethod().Name)
            Return False
        End Try
    End Function

    Friend Function RunUpdateIfOneIsAvailable() As Boolean

        ' returns a value indicating that a loader program was set running.
        Try
            Dim PmUps As PNWupdates.clsPNWupdates

            ' The "asdate" licence value must exist. If it is absent, the lookup fails in the Try
            ' and the function returns False. Every other failure also returns False, with no
            ' message.
            PmUps = New PNWupdates.clsPNWupdates(TrialMode, Util.LicenceFileValues("asdate"),
                                                       DataDirectoryPath, Maj, Min, Rev)

            Dim UpdateName = PmUps.UpdateAvailable()

            If UpdateName.Length > 0 Then
                ' The loader is started with "/u" and the update name. True tells the caller that
                ' the update is now running.
                System.Diagnostics.Process.Start("loader.exe",
                                                        "/u " & UpdateName)
                Return True
            Else
                Return False
            End If

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Carriage return followed by line feed, used as the line delimiter when splitting the
    ''' decrypted licence text.
    ''' </summary>
    Friend CR() As Char = {ChrW(13), ChrW(10)}


    Public Async Sub Main(Optional Testing As Boolean = False)

        Dim ex As Exception
        Try
            _Testing = Testing
            _NeedToClose = False

            ' The data directory must be known before the licence file path can be built. That is
            ' why this call comes first.
            InitialiseCommonVariables()
            InitialiseLicencing()

            If ValidLicenceFile() Then
                ' A new licence object is created now that sCompanyName holds the company from the
                ' licence file, replacing the one built with the placeholder.
                InitialiseLicencing()

                ' The Boolean result is ignored here. Refusals are signalled through _NeedToClose
                ' and TrialMode instead.
                Await RunAfterValidLicenceFileAsync()

            Else
                TrialMode = True
            End If

        Catch ex
            MsgBox(ex.Message, vbInformation, System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & ":" & Reflection.MethodBase.GetCurrentMethod().Name)
        End Try

    End Sub


    Private Async Function RunAfterValidLicenceFileAsync() As Task(Of Boolean)

        Dim ValidLicence As Boolean
        Try

            ' On success the auto-update check follows. A refusal just returns False, because
            ' ValidLicenceForThisInstallation has already set _NeedToClose.
            ValidLicence = Await ValidLicenceForThisInstallation()
            If ValidLicence Then
                ValidLicenceIsAvailable(ValidLicence)
            Else

                Return False
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, Reflection.MethodBase.GetCurrentMethod().Name)
        End Try

    End Function

    Private Async Function ValidLicenceForThisInstallation() As Task(Of Boolean)

        Try

            ' Trial defaults bypass every further check. Under Option Compare Text this comparison
            ' ignores case.
            If Util.LicenceFileValues("company") = "TRIAL MODE" Then
                TrialMode = True
                Return True
            ElseIf LicenceIsForPnw() Then

                ' The checks run in order: expiry, then terminal session, then server validation,
                ' then version. The first failure sets _NeedToClose and returns False.
                If LicenceHasExpired() Then
                    _NeedToClose = True
                    Return False
                ElseIf TerminalServer() Then ' prevents running in a terminal server environment
                    _NeedToClose = True
                    Return False
                Else
                    StoppedProgram = False
                    ' The "hd" licence value is sent for validation. StoppedProgram is cleared
                    ' first, so a message raised during this call is not suppressed.
                    Dim connectionOK As Boolean = Await aLicence.ValidLicenceAsync(CStr(Util.LicenceFileValues("hd"))) ' This establishes whether the licence is a valid one.

                    If Not connectionOK Then
                        TrialMode = True
                        If Not StoppedProgram Then
                            ' the response to StoppedProgram shouldn't be displayed if the decision was already made to stop the program.
                            ' Therefore the following thread won't be set running.
                            Dim thread As New System.Threading.Thread(AddressOf ShowMsgBox)
                            thread.SetApartmentState(System.Threading.ApartmentState.STA)
                            thread.Start()
                        End If
                        _NeedToClose = True
                        Return False
                    ElseIf Maj < CInt(Util.LicenceFileValues("major")) Or (Maj = CInt(Util.LicenceFileValues("major")) And Min <= CInt(Util.LicenceFileValues("minor"))) Then
                        ' The licence file provides validation for this version
                    Else
                        ' The licence allows every version of a lower major and, in the same
                        ' major, minors up to its own. With licence major 4 and minor 1, program
                        ' 3.9 and 4.1 pass but 4.2 is refused here.
                        MsgBox("Your licence is not valid for this version of the program", vbCritical, AppName)
                        _NeedToClose = True
                        Return False
                    End If
                End If

                Return True
            Else

                _NeedToClose = True
                Return False

            End If

        Catch ex As Exception
            ' Any failure, including a missing "major", "minor" or "hd" key, ends up here. The
            ' program is then marked to close.
            MsgBox(ex.Message, vbInformation, Reflection.MethodBase.GetCurrentMethod().Name)
            _NeedToClose = True
            Return False
        End Try
    End Function

End Module
