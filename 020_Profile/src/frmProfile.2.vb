' Runs the profile editor window's lifecycle. On load it reads options, builds the in-memory
' tables, creates and zooms the drawing window, registers mouse, erase, zoom and grip callbacks,
' starts the auto-backup timer, and fills spacing rules from a spreadsheet and conductor names
' from an XML file. Dropping a file opens it through OpenXML or Openv6, chosen by its extension.
' Closing offers to save when ground or pole rows exist, then closes the related editor forms,
' clears ProfOpen and deletes the drawing and its window. Option Compare Text makes the string
' tests below case-insensitive.
Option Compare Text
Imports PnWAPI.clsPnWAPI
Imports PNWCommon.Util
Imports PnWAPI.LoadMod
Imports PNWCommon.CommonData
Imports Excel = Microsoft.Office.Interop.Excel


Partial Public Class frmProfile
    Inherits System.Windows.Forms.Form

    Public WithEvents m_MruList As PNWCommon.MruList

    Private Sub frmProfile_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim mystring() As String
            mystring = e.Data.GetData(DataFormats.FileDrop)
            ' Only the first dropped file is used. Text after the last dot is compared, so
            ' "line.PNWX" goes to OpenXML. Any other extension goes to Openv6, as does a name with
            ' no dot, because LastIndexOf returns -1 and the whole name is then compared.
            If mystring(0).Substring(mystring(0).LastIndexOf(".") + 1) = "pnwx" Then
                OpenXML(mystring(0))
            Else
                Openv6(mystring(0))
            End If
        End If
    End Sub

    Private Sub frmProfile_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter

        ' Only file drops are accepted. Other data leaves Effect at None, so DragDrop is not
        ' raised for it.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All
        End If

    End Sub

    Private Sub frmProfile_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim f As Form
            Dim mRes As MsgBoxResult

            'prompt to save a profile
            If dt_gnd.Rows.Count > 0 Or dt_profpoles.Rows.Count > 0 Then
                ' Yes saves with an empty path argument, No closes without saving, and Cancel sets
                ' e.Cancel, which keeps the form open and skips all of the cleanup below.
                mRes = MsgBox("Do you want to save this profile?", MsgBoxStyle.YesNoCancel, "Profile")
                Select Case mRes
                    Case MsgBoxResult.Yes
                        SaveFile("")
                    Case MsgBoxResult.No
                    Case MsgBoxResult.Cancel
                        e.Cancel = True
                End Select
            End If

            If e.Cancel = False Then
                'close all profiler forms 
                Dim fsc As New FormCollection
                fsc = Application.OpenForms()
                ' The loop walks from the last open form down to index 0. Closing a form removes
                ' it from OpenForms, so counting down keeps the forms not yet visited at their
                ' indices. With 3 forms, items 2, 1 and 0 are checked in turn.
                Dim i As Int16 = CShort(fsc.Count)
                Do While i >= 1
                    f = fsc.Item(i - 1)

                    ' Under Option Compare Text these names match regardless of case.
                    If f.Name = "frmsegment" OrElse f.Name = "frmground" OrElse f.Name = "frmnewprof" OrElse f.Name = "frmpoles" OrElse f.Name = "frmtables" Then
                        Debug.Print("closing " & f.Name)
                        f.Close()
                    End If
                    i += -1
                Loop

                ProfOpen = False

                'delete drawing window
                DeleteDrawing(hLcDrw)
                DeleteWindow(hLcWnd)
                'reset import flag
                ImportFlag = False
            End If
        Catch ex As Exception
            ErrMess("closing", ex)
        End Try
    End Sub

    Private Sub frmProfile_GotFocus(sender As Object, e As System.EventArgs) Handles Me.GotFocus

        ' Registers the stored mouse-move delegate with the drawing layer again each time this
        ' form regains focus.
        OnEventMouseMove(Common_Variables.EventMouseMove)

    End Sub
    Public Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try

            SetFonts(Me)

            ProjTitle = ""

            Me.Icon = api.FormIcon
            m_MruList = New PNWCommon.MruList(APP_NAME, FileToolStripMenuItem, 10)

            ' The returned option is converted to Boolean by the If. With no stored value, the
            ' default "False" leaves UseStress off.
            If api.GetPnWOpt("misc", "stressstrain", CStr(False)) Then
                UseStress = True

            Else
                UseStress = False

            End If

            'create conductor schedules defs
            CondsDB = New Collection
            'create structures list
            StructuresDB = New Collection
            'create Database tables in memory
            CreateDBTables()

            'db tables
            tTipTable = api.TipTable



            'niveau de zoom
            Common_Variables.Vs = api.GetPnWOpt("profiler", "vertscaling", "10")

            LoadDBTables()
            'ground type
            gndType = 1

            'create drawing
            CreateDwg()
            'stretch data
            ResetDwg()
            'refresh window
            DrawPic(Nothing, "")
            'zoom extent
            WndExeCommand(hLcWnd, 403, 0)

            'event on data change
            DataEvents()


            ' The delegate is kept in a field rather than a local, so it stays referenced for as
            ' long as it is registered.
            eventmvd = AddressOf EntMoved
            OnEventGripMove(eventmvd)


            Me.Show()

            'call auto save routine
            timBackup.Interval = CInt(api.GetPnWOpt("profiler", "backupinterval", "10")) * 60000
            timBackup.Start()
            'reset flag
            ImportFlag = False
            'rules on spacings
            If dtConstrRules.Columns.Count < 1 Then
                ' On first load the rule schema is built as subcct and supercct (strings) and
                ' spacing (Single). Later loads find the columns already present and only clear
                ' the rows, so no duplicate column is added.
                Dim dtc As New DataColumn
                dtc.ColumnName = "subcct"
                dtc.DataType = GetType(System.String)


                dtConstrRules.Columns.Add(dtc)
                dtc = New DataColumn
                dtc.ColumnName = "supercct"
                dtc.DataType = GetType(System.String)
                dtConstrRules.Columns.Add(dtc)
                dtc = New DataColumn
                dtc.ColumnName = "spacing"
                dtc.DataType = GetType(System.Single)
                dtConstrRules.Columns.Add(dtc)

            Else
                dtConstrRules.Rows.Clear()
            End If

            'load rule file to datatable
            If ConstrDB.Count > 0 Then
                Dim RuleFile As String
                RuleFile = api.GetPnWOpt("profiler", "rulesfile", "")
                If RuleFile.Length > 0 Then
                    Dim myConnection As System.Data.OleDb.OleDbConnection = Nothing
                    Try
                        ' The ACE OLE DB provider reads the workbook. HDR=YES treats the first row
                        ' as headers, and IMEX=1 reads mixed-type columns as text.
                        myConnection = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.ace.OLEDB.12.0;Data Source=" + RuleFile _
                                + ";Extended Properties='Excel 12.0;IMEX=1;HDR=YES;'")

                        myConnection.Open()

                        Dim myCommand As New System.Data.OleDb.OleDbDataAdapter("select * from [A1:z2000]", myConnection)
                        Dim myDataSet As New System.Data.DataSet
                        myCommand.Fill(myDataSet)
                        Dim r As DataRow, rc As DataRow
                        For Each r In myDataSet.Tables(0).Rows
                            rc = dtConstrRules.NewRow
                            Dim i As Int16 = 0

                            ' The first three sheet columns are copied by position into subcct,
                            ' supercct and spacing, and their header names are ignored. A sheet
                            ' with fewer than three columns throws here, which is reported by the
                            ' Catch below. Rows already added stay in the table.
                            For i = 0 To 2
                                rc(i) = r.Item(i)

                            Next
                            dtConstrRules.Rows.Add(rc)
                        Next

                        myConnection.Close()


                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Information, "Load rules file")
                    Finally
                        ' The connection is disposed whether the read succeeded or failed. On
                        ' success it has already been closed above.
                        If myConnection IsNot Nothing Then myConnection.Dispose()
                    End Try
                End If

            End If

            'Developer's mode
            If api.GetPnWOpt("misc", "debugmode", "no") = "yes" Then
                ShowTablesToolStripMenuItem.Visible = True
            End If
            'populate tension data from FHS
            If UseStress = True Then
                Dim dtt As New DataTable
                Dim FileName As String = ""
                Dim r As DataRow
                Dim fullPath As String = Environment.GetFolderPath _
                    (Environment.SpecialFolder.CommonApplicationData) & "\SylaVia\polesnwires"
                FileName = fullPath + "\wirefilesdata.xml"
                ' A missing or unreadable file throws to the outer Catch. Because this runs last,
                ' the rest of the load has already completed. Each row adds one conductor name to
                ' USConds.
                dtt.ReadXml(FileName)
                For Each r In dtt.Rows
                    USConds.Add(r("ConcantenatedConductorName"))
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Load")
        End Try
    End Sub

    Private Sub DataEvents()

        ' Each handler is stored in a field and then passed to its matching registration call. The
        ' mouse-move delegate is kept in Common_Variables so that GotFocus can register the same
        ' instance again.
        Common_Variables.EventMouseMove = AddressOf ProcMouseMove
        OnEventMouseMove(Common_Variables.EventMouseMove)

        EventMouseDown = AddressOf ProcMouseDown
        OnEventMouseDown(EventMouseDown)

        EventMouseDblClick = AddressOf ProcMouseDblclick
        OnEventMouseDblClk(EventMouseDblClick)

        Common_Variables.EventEntErase = AddressOf ProcEntErase
        OnEventEntErase(Common_Variables.EventEntErase)

        EventZmd = AddressOf ProcZmd
        OnEventZoom(EventZmd)


    End Sub


End Class
