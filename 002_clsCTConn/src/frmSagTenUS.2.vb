' Drives a conductor-sag form: it loads conductor properties and a load case from XML files, lets
' the user filter and pick a conductor, and triggers the calculation. On load, conductor rows come
' from the shared API table when that table has rows, and from the XML file otherwise; they then
' fill the type and name combo boxes. Selecting a type refills the name list, which in turn
' refreshes the property grid through ChooseCond. GetaLoadCase rebuilds dsLoadings, and the "misc"
' table that load reads is then taken from it. Text comparison makes checks such as TypeName =
' "All" case-insensitive, so "all" also matches.
Option Compare Text
Imports clsCTConn.modClsCT
Imports PNWCommon.Util
Imports PNWCommon.modVarious
Partial Public Class frmSagTenUS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Drops the helper reference when the form closes.
    ''' </summary>
    Private Sub frmSagTenUS_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        helper = Nothing
    End Sub
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            helper = Nothing
            Dim coll As New Collection
            DefLoadFile = datapath & "\loadings\loading2.xml"
            dbFile = datapath & "\wirefilesdata.xml"

            LoadCondsfromFile()
            dv.Table = conductorPopertyDataTable
            dv.Sort = "conductor"
            ' Builds a table of distinct conductor types in the view's sort order, so rows ACSR,
            ' ACSR, AAC give AAC then ACSR.
            dtMat = dv.ToTable(True, "conductor")
            cmbType.Items.Add("All")
            For Each r As DataRow In dtMat.Rows
                cmbType.Items.Add(r("conductor"))
            Next
            
            ' Passing Nothing as the filter returns every row, sorted by name.
            Dim rr() As DataRow = conductorPopertyDataTable.Select(Nothing, ("ConcantenatedConductorName"))

            For Each r As DataRow In rr
                Me.concantenated_Conductor_NameComboBox.Items.Add(r("ConcantenatedConductorName"))
            Next

            With dgvProps
                .Columns.Add("Property", "Property")
                .Columns.Add("Value", "Value")

                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .RowHeadersVisible = False
                ' The Value column takes whatever width the Property column leaves.
                .Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                For Each col As DataGridViewColumn In .Columns
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                Next
            End With

            GetLoadCases()
            ' Calls the handler directly with Nothing arguments, so dsLoadings must hold a "misc"
            ' table by the time it is read below.
            cmbLoadNames_SelectedIndexChanged(Nothing, Nothing)
            'get items from misc table
            dtMisc = dsLoadings.Tables("misc")
            If dtMisc.Rows.Count > 0 Then
                Dim rrr() As DataRow = dtMisc.Select("field='usecreep'")    'use creep
                If rrr.Count > 0 Then
                    ' Implicit conversion of the stored value; a value that isn't boolean throws,
                    ' and the outer Catch then skips the rest of the setup.
                    Dim usc As Boolean = rrr(0)("value")
                    If usc = True Then
                        chkCreep.Checked = True
                        rrr = dtMisc.Select("field='creep'")    'use creep
                        If rrr.Count > 0 Then
                            crp = rrr(0)("value")
                            txtCReepTemp.Text = crp
                        End If
                    Else
                        chkCreep.Checked = False
                    End If

                End If
            End If

            initUTSetc(concantenated_Conductor_NameComboBox.Text)
            SPanFtTxtBox.Text = mMES.ToString()
            InclinedFtTxtBox.Text = mInclinedFt.ToString()

            ' Setting SelectedIndex raises SelectedIndexChanged and so runs ChooseCond; index 0 on
            ' an empty list throws and is caught below.
            If mDefCond.Length > 0 Then
                concantenated_Conductor_NameComboBox.Text = mDefCond
            Else
                concantenated_Conductor_NameComboBox.SelectedIndex = 0
            End If

            SetUpDTs()
            SetUpStringingTables()
            ResultsGrid = dgvResults
            StrTableGrid = dgvStrTemps

            For Each g As DataGridView In {dgvResults, dgvResults2}
                Dim results As DataGridView = g
                With results
                    .AllowUserToAddRows = False
                    .AllowUserToDeleteRows = False
                    .AllowUserToOrderColumns = False
                    .RowHeadersVisible = False
                End With
            Next

            If mUseForSegment Then
                ' Each grid gets its own Include and Label column objects, because a column can
                ' belong to only one DataGridView.
                Dim newCol As New DataGridViewCheckBoxColumn
                With newCol
                    .Name = "include"
                    .HeaderText = "Include"
                    .Width = 60
                End With
                dgvResults.Columns.Add(newCol)

                newCol = New DataGridViewCheckBoxColumn
                With newCol
                    .Name = "include"
                    .HeaderText = "Include"
                    .Width = 60
                End With
                dgvResults2.Columns.Add(newCol)

                Dim sCol As New DataGridViewTextBoxColumn
                sCol.Name = "label"
                sCol.HeaderText = "Label"
                dgvResults.Columns.Add(sCol)

                sCol = New DataGridViewTextBoxColumn
                sCol.Name = "label"
                sCol.HeaderText = "Label"
                dgvResults2.Columns.Add(sCol)

                btntoSeg.Visible = True
                InclinedFtTxtBox.Enabled = False
                SPanFtTxtBox.Enabled = False
                dgvResults2.Visible = False

            End If
            Me.Icon = api.FormIcon
            SetFonts(Me)

            If TrialMode Then
                chkShowPdf.Enabled = False
                concantenated_Conductor_NameComboBox.Enabled = False
            End If

            lblLimiting.Text = ""
            lblGoverning.Text = ""
            Me.txtIceDens.Text = (56.6563F).ToString

            'Open previous "saved" file made before calling this form
            If mXMLcontents.Length > 0 Then
                ' OpenFile takes a path, so the saved XML text is written to a temporary file
                ' first; Finally deletes that file even when OpenFile throws.
                Dim tmpFileName As String = System.IO.Path.GetTempFileName
                Try
                    Using sw As New System.IO.StreamWriter(tmpFileName)
                        sw.Write(mXMLcontents)
                    End Using
                    OpenFile(tmpFileName)
                Finally
                    System.IO.File.Delete(tmpFileName)
                End Try
            End If
        Catch ex As Exception
            ' Every failure in setup ends here, with the method name (Form1_Load) as the box
            ' title.
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    Private Sub GetaLoadCase(Optional loadx As String = "")
        Try
            ' With no path given, the file name comes from the selected load name, e.g. "winter"
            ' gives datapath\loadings\winter.xml.
            If loadx = "" Then loadx = datapath & "\loadings\" + cmbLoadNames.Text & ".xml"
            ' Clearing first stops tables from the previous load case from merging with the new
            ' file's tables during ReadXml.
            dsLoadings.Tables.Clear()
            dsLoadings.ReadXml(loadx)
            dtLoadings = dsLoadings.Tables("limits")

            dgLoadings.DataSource = dtLoadings
            With dgLoadings
                .AllowUserToAddRows = False
                .AllowUserToOrderColumns = False
                .AllowUserToDeleteRows = False
                ' Expects the "limits" table to have a "usage" column; if it doesn't, the lookup
                ' fails and the error lands in the Catch.
                .Columns("usage").ReadOnly = True
            End With

            dtLoadTemps = dsLoadings.Tables("temps")
            dgTemps.DataSource = dtLoadTemps

            With dgTemps
                .AllowUserToOrderColumns = False
            End With

            ' Widths are set after binding, because the columns only exist once the DataSource is
            ' assigned.
            For Each col As DataGridViewColumn In dgLoadings.Columns
                col.Width = 60
            Next
            For Each col As DataGridViewColumn In dgTemps.Columns
                col.Width = 70
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    Private Sub LoadCondsfromFile()

        dbname = dbFile
        ' A non-empty shared table is copied, so edits on this form stay out of it; otherwise the
        ' XML file is read into the existing table.
        If IsNothing(PnWAPI.clsPnWAPI.WireFiles) OrElse PnWAPI.clsPnWAPI.WireFiles.Rows.Count <= 0 Then
            conductorPopertyDataTable.ReadXml(dbFile)
        Else
            conductorPopertyDataTable = PnWAPI.clsPnWAPI.WireFiles.Copy
        End If
    End Sub


    Private Sub btnSaveTable_Click(sender As Object, e As EventArgs)
        ' Writing the schema lets ReadXml restore the column types when the file is loaded again.
        conductorPopertyDataTable.WriteXml(dbFile, System.Data.XmlWriteMode.WriteSchema)
    End Sub
    Private Sub cmbType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbType.SelectedIndexChanged
        Try
            Dim TypeName As String = cmbType.Text
            Dim conductorsOfThisType() As DataRow
            If TypeName = "All" Then
                ' "All" returns every row unsorted, while a specific type is sorted by name.
                conductorsOfThisType = conductorPopertyDataTable.Select(Nothing)
            Else
                ' Single quotes are doubled so a value such as O'Hare stays a valid filter
                ' literal.
                conductorsOfThisType = conductorPopertyDataTable.Select("conductor='" & TypeName.Replace("'", "''") & "'", ("ConcantenatedConductorName"))
            End If
            concantenated_Conductor_NameComboBox.Items.Clear()
            For Each r As DataRow In conductorsOfThisType
                concantenated_Conductor_NameComboBox.Items.Add(r("ConcantenatedConductorName"))
            Next
            ' Selecting the first name fires ChooseCond for it; an empty result throws here and is
            ' reported.
            concantenated_Conductor_NameComboBox.SelectedIndex = 0

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    Private Sub ClearResults()
        dgvResults.DataSource = Nothing
        dgvStrTemps.DataSource = Nothing
    End Sub
    Private Sub concantenated_Conductor_NameComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles concantenated_Conductor_NameComboBox.SelectedIndexChanged
        ChooseCond()
    End Sub

    Private Sub ChooseCond()
        Try
            dgvProps.Rows.Clear()
            ClearResults()

            ' Copies the TW checkbox state into the helper's conductor properties before anything
            ' else is refreshed.
            If chkTW.Checked Then
                helper.CalcParamsOrig.Conductor.ConductorProperty.IsTW = True
            Else
                helper.CalcParamsOrig.Conductor.ConductorProperty.IsTW = False
            End If
            Dim nm As String = concantenated_Conductor_NameComboBox.Text
            ' Uses the first matching row; if no row matches, rr(0) throws and the Catch shows the
            ' message.
            Dim rr() As DataRow = conductorPopertyDataTable.Select("ConcantenatedConductorName='" & nm.Replace("'", "''") & "'")
            For Each col As DataColumn In conductorPopertyDataTable.Columns
                ' Adds one grid row per table column, pairing the column name with this
                ' conductor's value.
                dgvProps.Rows.Add(col.ColumnName, rr(0)(col.ColumnName))
            Next
            Call initUTSetc(nm)

            lblCond.Text = nm
            ' Weight is stored per thousand feet, so dividing by 1000 gives lb/ft: 1500 lb/kft
            ' shows as 1.5 lb/ft.
            CondBasicParams = "Area: " & Math.Round(rr(0)("TotalArea_in2"), 4) & "in²" & vbCrLf &
                "Diameter: " & Math.Round(rr(0)("NominalOd_in"), 3) & "in" & vbCrLf &
                "Weight: " & Math.Round(rr(0)("TotalNominalWeight_lbpkft") / 1000, 3) & " lb/ft" & vbCrLf &
                "RBS: " & Math.Round(rr(0)("TotalRTS_lbf"), 1) & "lb"

            lblCondProp.Text = CondBasicParams
            Me.txtDesc.Text = nm
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    Private Sub btnCalc_Click(sender As Object, e As EventArgs) Handles btnCalc.Click
        Try

            lblLimiting.Text = ""
            lblGoverning.Text = ""
            dgvResults2.DataSource = Nothing
            dgvResults.DataSource = Nothing
            ' Lets the cleared labels and grids repaint before LoadandCalc starts.
            Application.DoEvents()


            LoadandCalc()
        Catch ex As Exception

        End Try
    End Sub
End Class
