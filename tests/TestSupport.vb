Imports System.Globalization
Imports System.Reflection
Imports NPOI.XSSF.UserModel

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Drives the program's modal dialogs from a timer, as a user would answer them.</summary>
Public Module Ui
    ''' <summary>Answers each modal window that opens while <paramref name="run"/> runs: the newest open
    ''' form that was not open before is handed to <paramref name="answer"/>, which closes it.</summary>
    Public Function Answering(answer As Action(Of Form), run As Action) As List(Of String)
        Dim seen As New List(Of String)
        Dim before As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 Dim newest = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) Not before.Contains(f) AndAlso f.Visible AndAlso f.Modal)
                                 If newest Is Nothing Then Return
                                 before.Add(newest)
                                 seen.Add(newest.Text & "|" & String.Join("|", AllControls(newest).Select(Function(c) c.Text)))
                                 answer(newest)
                             End Sub
        tmr.Start()
        Try
            run()
        Finally
            tmr.Stop()
            tmr.Dispose()
        End Try
        Return seen
    End Function

    ''' <summary>The text of a message box: Mono's box draws it and keeps it in a private field.</summary>
    Public Function MessageText(dlg As Form) As String
        Return CStr(dlg.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(dlg))
    End Function

    ''' <summary>Runs a job and gives "title|text" of each message box it shows; each window is answered by
    ''' <paramref name="answer"/>, OK when none is given.</summary>
    Public Function Told(run As Action, Optional answer As Action(Of Form) = Nothing) As List(Of String)
        Dim said As New List(Of String)
        Answering(Sub(d)
                      If MessageText(d) IsNot Nothing Then said.Add(d.Text & "|" & MessageText(d))
                      If answer Is Nothing Then Press(d, "OK") Else answer(d)
                  End Sub, run)
        Return said
    End Function

    ''' <summary>Closes a dialog by pressing the button whose text is given (OK, Yes, No, Cancel, ...).</summary>
    Public Sub Press(dlg As Form, buttonText As String)
        Dim btn = AllControls(dlg).OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = buttonText)
        If btn IsNot Nothing Then btn.PerformClick() Else dlg.Close()
    End Sub

    ''' <summary>Types a row into a grid's new row as a user does: each named cell made current, edited,
    ''' given its text and ended; then on to the next new row, as Tab or Enter does.</summary>
    Public Sub TypeRow(grid As DataGridView, ParamArray cellsAndTexts As String())
        grid.CurrentCell = grid.Rows(grid.NewRowIndex).Cells(cellsAndTexts(0))
        Dim row = grid.CurrentCell.RowIndex
        For i = 0 To cellsAndTexts.Length - 1 Step 2
            grid.CurrentCell = grid.Rows(row).Cells(cellsAndTexts(i))
            grid.BeginEdit(True)
            grid.EditingControl.Text = cellsAndTexts(i + 1)
            grid.NotifyCurrentCellDirty(True)
            grid.EndEdit()
        Next
        grid.CurrentCell = grid.Rows(grid.NewRowIndex).Cells(cellsAndTexts(0))
    End Sub

    ''' <summary>Types a text into a cell and presses a key, as a user does.</summary>
    Public Sub TypeThenPress(grid As DataGridView, row As Integer, cell As String, text As String, key As Keys)
        grid.CurrentCell = grid.Rows(row).Cells(cell)
        grid.BeginEdit(True)
        grid.EditingControl.Text = text
        grid.NotifyCurrentCellDirty(True)
        KeyDown(grid, key)
    End Sub

    ''' <summary>Presses a key in a grid that has the keyboard, as the keyboard does.</summary>
    Public Sub KeyDown(grid As DataGridView, key As Keys)
        GetType(DataGridView).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New KeyEventArgs(key)})
    End Sub

    ''' <summary>One click on a cell (a column header at row -1), as the mouse gives it: the grid ends the edit
    ''' in hand, then moves.</summary>
    Public Sub ClickCell(grid As DataGridView, row As Integer, cell As String)
        Dim at = grid.GetCellDisplayRectangle(grid.Columns(cell).Index, row, False)
        Dim click = {New MouseEventArgs(MouseButtons.Left, 1, at.X + 5, at.Y + 5, 0)}
        For Each m In {"OnMouseDown", "OnMouseUp", "OnMouseClick"}
            GetType(DataGridView).GetMethod(m, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, click)
        Next
    End Sub

    ''' <summary>A double click on a cell, as the mouse gives it: a click, then the cell's edit and the grid's CellDoubleClick.</summary>
    Public Sub DoubleClickCell(grid As DataGridView, row As Integer, cell As String)
        ClickCell(grid, row, cell)
        grid.BeginEdit(True)
        GetType(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(grid.CurrentCell.ColumnIndex, grid.CurrentCell.RowIndex)})
    End Sub

    ''' <summary>A click on a button, as the mouse gives it: pressed (the button takes the focus), then let go.</summary>
    Public Sub ClickButton(btn As Button)
        For Each msg In {&H201, &H202}  ' WM_LBUTTONDOWN, WM_LBUTTONUP
            GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(btn, {Message.Create(btn.Handle, msg, New IntPtr(If(msg = &H201, 1, 0)), New IntPtr(5 << 16 Or 5))})
        Next
    End Sub

    Public Function AllControls(c As Control) As IEnumerable(Of Control)
        Dim list As New List(Of Control)
        For Each child As Control In c.Controls
            list.Add(child)
            list.AddRange(AllControls(child))
        Next
        Return list
    End Function

    ''' <summary>Sets a Friend/Private shared field of a module of the program (a path the test owns).</summary>
    Public Sub SetModuleField(anyType As Type, moduleName As String, field As String, value As Object)
        anyType.Assembly.GetType(moduleName).GetField(field, BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public).SetValue(Nothing, value)
    End Sub

    ''' <summary>Starts the API as 007 does, on copies of the shipped pnw.ini, pnwdb.xml and options.ini in
    ''' a folder of the test's own (handed to prepare first): option paths on the copies, units metric,
    ''' the database collections emptied.</summary>
    Public Function StartApi(Optional prepare As Action(Of String) = Nothing) As PnWAPI.clsPnWAPI
        Dim src = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SylaVia", "polesnwires")
        Dim dir = NewTempDir()
        For Each f In {"pnw.ini", "pnwdb.xml", "options.ini"}
            File.Copy(Path.Combine(src, f), Path.Combine(dir, f))
        Next
        prepare?.Invoke(dir)
        PnWAPI.clsPnWAPI.Options("polesnwiresinipath") = Path.Combine(dir, "pnw.ini")
        PnWAPI.clsPnWAPI.Options("optionsinipath") = Path.Combine(dir, "options.ini")
        PnWAPI.clsPnWAPI.Metric = True
        For Each c In {PnWAPI.clsPnWAPI.CondDB, PnWAPI.clsPnWAPI.CondDB_orig, PnWAPI.clsPnWAPI.StructuresDB, PnWAPI.clsPnWAPI.StructuresDB_orig,
                       PnWAPI.clsPnWAPI.SpeciesDB, PnWAPI.clsPnWAPI.PlantDB, PnWAPI.clsPnWAPI.ConstrDB}
            c.Clear()
        Next
        Dim api As New PnWAPI.clsPnWAPI("blahblah")
        api.pPnWDB = Path.Combine(dir, "pnwdb.xml")
        Return api
    End Function

    ''' <summary>Runs a job, answering its boxes OK, and returns the PDF files it left in the temporary
    ''' folder; seen gets the boxes.</summary>
    Public Function NewPdfs(run As Action, Optional ByRef seen As List(Of String) = Nothing) As List(Of String)
        Dim before As New HashSet(Of String)(Directory.GetFiles(Path.GetTempPath(), "*.pdf"))
        seen = Answering(Sub(d) Press(d, "OK"), run)
        Return Directory.GetFiles(Path.GetTempPath(), "*.pdf").Where(Function(f) Not before.Contains(f)).ToList()
    End Function

    ''' <summary>Writes an .xlsx: sheet name, then its rows as "a|b|c" (numbers as numbers, empty cells left out).</summary>
    Public Function Workbook(file As String, ParamArray sheets() As Object) As String
        Dim wb As New XSSFWorkbook()
        For s = 0 To sheets.Length - 1 Step 2
            Dim sh = wb.CreateSheet(CStr(sheets(s)))
            Dim lines = CType(sheets(s + 1), String())
            For r = 0 To lines.Length - 1
                Dim row = sh.CreateRow(r)
                Dim cells = lines(r).Split("|"c)
                For c = 0 To cells.Length - 1
                    Dim v As Double
                    If cells(c) = "" Then Continue For
                    If Double.TryParse(cells(c), NumberStyles.Float, CultureInfo.InvariantCulture, v) Then row.CreateCell(c).SetCellValue(v) Else row.CreateCell(c).SetCellValue(cells(c))
                Next
            Next
        Next
        Using fs As New FileStream(file, FileMode.Create)
            wb.Write(fs)
        End Using
        Return file
    End Function

    Public Function NewTempDir() As String
        Dim d = Path.Combine(Path.GetTempPath(), "pnwtest_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function
End Module
