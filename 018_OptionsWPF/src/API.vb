' Loads two INI files and a JSON layout embedded as a resource, builds the options window's tabs
' from that layout, stages edits in SaveData and writes them back to the INI files, and renders
' the same layout as a report section. Initiate must run first, because it fills OptionsIni,
' IniFiles and JSONOptions, which Display, Save and GetOptRep all read. Display rebuilds the tabs
' and empties SaveData each time the window opens. Save flushes SaveData into the INI file named
' by its outer key and then empties it. DynamicOptions supplies choice lists of value and label
' pairs, used by the report and, through Controls.Section, by the window.
Option Compare Text
Imports PNWCommon
Imports clsPnWAPI = PnWAPI.clsPnWAPI
Imports PNWReports.Structures
Imports System.Windows.Documents

Public Module API
    ''' <summary>
    ''' Keyed "options" and "polesnwires"; SaveData's outer keys and the first element of each
    ''' field's "ini" pair must be one of these.
    ''' </summary>
    Friend IniFiles As New Dictionary(Of String, IniReader)
    Private OptionsIni, PolesnwiresIni As IniReader
    ''' <summary>
    ''' The outer key selects the IniFiles entry; the middle key, the inner key and the value are
    ''' handed to SetIniOption in that order.
    ''' </summary>
    Friend SaveData As Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, String)))
    Friend Form As New OptionsPage
    ''' <summary>
    ''' Deserialized by JavaScriptSerializer into nested dictionaries and arrays, and read
    ''' late-bound by key.
    ''' </summary>
    Private JSONOptions As Object
    Friend OptionsStyles As New PNWCommon.StylesDict.PNWStylesDict("OptionsWPF;component/Styles.xaml")
    ''' <summary>
    ''' Maps each section id to its tab index; it stays Nothing until the first Display.
    ''' </summary>
    Private TabNames As Dictionary(Of String, Integer)
    Private PNWVersion As String

    Public Sub Initiate(Options As Dictionary(Of String, Object))
        Try
            ' The working directory supplies default INI locations when Options lacks the path
            ' keys.
            Dim Path As String = IO.Directory.GetCurrentDirectory & "\"
            ' Lets the WPF window receive keyboard input when hosted from a Windows Forms
            ' application.
            Integration.ElementHost.EnableModelessKeyboardInterop(Form)

            OptionsIni = New IniReader(GetDictOption(Options, "OptionsIniPath", Path & "options.ini"))
            PolesnwiresIni = New IniReader(GetDictOption(Options, "PolesnwiresIniPath", Path & "polesnwires.ini"))
            IniFiles("options") = OptionsIni
            IniFiles("polesnwires") = PolesnwiresIni
            PNWVersion = GetDictOption(Options, "version", "")

            Dim ostream = Windows.Application.GetResourceStream(New Uri("OptionsWPF;component/options.json", UriKind.Relative))
            Using reader = New IO.StreamReader(ostream.Stream)
                JSONOptions = New System.Web.Script.Serialization.JavaScriptSerializer().DeserializeObject(reader.ReadToEnd())
            End Using
        Catch ex As Exception
            MsgBox("Error in Options.Initiate" & vbCrLf & ex.ToString, vbExclamation, "Options")
        End Try
    End Sub

    ''' <summary>
    ''' If the window is already open, only the tab selection changes; otherwise the tabs are
    ''' rebuilt from JSONOptions before the window is shown.
    ''' </summary>
    Public Sub Display(Optional ByRef WhichTab As String = "", Optional modal As Boolean = False)
        Try
            If Form.IsVisible Then
                If WhichTab <> "" And TabNames.ContainsKey(WhichTab) Then
                    Form.TabControl.SelectedIndex = TabNames(WhichTab)
                End If
            Else
                PNWCommon.StylesDict.Styles = OptionsStyles
                Form.TabControl.Items.Clear()
                TabNames = New Dictionary(Of String, Integer)

                For Each TabDef In JSONOptions("sections")
                    Form.TabControl.Items.Add(Controls.Section(TabDef))
                    ' Count is read before Add, so each id maps to its tab's position; a repeated
                    ' id makes Add throw, and the catch reports it.
                    TabNames.Add(TabDef("id"), TabNames.Count)
                Next

                If WhichTab <> "" And TabNames.ContainsKey(WhichTab) Then
                    Form.TabControl.SelectedIndex = TabNames(WhichTab)
                End If
                ' Emptied before showing, so edits staged in an earlier session are dropped.
                SaveData = New Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, String)))
                Dim Title As String = OptionsIni.ReadString("misc", "currentoptionsfile")
                If Title.Length > 0 Then
                    ' For example, a stored "C:\sets\winter.ini" gives the title "Options -
                    ' winter".
                    Title = IO.Path.GetFileNameWithoutExtension(Title)
                    Form.Title = "Options - " & Title
                End If
                Form.ShowDialog()
            End If
        Catch ex As Exception
            MsgBox("Error in Options.Display" & vbCrLf & ex.ToString, vbExclamation, "Options")
        End Try
    End Sub

    ''' <summary>
    ''' Returns two-element arrays of stored value and display label; an unrecognised key gives an
    ''' empty Collection, and an error gives Nothing.
    ''' </summary>
    Friend Function DynamicOptions(key As String) As Collection
        Try
            Dim Options As New Collection
            Dim aPNWAPI = New clsPnWAPI

            Select Case key
                Case "srftype"
                    Dim srflist As Array = New SRF.clsSRF().GetSRFlist
                    ' Entries 1 through Length - 1 are offered, and each entry's position is its
                    ' stored value.
                    For index = 1 To srflist.Length - 1
                        Options.Add(New Object() {index, srflist(index)})
                    Next
                Case "icelist"
                    Dim icelist As New List(Of String)
                    Dim label As String
                    ' Reads icelabel1 to icelabel4 from the sagten section, skips empty labels and
                    ' puts "None" first.
                    For index As Short = 1 To 4 Step 1
                        label = aPNWAPI.GetPnWOpt("sagten", "icelabel" & (index).ToString, "")
                        If label.Length > 0 Then icelist.Add(label)
                    Next
                    Options.Add(New String() {"None", "None"})
                    For Each icelabel In icelist
                        Options.Add(New String() {icelabel, icelabel})
                    Next
                Case "conductors"
                    ' The blank first entry allows no conductor to be chosen.
                    Options.Add(New String() {"", ""})
                    For Each conductor In clsPnWAPI.CondDB
                        Options.Add(New Object() {conductor.code, conductor.code})
                    Next
                Case "workingset"
                    Options.Add(New String() {"", ""})
                    Dim sets As New DataTable
                    sets.Columns.Add("setnames")
                    Dim list As New List(Of String)

                    list = aPNWAPI.WorkingSetList
                    ' If the working set list is Nothing or empty, only the blank entry is
                    ' offered.
                    If Not IsNothing(list) AndAlso list.Count > 0 Then
                        list.Sort()
                        For Each set1 In list
                            Options.Add(New String() {set1, set1})
                        Next
                    End If
            End Select
            Return Options
        Catch ex As Exception
            MsgBox("Error in Options.DynamicOptions" & vbCrLf & ex.ToString, vbExclamation, "Options")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Writes every staged value, then optionally asks whether to copy the result into the
    ''' currently loaded option set file.
    ''' </summary>
    Friend Sub Save(Optional ShowMsg As Boolean = True)
        Try
            For Each IniSection In SaveData
                For Each Field In IniSection.Value
                    For Each Opt In Field.Value
                        SetIniOption(IniFiles(IniSection.Key), Field.Key, Opt.Key, Opt.Value)
                    Next
                Next
            Next
            ' Reached only after every write succeeds, because a throwing write jumps straight to
            ' the catch.
            SaveData = New Dictionary(Of String, Dictionary(Of String, Dictionary(Of String, String)))
            If ShowMsg Then
                MsgBox("Options have been saved", vbInformation, "Options")
                ' The INI file is reopened from the path held in clsPnWAPI.Options, so the current
                ' option set name is read from the file's contents.
                Dim optini = New IniReader(PnWAPI.clsPnWAPI.Options.Item("optionsinipath"))
                Dim currentoptionsfile As String = optini.ReadString("misc", "currentoptionsfile", "")
                If currentoptionsfile.Length > 0 Then
                    Dim currentoptionsfilepath As String = optini.ReadString("misc", "currentoptionsfilepath", "")
                    Select Case MsgBox("Do you also want to save the changes to the saved option set " & currentoptionsfile & vbCrLf & currentoptionsfilepath, MsgBoxStyle.YesNo, "Save options")
                        Case vbYes
                            Dim saveoptions = New frmOptsSave
                            saveoptions.aFile = currentoptionsfilepath
                            ' The save dialog starts with the stored file path, so it overwrites
                            ' that option set.
                            saveoptions.ShowDialog()
                        Case vbNo
                    End Select
                End If

            End If
        Catch ex As Exception
            MsgBox("Error in Options.Save" & vbCrLf & ex.ToString, vbExclamation, "Options")
        End Try
    End Sub

    Friend Sub SaveAs(Optional aFile As String = "")
        Try
            Save(False)
            ' Pending changes remain only when a write failed; Save has already shown the error.
            If SaveData IsNot Nothing AndAlso SaveData.Count > 0 Then Exit Sub
            ' Unlike Save, this opens the dialog with no preset file.
            Dim saveoptions As New frmOptsSave
            saveoptions.ShowDialog()
        Catch eX As Exception
            MsgBox(eX.Message, vbInformation, "Save options as")
        End Try

    End Sub


    ''' <summary>
    ''' The section is tagged with the version passed to Initiate, and the page break is applied
    ''' before the content is filled in.
    ''' </summary>
    Public Function Report(Optional breakbefore As Boolean = False) As PNWReports.Structures.Section
        Try
            Dim result As New PNWReports.Structures.Section(PNWVersion)
            If breakbefore Then result.BreakPageBefore = True
            GetOptRep(result)
            Return result
        Catch ex As Exception
            MsgBox("Error in Options.Report" & vbCrLf & ex.ToString, vbExclamation, "Options")
            Return Nothing
        End Try
    End Function
    Public Sub GetOptRep(ByRef result As PNWReports.Structures.Section)
        Dim currentoptionsfile As String = OptionsIni.ReadString("misc", "currentoptionsfile")
        If currentoptionsfile.Length > 0 Then currentoptionsfile = " - " & IO.Path.GetFileNameWithoutExtension(currentoptionsfile)
        result.Add(ColumnSpan("Options" & currentoptionsfile, "subheader"))
        ' Each tab becomes a sub-subheading plus one table, with one heading for each titled
        ' subsection and one row for each option.
        For Each TabDef In JSONOptions("sections")
            result.Add(P(TabDef("title"), "subsubheader"))
            Dim table As New PNWCommon.FlowStructures.Table({2, 1})
            For Each SubTab In TabDef("subsections")
                If SubTab.containskey("title") AndAlso SubTab("title") <> "" Then table.AddHeading(SubTab("title"))
                For Each Field In SubTab("options")
                    ' The field's "ini" value is a pair: the IniFiles key and the section passed
                    ' to GetIniOption.
                    Dim value As String = GetIniOption(IniFiles(Field("ini")(0)), Field("ini")(1), Field("id"))

                    If Field("type") = "checkbox" Then
                        ' Only "0" reads as No; any other text, including an empty string, reads
                        ' as Yes.
                        value = If(value = "0", "No", "Yes")
                    ElseIf Field("type") = "radio" Then
                        Dim options As Object
                        ' A string names a DynamicOptions list, and anything else is an inline
                        ' list of value and label pairs.
                        If TypeOf Field("options") Is String Then
                            options = DynamicOptions(Field("options"))
                        Else
                            options = Field("options")
                        End If
                        For Each opt In options
                            ' Option Compare Text makes this match ignore case, and a value with
                            ' no matching entry is shown as stored; for example, a stored "1"
                            ' matches the srftype entry {1, label} because CStr(1) is "1".
                            If value = CStr(opt(0)) Then value = opt(1)
                        Next
                    End If

                    ' Both the description and the value turn "^2" into a superscript two and
                    ' "degC" into a degree sign followed by C, so "mm^2" prints as "mm²".
                    table.Add(New String() {Field("description").ToString.Replace("^2", Chr(178)).Replace("degC", Chr(176) & "C"), value.ToString.Replace("^2", Chr(178)).Replace("degC", Chr(176) & "C")})

                Next
            Next
            result.Add(table)

        Next
    End Sub
End Module
