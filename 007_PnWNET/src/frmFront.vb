' Serves as the front window of the program: it starts each calculation module, opens saved
' project files, manages option sets, keeps licence checks running on timers and builds a support
' package. Project files reach OpenFile from the Open menu, from the recent-file list or from a
' startup argument in aFiletoOpen. OpenFile reads the XML root element and passes the file to the
' profile or tip-load form. A startup argument beginning "/ps$$" instead runs a hidden
' pole-strength batch on ff2, which timerBatchPoles polls. Option Compare Text makes the plain
' string comparisons and Select Case tests below case-insensitive.
Option Compare Text
Imports OptionsWPF
Imports PNWCommon
Imports PnWAPI
Imports System.IO
Imports System.Xml

Public Class frmFront
    ''' <summary>
    ''' Pole-strength form that lives as long as this form. Only the batch path in Load and
    ''' timerBatchPoles use it; btnPoleStr always opens a separate new instance.
    ''' </summary>
    Dim ff2 As New clsPoleStrength.frmMain
    ''' <summary>
    ''' Set by the caller before the form loads and read only in Load; an empty string means nothing
    ''' is opened at startup.
    ''' </summary>
    Friend aFiletoOpen As String = ""
    ''' <summary>
    ''' Asks about every open profile form in turn. A Cancel sets e.Cancel, but the loop goes on, so
    ''' later profile forms are still asked. The licence release and the one-second pause run
    ''' whether or not the close was cancelled.
    ''' </summary>
    Private Sub frmFront_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancel on any open profile form keeps the whole application open. The loop runs over a
        ' copy, as a message box joins Application.OpenForms under Mono.
        For Each f In New ArrayList(Application.OpenForms)
            ' The form is late-bound as Object. Under Option Compare Text this matches
            ' "frmProfile" in any letter case.
            If f.name = "frmprofile" Then
                Select Case MsgBox("Do you want to save the profile?", MsgBoxStyle.YesNoCancel, "Profile")
                    Case MsgBoxResult.Yes
                        f.SaveFile()
                    Case MsgBoxResult.No
                    Case MsgBoxResult.Cancel
                        e.Cancel = True
                End Select
            End If
        Next
        ' Only runs when bClient is set, the same flag that Load uses to start TimerNetwork.
        If bClient Then lic.DeleteThisInstance()
        Threading.Thread.Sleep(1000)
    End Sub
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With cmbOthers
            .Items.Add("Other modules...")
            .Items.Add("Sag Tension")
            .Items.Add("MES calculator")
            .Items.Add("Pole foundations")
            .Items.Add("Sag calculation")
            .Items.Add("Conductor spacing")
            .Items.Add("Line Reactance")
            .Items.Add("Conductor Ratings")
            ' Index 0 is the prompt entry; cmbOthers_Click reaches Case Else for it and opens
            ' nothing.
            .SelectedIndex = 0
        End With
        Me.Icon = API.FormIcon
        SetFonts(Me)
        If bClient Then
            ' The interval is in milliseconds, so TimeInterval counts minutes: a value of 5 gives
            ' 300000 ms between KeepAlive checks.
            TimerNetwork.Interval = 60000 * TimeInterval
        Else
            ' Without a licence server connection there is no client list to show, so the viewer
            ' menu is hidden.
            NetworkLicencesToolStripMenuItem.Visible = False
        End If
        Dim ModTipTestingEXE As Boolean = False 'used to make the "batchtipload" menu item invisible for tipload when running from VS. Tipload only was released May 2019
        ' ModTipTestingEXE is always False here, so only a "batchtipload" entry in LicColl shows
        ' the menu item.
        If LicColl.Contains("batchtipload") Or ModTipTestingEXE Then BatchTiploadToolStripMenuItem.Visible = True
        If aFiletoOpen.Length > 0 Then
            ' A batch argument, as Start builds it from /ps, starts with "/ps$$" and holds fields
            ' separated by "$$". Field 1 is the Excel file and field 2 is the database file, so
            ' "/ps$$a.xlsx$$b.mdb" gives a.xlsx and b.mdb. Any other name is a file to open.
            If aFiletoOpen.StartsWith("/ps$$") Then 'from batch run
                ' sSplit(0) is "/ps". An argument with fewer than three fields throws on the index
                ' below, and nothing in Load catches it.
                Dim sSplit = Split(aFiletoOpen, "$$")
                ' Show runs the form's own load handling, and hiding it at once keeps the batch
                ' out of sight. DoEvents lets pending messages finish before the batch properties
                ' are set.
                ff2.Show()
                ff2.Visible = False
                Application.DoEvents()
                ff2.BatchExcelFile = sSplit(1)
                ff2.v6DBfile = sSplit(2)
                timerBatchPoles.Interval = 5000
                ff2.SaveToColl = True
                ' Once BatchRun returns, the front closes from inside Load. That raises
                ' FormClosing, so its profile prompts and licence release still run.
                ff2.BatchRun()
                Me.Close()
            Else
                ' Opened once the front's modal loop runs: Mono disables the forms already open
                ' when that loop starts.
                BeginInvoke(New Action(Of String)(AddressOf OpenFile), aFiletoOpen)
            End If
        End If
    End Sub

    Private Sub btnPoleStr_Click(sender As System.Object, e As System.EventArgs) Handles btnPoleStr.Click
        Dim f As New clsPoleStrength.frmMain
        f.Show()
    End Sub

    ''' <summary>
    ''' Walks the control tree recursively. GroupBox, Panel and TabControl are entered; TabPage and
    ''' FlowLayoutPanel derive from Panel, so they are entered too. Every other control, including
    ''' other container types whose children are not visited, gets the message-box font family at
    ''' its own size, so a 9 pt label stays 9 pt. Controls whose font cannot be read or set are
    ''' skipped silently.
    ''' </summary>
    Public Sub SetFonts(Parental As Object)
        For Each c As Object In Parental.Controls
            If (TypeOf c Is GroupBox) Or (TypeOf c Is Panel) Or (TypeOf c Is TabControl) Then
                SetFonts(c)
            Else
                Try
                    Dim sz As Single = c.font.size
                    c.font = New Font(SystemFonts.MessageBoxFont.FontFamily.Name, sz)
                Catch ex As Exception
                End Try
            End If
        Next
    End Sub

    Private Sub btnTip_Click(sender As System.Object, e As System.EventArgs) Handles btnTip.Click
        OpenTip()
    End Sub
    ''' <summary>
    ''' Creates a new tip-load form on each call, so several can be open at once. A file is loaded
    ''' only when a path is given.
    ''' </summary>
    Private Sub OpenTip(Optional ByRef sFile As String = "")
        Dim frm As New TipLoadModele.frmTipLoad
        frm.Show()
        If sFile.Length > 0 Then frm.OpenTiploadFile(sFile, False)
    End Sub

    Private Sub OptionsToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionsToolStripMenuItem1.Click
        ' A non-empty OptionsUnavailable holds the reason WPF failed to load; the dialog is not
        ' attempted.
        If OptionsUnavailable <> "" Then
            MsgBox("The options dialog needs WPF, which cannot load here:" & vbCrLf & OptionsUnavailable, MsgBoxStyle.Information, "Options")
            Exit Sub
        End If
        ' After the dialog returns, the options are reloaded and the values cached on the API are
        ' refreshed. Without this, the modules would keep the old step, factors and sag-tension
        ' settings. Pole-top and terrain factors fall back to "1" when unset.
        OptionsWPF.API.Display("", False)
        With Api
            .LoadOpts()
            .ReductionTension = API.GetPnWOpt("sagten", "redtens")
            .ReductionSide = API.GetPnWOpt("sagten", "redside")
            .iStep = API.GetPnWOpt("tiploads", "step")
            .PoleTopFactor = API.GetPnWOpt("tiploads", "poletopfactor", "1")
            .TerrainFactor = API.GetPnWOpt("tiploads", "TerrainFactor", "1")
        End With
        clsPnWAPI.StandardTemperature = API.GetPnWOpt("sagten", "stdtemp")
    End Sub

    ''' <summary>
    ''' Saves the live options ini under a chosen name. It then records that choice in the separate
    ''' ini at "optionsinipath": saving C:\sets\winter.ini stores "winter" as currentoptionsfile and
    ''' the full path as currentoptionsfilepath. A cancelled dialog changes nothing.
    ''' </summary>
    Private Sub SaveOptionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveOptionsToolStripMenuItem.Click
        Dim ini As New IniReader(clsPnWAPI.Options("optionsinipath"))
        With SaveFileDialog1
            .OverwritePrompt = True
            .Filter = "options file (*.ini)|*.ini"
            .FileName = ""
            Dim res = .ShowDialog
            If res = Windows.Forms.DialogResult.OK Then
                Dim outputfile = .FileName
                File.Copy(clsPnWAPI.Options("polesnwiresinipath"), outputfile, True)
                Dim outputfile_noext = Path.GetFileNameWithoutExtension(outputfile)
                ini.Write("misc", "currentoptionsfile", outputfile_noext)
                ini.Write("misc", "currentoptionsfilepath", outputfile)
                MsgBox("It is recommended that you exit and restart" & vbCrLf & "Poles 'n' Wires to ensure all options are reinitiated", MsgBoxStyle.Information, "Options")
            Else
                Exit Sub
            End If
        End With
    End Sub

    ''' <summary>
    ''' Imports an option set in one of two forms. If the file text contains "[saved options]"
    ''' (String.Contains is case-sensitive, unlike = under Option Compare Text), mdb2xml's importer
    ''' handles it. Otherwise the file replaces the live options ini wholesale. In both cases the
    ''' set is then recorded as current, as in the save handler.
    ''' </summary>
    Private Sub LoadOptionSetToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadOptionSetToolStripMenuItem.Click
        Try
            Dim ini As New IniReader(clsPnWAPI.Options("optionsinipath"))
            With OpenFileDialog1
                .Filter = "options file (*.ini)|*.ini"
                .FileName = ""
                Dim res = .ShowDialog
                If res <> Windows.Forms.DialogResult.OK Then Exit Sub
                Dim inputfile = .FileName
                Dim opts = MsgBox("Note that current Options will be" & vbCrLf & "overwritten by the new data", MsgBoxStyle.OkCancel, "Options")
                If opts = MsgBoxResult.Ok Then
                    Dim re As New StreamReader(inputfile)
                    Dim sFullText = re.ReadToEnd
                    re.Close()
                    If sFullText.Contains("[saved options]") Then
                        Dim frm As New mdb2xml.Form1
                        frm.ImportTheFile(inputfile)
                        frm.Dispose()
                    Else
                        ' The licence type is read before the copy and written back afterwards, so
                        ' an imported file never changes it; "0" is used when the entry is
                        ' missing.
                        Dim lic_type As Short = API.GetPnWOpt("misc", "licencetype", "0")
                        File.Copy(inputfile, clsPnWAPI.Options("polesnwiresinipath"), True)
                        API.SetPnWOpt("misc", "licencetype", lic_type.ToString)
                    End If
                    MsgBox("It is recommended that you exit and restart" & vbCrLf & "Poles 'n' Wires to ensure all options are reinitiated", MsgBoxStyle.Information, "Options")
                    Dim outputfile_noext = Path.GetFileNameWithoutExtension(inputfile)
                    ini.Write("misc", "currentoptionsfile", outputfile_noext)
                    ini.Write("misc", "currentoptionsfilepath", inputfile)
                Else
                    MsgBox("Options have not been imported", MsgBoxStyle.Information, "Options")
                    Exit Sub
                End If
            End With
        Catch ex As Exception
            ' Read errors, copy errors and importer errors all end here, with the method name as
            ' the title.
            MsgBox(ex.Message, MsgBoxStyle.Information, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        ' Each item becomes one line, joined with CR.
        Dim s As String = Join({AppName & " 7",
                                "Version " & My.Application.Info.Version.ToString,
                                "Licenced to " & sCompanyName,
                                "Serial no. " & sSerialNo}, CR)
        MsgBox(s, MsgBoxStyle.Information, AppName)
    End Sub
    Friend WithEvents m_MruList As MruList
    ''' <summary>
    ''' The MRU list must be built after InitializeComponent, because it attaches its entries to
    ''' FunctionToolStripMenuItem, which must exist by then. It keeps at most 10 entries, and
    ''' choosing one raises OpenFile, handled below.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The MRU list manager.
        m_MruList = New MruList("Poles 'n' Wires", FunctionToolStripMenuItem, 10)

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub m_MruList_OpenFile(ByVal file_name As String) Handles m_MruList.OpenFile
        OpenFile(file_name)
    End Sub

    ''' <summary>
    ''' In trial mode the dialog is never shown, so no file can be opened this way.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        ' Let the MRU list know that the file was successfully opened.
        If Not PNWCommon.TrialMode Then
            With OpenFileDialog1
                .Filter = "PnW file (*.pnwx)|*.pnwx"
                .FileName = ""
                .CheckFileExists = True
                Dim res = .ShowDialog
                If res <> Windows.Forms.DialogResult.OK Then Exit Sub
                OpenFile(.FileName)
            End With
        Else
            MsgBox("This function is not available in Trial mode", MsgBoxStyle.Information, "Trial")
        End If
    End Sub
    ''' <summary>
    ''' The XML root decides the target: profile_project goes to OpenProfile and tipload_project
    ''' goes to OpenTip. The XPath match is case-sensitive. A file joins the MRU list only when one
    ''' of these roots matches; any other root is ignored without a message. A file that is missing
    ''' or is not XML reaches the catch and is not added.
    ''' </summary>
    Private Sub OpenFile(ByVal filen As String)
        Try
            Dim xmlfile As New XmlDocument
            xmlfile.Load(filen)
            If xmlfile.SelectNodes("/profile_project").Count > 0 Then
                OpenProfile(filen)
                m_MruList.Add(filen)
            ElseIf xmlfile.SelectNodes("/tipload_project").Count > 0 Then
                OpenTip(filen)
                m_MruList.Add(filen)
            End If
        Catch ex As Exception
            MsgBox("Error in open" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Open")
        End Try
    End Sub
    Private Sub CloseToolStripMenuItem_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub btnProfile_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles btnProfile.Click
        OpenProfile()
    End Sub
    ''' <summary>
    ''' PNWCommon.ProfOpen allows only one profile form; this method sets it when creating the form.
    ''' If a profile is already open, setting and clearing TopMost brings it to the front and sFile
    ''' is not loaded, though OpenFile still adds that path to the MRU list.
    ''' </summary>
    Private Sub OpenProfile(Optional ByRef sFile As String = "")
        If Not PNWCommon.ProfOpen Then
            PNWCommon.ProfOpen = True
            Dim frm As New Profile.frmProfile
            frm.Show()
            If sFile.Length > 0 Then frm.OpenFile(sFile)
        Else
            For Each f In New ArrayList(Application.OpenForms)
                If f.Name = "frmprofile" Then
                    f.TopMost = True
                    f.TopMost = False
                    f.Focus()
                    Exit For
                End If
            Next
        End If
    End Sub
    Private Sub OpenProfile2(Optional ByRef sFile As String = "")
        Dim frm As New Profile.frmProfile
        frm.Show()
        If sFile.Length > 0 Then frm.OpenFile(sFile)
    End Sub

    Private Sub btnStays_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStays.Click
        Dim stay2 As New cls2Stays.Form1
        stay2.Show()
    End Sub

    Private Sub btnstr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStr.Click
        Dim str As New stringing_tables.frmStrTables
        str.Show()
    End Sub

    ''' <summary>
    ''' Mirrors the front's state onto every open form, itself included. Minimizing minimizes all of
    ''' them, and restoring or maximizing sets all of them to Normal.
    ''' </summary>
    Private Sub frmFront_Resize(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Select Case Me.WindowState
            Case FormWindowState.Minimized
                For Each f In Application.OpenForms
                    DirectCast(f, Form).WindowState = FormWindowState.Minimized
                Next
            Case FormWindowState.Normal, FormWindowState.Maximized
                For Each f In Application.OpenForms
                    DirectCast(f, Form).WindowState = FormWindowState.Normal
                Next
        End Select
    End Sub
    Private Sub OpenToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem1.Click
        API.ConductorLibrary()
    End Sub
    ''' <summary>
    ''' The dialog result is ignored. Because FileName is cleared first, an empty name after the
    ''' dialog means it was cancelled.
    ''' </summary>
    Private Sub ImportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportToolStripMenuItem.Click
        Dim file As String
        With OpenFileDialog1
            .Filter = "v6 import file|*.pnw"
            .FileName = ""
            .CheckFileExists = True
            .Title = "Select version 6 Pole data file to import"
            .ShowDialog()
            If .FileName = "" Then
                Exit Sub
            Else
                file = .FileName
            End If
        End With
        API.ImporttoDatabase(file)

    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs when the drop-down closes. Option Compare Text lets lower-case labels such as "mes
    ''' calculator" match the items added in Load. Every other text, including "Other modules...",
    ''' falls to Case Else.
    ''' </summary>
    Private Sub cmbOthers_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles cmbOthers.DropDownClosed
        Try
            Select Case cmbOthers.Text
                Case "mes calculator"
                    Dim frm As New LoadMESform.frmMESfromSag
                    frm.Show()
                Case "sag tension"
                    ' When the "stressstrain" option is set, clsCT1 runs its calculation directly
                    ' with MES 1000, no inclination and no segment use, in place of the
                    ' sag-tension form. The option defaults to False.
                    Dim stressstrain As Boolean = API.GetPnWOpt("misc", "stressstrain", False)
                    If stressstrain Then
                        Dim frmstressstrain As New clsCTConn.clsCT1
                        frmstressstrain.MES = 1000
                        frmstressstrain.InclinedFt = 0
                        frmstressstrain.UseForSegment = False
                        frmstressstrain.DoCalcs(False)
                        frmstressstrain = Nothing
                    Else
                        Dim frm As New frmSagTen
                        frm.Show()
                    End If
                Case "pole foundations"
                    Dim frm As New frmPoleFoundations
                    frm.Show()
                Case "sag calculation"
                    Dim frm As New frmSagCalc
                    frm.Show()
                Case "conductor spacing"
                    Dim frm As New CondSepDLL.frmCondSep
                    frm.Show()
                Case "Line Reactance"
                    Dim frm As New frmCapacitance
                    frm.Show()
                Case "Conductor Ratings"
                    Dim frm As New frmRatings
                    frm.Show()
                Case Else
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Select")
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every tick while the timer is enabled. A failed check for the "hd" licence entry
    ''' closes the front; an exception only shows a message and the next tick checks again.
    ''' </summary>
    Private Sub timerUSB_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerUSB.Tick
        Try
            If lic.ValidLicence(LicColl("hd")) Then
                'If directory is missing, then dongle not present or no valid licence - shut down
            Else
                MsgBox("A valid portable licence cannot be found." & vbCrLf & "The program will now terminate.", MsgBoxStyle.Critical, "Licencing")
                Me.Close()

            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Timer")
        End Try
    End Sub

    ''' <summary>
    ''' Builds a support package and hands it to a MAPI mail popup. The options ini, the database
    ''' and a text log are copied into a GUID-named temp folder, so the copies never collide. That
    ''' folder is zipped to a GUID-named file in the temp path, which GetTempPath ends with a
    ''' separator, so plain concatenation gives a valid path. The zip name goes into the mail body
    ''' so the attachment can be matched to the request.
    ''' </summary>
    Private Sub EmailSupportToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles EmailSupportToolStripMenuItem.Click
        Try
            'prepare the zip file with PnW.ini and pnwdata.mdb (if licence had expired)
            Dim strBody As String
            Dim filepath, newfolder, filename As String
            filename = Guid.NewGuid.ToString & ".zip"
            newfolder = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString)
            Directory.CreateDirectory(newfolder)
            filename = Path.GetTempPath & filename

            filepath = clsPnWAPI.Options("polesnwiresinipath")
            File.Copy(filepath, newfolder & "\" & Path.GetFileName(filepath))
            filepath = clsPnWAPI.Options("dbpath")
            File.Copy(filepath, newfolder & "\" & Path.GetFileName(filepath))
            ' GetTempFileName creates an empty file; appending ".txt" gives a second, new name
            ' that the writer creates.
            Dim log As String = Path.GetTempFileName & ".txt"
            Dim sw As New StreamWriter(log)
            sw.WriteLine(FileVerInfo)
            sw.WriteLine("")
            sw.WriteLine("OS version:" & Environment.OSVersion.ToString)
            sw.WriteLine("64 bit " & Environment.Is64BitOperatingSystem.ToString)
            sw.WriteLine("program directory:" & Application.StartupPath)
            sw.WriteLine("serial " & LicColl("serial"))
            sw.WriteLine("AS expiry date " & If(LicColl.Contains("asdate"), LicColl("asdate"), "")) ' a trial licence has none
            sw.Close()
            File.Copy(log, newfolder & "\" & Path.GetFileName(log))
            ' CreateFromDirectory throws when the target already exists, so any earlier file of
            ' that name is removed first.
            If File.Exists(filename) Then File.Delete(filename)

            Compression.ZipFile.CreateFromDirectory(newfolder, filename)

            'prepare the email content
            strBody = "data file name: " & Path.GetFileName(filename) & vbCrLf
            strBody &= "WRITE BELOW THIS LINE " & vbCrLf & "------------------------------------------------------------ " & vbCrLf & vbCrLf

            Dim Mail As New SendFileTo.myMAPI
            With Mail
                .AddRecipientTo("support@supportdesk.example")
                .AddAttachment(filename)
                .SendMailPopup("PnW7 support request", strBody)
            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub
    ''' <summary>
    ''' Lists every DLL and then every EXE in the application base folder, one "name; file version"
    ''' line each. Every line starts with a line break, so the result begins with one. Any failure
    ''' returns "" so the support log is still written.
    ''' </summary>
    Private Function FileVerInfo() As String
        Try
            Dim Output As String = ""
            Dim vi As FileVersionInfo
            Dim aFInfo As FileInfo
            Dim Dir As DirectoryInfo = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)

            Dim FInfo As FileInfo() = Dir.GetFiles("*.dll")
            For Each aFInfo In FInfo
                vi = FileVersionInfo.GetVersionInfo(aFInfo.FullName)
                Output &= vbCrLf & aFInfo.Name & "; " & vi.FileVersion
            Next

            FInfo = Dir.GetFiles("*.exe")
            For Each aFInfo In FInfo
                vi = FileVersionInfo.GetVersionInfo(aFInfo.FullName)
                Output &= vbCrLf & aFInfo.Name & "; " & vi.FileVersion
            Next
            Return Output
        Catch ex As Exception
            Return ""
        End Try

    End Function

    Private Sub ExportWorkingSetToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExportWorkingSetToolStripMenuItem.Click
        ExportWorkingSet()
    End Sub
    Private Sub ExportWorkingSet()
        Try
            Dim frm As New frmExportWorkingSet
            frm.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' The timer is disabled while the check and its message box are up, so ticks cannot pile up.
    ''' Retry calls KeepAlive again at once; Cancel closes the front. If FormClosing cancels that
    ''' close, the loop exits, the timer is re-enabled and the check repeats next interval.
    ''' </summary>
    Private Sub TimerNetwork_Tick(sender As System.Object, e As System.EventArgs) Handles TimerNetwork.Tick
        Try
            Do While True
                TimerNetwork.Enabled = False
                If Not lic.KeepAlive Then
                    Dim res = MsgBox("Contact lost with licence server. Click RETRY to" & vbCrLf & "try again or CANCEL to close the program.", MsgBoxStyle.RetryCancel, "Licencing")
                    If res = MsgBoxResult.Retry Then
                        Continue Do
                    Else
                        Me.Close()
                    End If
                End If
                Exit Do
            Loop
            TimerNetwork.Enabled = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' The downloaded file holds one client per CR-separated line, with fields split on ";"; the
    ''' first two fields are shown. Blank lines are skipped. A non-blank line without ";" throws on
    ''' sline(1), and the catch shows that message in place of the list.
    ''' </summary>
    Private Sub NetworkLicencesToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NetworkLicencesToolStripMenuItem.Click
        Try
            Dim filename = lic.DownloadCurrentFile(True)
            Dim re As New StreamReader(filename)
            Dim sFullText = re.ReadToEnd
            re.Close()
            Dim sLines = sFullText.Split(CChar(vbCr))
            Dim msg As String
            For Each s In sLines
                If s.Trim.Length > 0 Then
                    Dim sline = s.Split(CChar(";"))
                    msg &= vbCrLf & sline(0) & vbTab & vbTab & sline(1)
                End If
            Next
            MsgBox("Clients connected (client ID and last connection time)" & vbCrLf & msg, MsgBoxStyle.Information, "Clients")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub SuveyToDXFToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SuveyToDXFToolStripMenuItem.Click
        'Select the survey file
        'Write DXF file w same name but DXF file extension
        'Must have a field Northing, Easting and Station in the spreadsheet
        Try
            Dim filename As String
            With OpenFileDialog1
                .Filter = "*.xls|*.xls|*.xlsx|*.xlsx"
                .FileName = ""
                .CheckFileExists = True
                .ShowDialog()
                If .FileName = "" Then Exit Sub
                filename = .FileName
            End With

            ' ACE OLEDB reads the workbook with the first row as headers (HDR=YES), and IMEX=1
            ' reads mixed columns as text. The A1:Z2000 range caps the data at 1999 rows, which
            ' keeps the Int16 row counter below its limit.
            Dim con As New Data.OleDb.OleDbConnection("Provider=Microsoft.ace.OLEDB.12.0;Data Source=" & filename & ";Extended Properties='Excel 12.0;IMEX=1;HDR=YES;'")
            con.Open()
            Dim da As New Data.OleDb.OleDbDataAdapter("select * from [A1:z2000]", con)
            Dim ds As New Data.DataSet
            da.Fill(ds)

            Dim dt As New DataTable
            dt = ds.Tables(0)

            'get the DXF file name
            Dim fileout As String
            With SaveFileDialog1
                .Filter = "DXF file|*.dxf"
                .FileName = ""

                .ShowDialog()

                fileout = .FileName
            End With

            Dim dxf As New clsDXF
            dxf.Create(fileout)

            'for each station
            For irow As Int16 = 0 To dt.Rows.Count - 1
                Dim xval = CDbl(dt.Rows(irow)(0))
                Dim yval = CDbl(dt.Rows(irow)(1))
                Dim zval = CDbl(dt.Rows(irow)(2))
                Dim station = CStr(dt.Rows(irow)(3))
                dxf.DXFPoint(xval.ToString, yval.ToString, zval.ToString, "0")
                dxf.DXFText((xval + 0.5).ToString, yval.ToString, zval.ToString, "2", station, "-1", "", "0", 0, 0, "0")
            Next

            dxf.Close()
            MsgBox("Finished", MsgBoxStyle.Information, "Survey to DXF")

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub BatchTiploadToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles BatchTiploadToolStripMenuItem.Click
        Dim frm As New batchtipload.frmBatchTip
        frm.Show()
    End Sub

    Private Sub frmFront_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Hiding happens here, not in Load, because the form is visible once Shown fires.
        If bRunSilent Then Me.Visible = False
    End Sub

    ''' <summary>
    ''' The timer is stopped during the check and restarted only while the batch on ff2 is
    ''' unfinished. Once BatchFinished is true it stays stopped. Load sets its period to 5 seconds
    ''' for batch runs.
    ''' </summary>
    Private Sub timerBatchPoles_Tick(sender As System.Object, e As System.EventArgs) Handles timerBatchPoles.Tick
        timerBatchPoles.Stop()
        If ff2.BatchFinished Then Exit Sub
        timerBatchPoles.Start()
    End Sub
End Class
