' Runs the application's front window: it builds the list of calculation modules, opens each
' module window with the shared model, and applies licence rules when the window loads. The model
' passed to the constructor is held in _api and is handed both to a clsVariousInFront helper and
' to most of the modules opened here. The helper does file opening, tipload and profile launching,
' option-file loading and support e-mail. Window_Loaded sets up the state the later handlers rely
' on: the InitialDBLoaded subscription that sets DBLoaded, the module list, the options API, the
' USB check timer and the network checkout menus. Closing this window closes the other application
' windows and then shuts the application down. Option Compare Text makes every string comparison
' here case-insensitive, including the module-name Select Case and the "yes" licence checks.
Option Compare Text
Imports System.IO
Imports System.Timers
Imports System.Windows
Imports System.Windows.Controls
Imports PnWModel
Imports TiploadModuleWPF
Imports xls2dxf

Partial Public Class frmFrontWindow
    ''' <summary>
    ''' Backing field for apiModel, so _api and apiModel are one reference. Some module launches
    ''' below pass the field and others pass the property.
    ''' </summary>
    Dim _api As clspnwmodel
    Public Property apiModel As clspnwmodel
        Get
            Return _api
        End Get

        Set(value As clspnwmodel)
             _api = value
        End Set
    End Property

    ''' <summary>
    ''' This window hands file opening, tipload and profile launching, option-file loading and
    ''' support e-mail to this helper.
    ''' </summary>
    Dim VarInFront As clsVariousInFront
    Public Sub New(ByRef TheApi As clspnwmodel)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        apiModel = TheApi
        ' The model is assigned to apiModel first, so the helper is built around the same model
        ' the rest of the window uses.
        varinfront = New clsVariousInFront(ApiModel)

    End Sub
   
    ''' <summary>
    ''' A System.Timers.Timer raises Elapsed on a thread-pool thread, not the UI thread. It is
    ''' started only in Window_Loaded, and only for non-trial licence type 1.
    ''' </summary>
    Private WithEvents timerUSB As New Timer
    ''' <summary>
    ''' Given in seconds. Window_Loaded multiplies it by 1000 for the millisecond Interval, so 120
    ''' gives 120000 ms between checks.
    ''' </summary>
    Const SecondsForUSB As Short = 120

    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs)
        Try
            ' Subscribed first so the database-loaded signal can set DBLoaded. InitialDBsAreLoaded
            ' removes this handler again after the first signal.
            AddHandler modCommonAPI_model.InitialDBLoaded, AddressOf InitialDBsAreLoaded

            ' The combo must be filled before SelectedIndex is set, so that index 0 selects the
            ' "Other modules..." placeholder. That entry matches no Case in MinorModulesOpen and
            ' opens nothing.
            LoadupMinorCombo()
            cmbModules.SelectedIndex = 0
            OptionsWPF.OptionsAPI.Initiate(clspnwmodel.CommonInfo("OptionsIniPath"), clspnwmodel.CommonInfo("version"))

            ' A non-empty name in variables.FiletoOpen is opened straight away through the helper.
            ' An empty string skips this step.
            If variables.FiletoOpen <> "" Then
                Varinfront.OpenFile(variables.FiletoOpen)
            End If

            'Timer to check existence of usb device during program execution

            If GlobalProperties.Trialmode = False Then
                ' The periodic USB check runs only outside trial mode and only when the licence
                ' type value is 1. For every other case the timer is never started, so
                ' timerUSB_Elapsed never fires.
                If LicenceTypes.modTypeChecks.LicenceTypeValue = 1 Then
                    timerUSB.Interval = SecondsForUSB * 1000   'wait 2 minutes to check for usb
                    timerUSB.AutoReset = True                  'run repeatedly
                    timerUSB.Start()
                End If
            End If

            'Control network checkout menu items
            If LicenceTypes.modTypeChecks.LicenceTypeValue = 5 Or LicenceTypes.modTypeChecks.LicenceTypeValue = 8 Then
                'Show the menu
                mnuNetwork.Visibility = Visibility.Visible
                mnuCheckOutLicence.Visibility = Visibility.Visible
                mnuReturnCheckOutLicence.Visibility = Visibility.Visible
                ' The checkout-completed handler is attached only for types 5 and 8. In every
                ' other case CheckoutCompleted is never wired up.
                AddHandler variables.aLicence.NetworkCheckoutDone, AddressOf CheckoutCompleted
            Else
                mnuCheckOutLicence.Visibility = Visibility.Collapsed
                mnuReturnCheckOutLicence.Visibility = Visibility.Collapsed
                mnuNetwork.Visibility = Visibility.Collapsed
            End If

            'hide/disable one of the network menu items
            If LicenceTypes.modTypeChecks.LicenceTypeValue = 5 Then 'network single licence, check out available
                ' For types 5 and 8, exactly one of the two checkout items is enabled.
                ' CheckoutCompleted and mnuReturnCheckOutLicence_Click later swap them.
                mnuCheckOutLicence.IsEnabled = True
                mnuReturnCheckOutLicence.IsEnabled = False
            ElseIf LicenceTypes.modTypeChecks.LicenceTypeValue = 8 Then 'network licence, check out completed
                mnuCheckOutLicence.IsEnabled = False
                mnuReturnCheckOutLicence.IsEnabled = True
            End If

        Catch ex As Exception
            ' A failure in any load step skips the steps after it. For example, an exception in
            ' OptionsAPI.Initiate means no file is opened, no timer is started and the licence
            ' menus stay as they were.
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Starts as False. The DBLoaded guards in TiploadOpen_Click and btnProfiler_Click therefore
    ''' block until InitialDBLoaded has been raised.
    ''' </summary>
    Private DBLoaded As Boolean = False
    ''' <summary>
    ''' Runs once in effect: removing the handler before setting the flag means later raises of
    ''' InitialDBLoaded no longer reach this window.
    ''' </summary>
    Private Sub InitialDBsAreLoaded()
        Try
            RemoveHandler modCommonAPI_model.InitialDBLoaded, AddressOf InitialDBsAreLoaded
            DBLoaded = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' The order here is the order the user sees. MinorModulesOpen matches entries by their text,
    ''' so a label changed here must also be changed in the matching Case.
    ''' </summary>
    Private Sub LoadupMinorCombo()
        Try
            With cmbModules
                .Items.Add("Other modules...")
                .Items.Add("Sag Tension Module")
                ' The non-linear entry needs all three conditions: metric units, the "non linear"
                ' key in the licence values, and the value "yes". ContainsKey is checked first, so
                ' a licence without the key simply leaves the entry out.
                If clspnwmodel.Metric Then
                    If clsGlobalProperties.LicenceFileValues.ContainsKey("non linear") Then
                        If clsGlobalProperties.LicenceFileValues.Item("non linear") = "yes" Then
                            .Items.Add("Sag Tension Module (non-linear)")
                        End If
                    End If
                End If
                .Items.Add("Conductor Spacing")
                .Items.Add("Pole Foundations")
                .Items.Add("Dynamic Deflection")
                .Items.Add("Static Deflection")
                .Items.Add("Crossarm Strength")
                .Items.Add("Sag Calculator")
                .Items.Add("RS/MES Calculator")
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, Reflection.Assembly.GetExecutingAssembly.GetName.Name & ":" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub MainWindow_Initialized(sender As Object, e As EventArgs) Handles Me.Initialized
        Try

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, Reflection.Assembly.GetExecutingAssembly.GetName.Name & ":" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Each tick asks for the USB licence. Any non-empty string counts as found and nothing
    ''' happens. An empty string shows a critical message, and End then terminates the process at
    ''' once.
    ''' </summary>
    Private Sub timerUSB_Elapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs) Handles timerUSB.Elapsed
        Try
            Dim s As String
            s = LicenceTypes.modTypeChecks.USBLicence()
            If s <> "" Then
            Else
                MsgBox("A valid portable licence cannot be found." & ControlChars.NewLine &
                       "The program will now terminate.", MsgBoxStyle.Critical, "Licencing")
                End
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Timer")
        End Try
    End Sub

    ''' <summary>
    ''' Ignored until the initial databases have loaded. The dot is shown before the helper opens
    ''' the tipload module.
    ''' </summary>
    Private Sub TiploadOpen_Click(sender As Object, e As RoutedEventArgs)
        If DBLoaded = False Then Exit Sub

        'Start tipload wpf window
        Me.ShowDot()
        VarInFront.OpenTiploadModule()

    End Sub

    Private Sub DBopen_Click(sender As Object, e As RoutedEventArgs)
        ' ShowDialog is modal, so the front window is blocked until the database window closes.
        ' The other module launches here use modeless Show.
        Dim UI As New DatabaseUI_WPF.DBUI(apiModel)
        UI.ShowDialog()
    End Sub

    Private Sub btnPoleStrength_Click(sender As Object, e As RoutedEventArgs) Handles btnPoleStrength.Click
        Dim PoleStrengthWindow As New PoleStrength.PoleStrengthWPF(apiModel)
        PoleStrengthWindow.Show()
    End Sub

    ''' <summary>
    ''' Opening happens when the drop-down closes, using whatever text is selected at that moment,
    ''' not when the selection changes.
    ''' </summary>
    Private Sub cmbModules_DropDownClosed(sender As Object, e As EventArgs)
        MinorModulesOpen()
    End Sub

    Private Sub MinorModulesOpen()

        Try

            ' Text that matches no Case, such as the placeholder, falls through and nothing opens.
            Select Case cmbModules.Text

                Case "Sag Tension Module"
                    ' In imperial units this entry opens the non-linear module instead, with an
                    ' MES of 1000. The explicit non-linear entry uses 100.
                    If clspnwmodel.Metric = True Then
                        Dim aSagModule = New SagTensionTemperature.SagTension(apiModel)
                        aSagModule.Show()
                    Else
                        OpenNonLinearSag(1000, False, False)
                    End If

                Case "Sag Tension Module (non-linear)"
                    OpenNonLinearSag(100, False, False)

                Case "RS/MES Calculator"
                    Dim aMES = New MEScalc.MEScalc
                    aMES.Show()

                Case "Pole Foundations"
                    Dim foundations = New PoleFoundations.PoleFoundations()
                    ' The module's shared values are filled in after the window object is
                    ' constructed but before Show.
                    PoleFoundations.modValues.sVers = My.Application.Info.Version.ToString
                    PoleFoundations.modValues.Length = clspnwmodel.GetPnWOpt("poles", "defaultpolelen", CSng(11))
                    ' Sunk is length × sinka + sinkb, rounded to 2 places. With the values passed
                    ' as third arguments, 11 × 0.1 + 0.6 = 1.7.
                    PoleFoundations.modValues.Sunk = Math.Round(PoleFoundations.modValues.Length * clspnwmodel.GetPnWOpt("poles", "sinka", CSng(0.1)) + clspnwmodel.GetPnWOpt("poles", "sinkb", CSng(0.6)), 2)
                    PoleFoundations.modValues.DefPoleDiam = clspnwmodel.GetPnWOpt("poles", "defpolediam", CSng(2.5))
                    PoleFoundations.modValues.SoilsTable = clspnwmodel.Soil_table
                    foundations.Show()

                Case "Sag Calculator"
                    Dim aSag = New CalcSagFromField.SagCalc
                    aSag.Show()

                Case "Conductor Spacing"

                    Dim aConductorSpacing = New ConductorSpacing.conductorSpacing(apiModel)
                    aConductorSpacing.Show()

                Case "Dynamic Deflection"
                    ' Dynamic Deflection, Crossarm Strength and Static Deflection are refused in
                    ' trial mode with a message. Exit Sub leaves before any window is created.
                    If GlobalProperties.Trialmode Then
                        MsgBox("This module is not available in trial mode", MsgBoxStyle.Information, "Poles 'n' Wires")
                        Exit Sub
                    End If
                    Dim aDynamicDeflection = New DynamicDeflection.UI(_api)
                    aDynamicDeflection.Show()
                Case "Crossarm Strength"
                    If GlobalProperties.Trialmode Then
                        MsgBox("This module is not available in trial mode", MsgBoxStyle.Information, "Poles 'n' Wires")
                        Exit Sub
                    End If
                    Dim aCrossarm = New Crossarms.CrossarmCalculator(_api)
                    aCrossarm.Show()
                Case "Static Deflection"
                    If GlobalProperties.Trialmode Then
                        MsgBox("This module is not available in trial mode", MsgBoxStyle.Information, "Poles 'n' Wires")
                        Exit Sub
                    End If
                    Dim aStaticDeflection = New PoleDeflection.Deflection(True)
                    aStaticDeflection.Show()
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & ":" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' DefMES becomes the module's MES, InclinedFt is reset to 0 and the units follow
    ''' clspnwmodel.Metric. Both callers in this window pass False for UseForSegment and
    ''' ShowAsDialog.
    ''' </summary>
    Private Sub OpenNonLinearSag(DefMES As Single, UseForSegment As Boolean, ShowAsDialog As Boolean)
        Try
            ' The licence must hold "yes" under "non linear" (case-insensitive). Otherwise a
            ' message is shown and nothing opens.
            If clsGlobalProperties.LicenceFileValues.Item("non linear") = "yes" Then
                Dim afrmNonLinear = New clsCTConn.clsCT1(GlobalProperties.Trialmode, apiModel)
                afrmNonLinear.MES = DefMES
                afrmNonLinear.InclinedFt = 0
                afrmNonLinear.UseForSegment = UseForSegment
                afrmNonLinear.MetricInterface = clspnwmodel.Metric
                afrmNonLinear.ShowTheUI(ShowAsDialog)
            Else
                MsgBox("Your licence is not valid to access this module", MsgBoxStyle.Information, "Non-linear Sag Module")
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, Reflection.Assembly.GetExecutingAssembly.GetName.Name & ":" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same DBLoaded guard as TiploadOpen_Click. An empty name is passed to OpenProfile.
    ''' </summary>
    Private Sub btnProfiler_Click(sender As Object, e As RoutedEventArgs) Handles btnProfiler.Click
        Try
            If DBLoaded = False Then Exit Sub
            Me.ShowDot()
            VarInFront.OpenProfile("")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, Reflection.Assembly.GetExecutingAssembly.GetName.Name & ":" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Only this method touches cDBok, so once made visible the marker stays visible.
    ''' </summary>
    Private Sub ShowDot()
        cDBok.Visibility = Visibility.Visible
    End Sub

    Private Sub btnStringingTables_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' The instance is only constructed, not shown, so any window it has must come from its
            ' constructor.
            Dim x As New clsStringTables.StringingTables(apiModel)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub btnStayCalc_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim x As New cls2Stays.frmStaysModule
            x.Show()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub PoleData_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' Each import menu item builds a fresh clsImportToDB on the shared model. Poles and
            ' conductors go through separate methods.
            Dim toImport As New clsImportToDB(apiModel)
            toImport.ImportPoles()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub ConductorData_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim toImport As New clsImportToDB(apiModel)
            toImport.ImportConductors()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub mnuSettings_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim currentOptions = "" 'not used for now
            ' ReloadAndResetOptions runs only after Display returns, so the options are reloaded
            ' after the settings dialog.
            OptionsWPF.OptionsAPI.Display(currentOptions, False)
            modCommonAPI_model.ReloadAndResetOptions()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try

    End Sub

    Private Sub mnuSaveOptions_Click(sender As Object, e As RoutedEventArgs)
        'Save current options from poleswires.ini to a separate ini file 
       
        Try
            Dim FilenameToSave As String = ""
            Dim reader = New iniReader.Inireader(clspnwmodel.CommonInfo("optionsinipath"))

            Dim Dialog As New Microsoft.Win32.SaveFileDialog

            With Dialog
                .OverwritePrompt = True
                .Filter = "Options file (*.ini)|*.ini"
                .FileName = ""
                ' After a file is picked, three steps follow in order: the save date is stamped
                ' with SetPnWOpt, the file at polesnwiresinipath is copied over the chosen path,
                ' and the choice is recorded in the misc section of the options ini. The copy is
                ' allowed to overwrite, which matches OverwritePrompt.
                If .ShowDialog = True Then
                    FilenameToSave = .FileName
                    clspnwmodel.SetPnWOpt("options_saved", "date", Now.ToString)
                    File.Copy(clspnwmodel.CommonInfo("polesnwiresinipath"), FilenameToSave, True)
                    ' For D:\opts\site.ini, "site" is stored as currentoptionsfile and the full
                    ' path as currentoptionsfilepath.
                    Dim s As String = IO.Path.GetFileNameWithoutExtension(FilenameToSave)
                    reader.Write("misc", "currentoptionsfile", s)
                    reader.Write("misc", "currentoptionsfilepath", FilenameToSave)
                    MsgBox("Options file has been saved", MsgBoxStyle.Information, "Options")
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Cancelling the dialog leaves s empty and does nothing. The chosen path goes unchanged to the
    ''' helper.
    ''' </summary>
    Private Sub mnuLoadOptions_Click(sender As Object, e As RoutedEventArgs)
        Dim s As String = ""

        Try
            Dim Dialog As New Microsoft.Win32.OpenFileDialog
            With Dialog
                .Filter = "Options file (*.ini)|*.ini"
                .FileName = ""
                If .ShowDialog = True Then
                    s = .FileName
                    VarInFront.LoadAnOptionFile(s)
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub mnuCheckForUpdate_Click(sender As Object, e As RoutedEventArgs)
      
        ' A message appears only when RunUpdateIfOneIsAvailable returns False. A True result
        ' produces no message here.
        If Start.RunUpdateIfOneIsAvailable() = False Then
            MsgBox("No update is available", MsgBoxStyle.Information, "Update")
        End If
    End Sub

    Private Sub mnuUserManual_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' The manual is looked for beside the executable. If the file is missing, the handler
            ' does nothing.
            Dim SelectedFile = My.Application.Info.DirectoryPath & "\" & "pnw7-manual.pdf"
            If File.Exists(SelectedFile) Then
                Dim info = New ProcessStartInfo
                ' The path is wrapped in double quotes so that spaces in the folder name do not
                ' split it.
                info.FileName = Chr(34) & SelectedFile & Chr(34)
                Process.Start(info)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub mnuSurvey2DXF_Click(sender As Object, e As RoutedEventArgs)
        Dim xls As New xls2dxf.xls2dxf
        Dim result As Boolean = xls.ConvertExcel()
    End Sub

    Private Sub mnuAbout_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim t As String
            ' A company name of "not set" selects the trial text, compared case-insensitively. The
            ' checkout line is added with vbCrLf, not Start.CR, and only when the licence values
            ' contain "checkout_end_date".
            If Start.sCompanyName = "not set" Then
                'trial licence
                t = Join({"Poles 'n' Wires 7",
                          "Version " & My.Application.Info.Version.ToString(),
                          "TRIAL LICENCE"},
                          Start.CR)
            Else
                t = Join({"Poles 'n' Wires 7",
                          "Version " & My.Application.Info.Version.ToString(),
                          "Licenced to " & Start.sCompanyName,
                          "Serial no. " & Start.sSerialNo,
                          "Annual support expires on " & PNWCommon.Util.LicenceFileValues("asdate")},
                          Start.CR)
                If PNWCommon.Util.LicenceFileValues.Contains("checkout_end_date") Then
                    t &= vbCrLf & "Checked out licence expires " & PNWCommon.Util.LicenceFileValues("checkout_end_date")
                End If
            End If
            MsgBox(t, MsgBoxStyle.Information, "Poles 'n' Wires")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub mnuEmailSupport_Click(sender As Object, e As RoutedEventArgs)
       VarinFront.SendEmailToSupport()
    End Sub

    Private Sub mnuExit_Click(sender As Object, e As RoutedEventArgs)
        Me.Close()
    End Sub

    Private Sub mnuWPFprofiler_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim newProfiler As Profiler_WPF.Profiler = New Profiler_WPF.Profiler(apiModel, Start.sSerialNo, GlobalProperties.Trialmode)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try

    End Sub

    Private Sub mnuBatchTip_Click(sender As Object, e As RoutedEventArgs)
        Dim aBatch = New batchtipload.frmBatchTip(apiModel)
        aBatch.Show()
    End Sub

    Private Sub mnuOpenFront_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' This handler checks PNWCommon.modVarious.TrialMode, not the
            ' GlobalProperties.Trialmode flag tested elsewhere in this window.
            If PNWCommon.modVarious.TrialMode Then
                MsgBox("This function is not available in Trial mode", MsgBoxStyle.Information, "Trial")
            Else

                'Open file dialog to open a file
                Dim openDialog As New System.Windows.Forms.OpenFileDialog
                With openDialog
                    ' The .pnwx filter comes first, so it is the one selected when the dialog
                    ' opens. CheckFileExists rejects names that do not exist before OK is
                    ' returned.
                    .Filter = "Version 7 file (*.pnwx)|*.pnwx|Version 6 file (*.pnw)|*.pnw"
                    .FileName = ""
                    .CheckFileExists = True
                    Dim result As System.Windows.Forms.DialogResult = .ShowDialog()
                    If result = System.Windows.Forms.DialogResult.OK Then
                        VarInFront.OpenFile(.FileName)
                    End If

                End With

            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub frmFront_StateChanged(sender As Object, e As EventArgs)
        Try
            'minimise child documents if the parent window is set to minimised
            Select Case Me.WindowState
                Case WindowState.Minimized
                    ' Application.Current.Windows also contains this window, so it is set to
                    ' Minimized too, which it already is.
                    For Each w As Window In Application.Current.Windows
                        w.WindowState = WindowState.Minimized
                    Next
                ' Both Maximized and Normal on this window set every other window to
                ' Normal.
                Case WindowState.Maximized, WindowState.Normal
                    For Each w As Window In Application.Current.Windows
                        ' This window is skipped here so that restoring or maximising it is not
                        ' overridden. The other windows are restored, never maximised.
                        If w IsNot Me Then w.WindowState = WindowState.Normal
                    Next
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Closing runs before Closed, so the other windows have already been asked to close by the
    ''' time frmFront_Closed shuts the application down.
    ''' </summary>
    Private Sub frmFrontWindow_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
        Handles Me.Closing

        'Close all other windows when this window is closed
        CloseAllWindows()
    End Sub

    Private Sub CloseAllWindows()
        Try
            ' The loop runs from the last index down because each Close removes a window from the
            ' collection. A forward loop would have its indices shift.
            For i = Application.Current.Windows.Count - 1 To 0 Step -1
                ' Any window whose Title equals this one's is skipped, this window included. An
                ' exception in any Close ends the loop silently.
                If Application.Current.Windows(i).Title = Me.Title Then
                Else
                    Application.Current.Windows(i).Close() ' closes the Window object at index i
                End If
            Next i

        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Shutdown ends the application even if a window skipped by CloseAllWindows is still open.
    ''' </summary>
    Private Sub frmFront_Closed(sender As Object, e As EventArgs)
        'shut app down
        Application.Current.Shutdown()
    End Sub

    Private Sub mnuCheckOutLicence_Click(sender As Object, e As RoutedEventArgs)
        Try
        ' An empty string is passed. Success is reported afterwards through the
        ' NetworkCheckoutDone event to CheckoutCompleted, not by this call.
        variables.aLicence.RequestCheckOutLicence("")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & ":" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when System.Net.Mail.MailAddress accepts the string. Any exception, including
    ''' one for null or empty input, returns False.
    ''' </summary>
    Private Function IsValidEmail(s As String) As Boolean
        Try
            Dim addr = New System.Net.Mail.MailAddress(s)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs when the licence object raises NetworkCheckoutDone. It switches the menu items to the
    ''' checked-out state, the same state Window_Loaded sets for type 8.
    ''' </summary>
    Private Sub CheckoutCompleted()
        'A licence file has been checked out
        Try
        Dim msg As String = "A network licence has been checked out." & vbCrLf
        msg += "Close and restart Poles 'n' Wires to activate" & vbCrLf
        msg += "the licence."
        MsgBox(msg, MsgBoxStyle.Information, "Licence")
            mnuCheckOutLicence.IsEnabled = False
            mnuReturnCheckOutLicence.IsEnabled = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & ":" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub mnuReturnCheckOutLicence_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' The licence file is reset first, and the menus then return to the type 5 state. If
            ' the reset throws, control jumps to Catch and the menus stay unchanged.
            LicenceTypes.modTypeChecks.ResetNetworkLicenceFile()
            mnuCheckOutLicence.IsEnabled = True
            mnuReturnCheckOutLicence.IsEnabled = False
            MsgBox("Checked out licence has been cancelled." & vbCrLf & "Close and restart Poles 'n' Wires", MsgBoxStyle.Information, "Licence")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & ":" & System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub
End Class
