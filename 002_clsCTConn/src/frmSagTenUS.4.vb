' Computes and exports sag results for a sag and tension form. It sets up the second results grid
' and works out resultant and equivalent-ice loads for a messenger with extra cables. It saves and
' loads load cases as XML and writes stringing tables either as delimited text or as an Excel
' sheet through OLE DB. It also hands the chosen temperatures back to the segment caller. Both
' table generators read the rows of dtTotalReport and the span range boxes, and both write to the
' path in txtSave, which cmdBr sets. ReturntoSeg fills dDict, TempTens and mXMLcontents, which are
' shared with the rest of the class.
Option Compare Text
Imports System.IO, System.Data.OleDb, System.Reflection, System.Globalization

Imports clsCTConn.modClsCT

Imports PNWCommon.modGenUIHelpers
Imports PNWCommon.modDataGridView
Imports PNWCommon.modGenHelpers
Imports PNWCommon.modSagCalcs
Imports PNWCommon.modVarious


Imports PNWFeatureBase.wsPNWFeatures


Imports MigraDoc.DocumentObjectModel
Imports MigraDoc.DocumentObjectModel.Tables
Imports MigraDoc.RtfRendering
Imports MigraDoc.DocumentObjectModel.Styles




Partial Public Class frmSagTenUS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Uses modClsCT.colname and colDisplayName as paired lists, matched by index, to rename and
    ''' size each listed column. A column name missing from the grid, or a shorter display list,
    ''' throws into the empty Catch, which silently ends the rest of the setup.
    ''' </summary>
    Private Sub SetUpsecondGrid()

        Try
            Dim mDGV As System.Windows.Forms.DataGridView()
            mDGV = {Me.dgvResults2}
            Dim ocol As DataGridViewColumn
            Dim mgrid As DataGridView
            For Each mgrid In mDGV
                For i As Int16 = 0 To colname.Count - 1
                    ocol = mgrid.Columns.Item(modClsCT.colname(i))
                    ocol.HeaderText = modClsCT.colDisplayName(i)
                    ocol.Width = 60
                Next
            Next
            ' The loop variable is named irow but counts columns, so every column is locked before
            ' segment mode reopens some of them.
            For irow As Int16 = 0 To Me.dgvResults2.Columns.Count - 1
                Me.dgvResults2.Columns(irow).ReadOnly = True
            Next

            ' In segment mode the first two columns by position become editable, and each label
            ' gets its TC value plus "d". For example, TC 60 gives "60d". A null TC throws on
            ' ToString and ends the loop through the empty Catch.
            If mUseForSegment Then
                Me.dgvResults2.Columns(0).ReadOnly = False
                Me.dgvResults2.Columns(1).ReadOnly = False
                For irow As Int16 = 0 To Me.dgvResults2.Rows.Count - 1
                    Me.dgvResults2.Item("label", irow).Value = Me.dgvResults2.Item("TC", irow).Value.ToString & "d"
                Next
            End If
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Builds a resultant load per foot for the messenger plus txtNumExtras extra cables, all iced
    ''' to IceThick inches. The catalogue weight is in lb per 1000 ft, so dividing by 1000 gives
    ''' lb/ft. Any error returns 0.
    ''' </summary>
    Private Function GetLoadedMessenger(MessCond As DataRow, k As Single, IceThick As Single, WindSpeed As Single) As Single
        Try
            Dim mwt As Single, mArea As Single, mIce As Single, Icewt As Single, mWind As Single
            Dim Result As Single
            Dim od As Single = MessCond("nominalod_in")
            Dim wt As Single = MessCond("TotalNominalWeight_lbpkft") / 1000
            ' This is the ice annulus area in ft², π(D·t + t²) with D and t converted from inches
            ' to feet. For od 1 in and t 0.5 in: π(0.003472 + 0.001736) ≈ 0.01636 ft², which is
            ' then multiplied by IceDens.
            mIce = ((Math.PI * ((2 * od / 2 / 12 * IceThick / 12) + (IceThick / 12) ^ 2)))
            mwt = wt + mIce * IceDens
            mArea = Math.PI * ((2 * txtDiamExtra.ToSingle / 2 / 12 * IceThick / 12) + (IceThick / 12) ^ 2)
            ' Each extra carries its own weight plus its own ice annulus, and the sum is
            ' multiplied by the number of extras.
            Icewt = ((txtWtExtras.ToSingle + mArea * IceDens)) * txtNumExtras.ToSingle
            ' WindSpeed multiplies the projected width directly, with no mph2lbft conversion, so
            ' it is used as a pressure per ft². The width is the iced messenger plus each iced
            ' extra.
            mWind = WindSpeed * ((od + 2 * IceThick + (txtDiamExtra.ToSingle + 2 * IceThick) * txtNumExtras.ToSingle) / 12)
            Result = Math.Sqrt((mwt + Icewt) ^ 2 + mWind ^ 2)
            ' With radkAll checked, k is added once per cable. For example, k 0.3 with 2 extras
            ' adds 0.9; otherwise k is added once.
            If Me.radkAll.Checked Then
                Result += k * (txtNumExtras.ToSingle + 1)
            Else
                Result += k
            End If
            Return Result
        Catch ex As Exception
            Return 0
        End Try
    End Function


    ''' <summary>
    ''' Returns an ice density for an equivalent single conductor. It takes the resultant of the
    ''' bare conductor weight and wind on that conductor, then removes the wind on the wider bundle
    ''' to recover a vertical load. It subtracts the bare weights and divides by the ice area of the
    ''' bundle.
    ''' </summary>
    Private Function EquivDensity(EquivCond As DataRow, k As Single, IceThick As Single, WindSpeed As Single, Optional OrigWt As Single = 0) As Single

        Try
            Dim EqDens As Single
            Dim mwt As Single, mArea As Single, mIce As Single, Icewt As Single, FicewtE As Single, mWind As Single, Fwind As Single, EqMwt As Single
            Dim od As Single = EquivCond("nominalod_in")
            Dim wt As Single = EquivCond("TotalNominalWeight_lbpkft") / 1000
            ' Unlike GetLoadedMessenger, the speed is converted with mph2lbft before being applied
            ' to the iced diameter in feet.
            mWind = mph2lbft(WindSpeed) * ((od + 2 * IceThick) / 12)
            EqMwt = Math.Sqrt(wt ^ 2 + mWind ^ 2)
            EqMwt += k
            ' The ice area uses one combined diameter, od plus the diameters of all extras, rather
            ' than a separate annulus for each cable.
            mIce = ((Math.PI * ((2 * (od + txtDiamExtra.ToSingle * txtNumExtras.ToSingle) / 2 / 12 * IceThick / 12) + (IceThick / 12) ^ 2)))
            mArea = mph2lbft(WindSpeed) * ((od + txtDiamExtra.ToSingle * txtNumExtras.ToSingle + 2 * IceThick) / 12)
            ' (EqMwt - k)² equals wt² + mWind², so k drops out here and affects only the
            ' intermediate EqMwt.
            Dim EqMwDivIce As Single = Math.Sqrt((EqMwt - k) ^ 2 - mArea ^ 2)
            'This is the resultant of vertical weights and ice over equivalent conductor
            If OrigWt > 0 Then
                EqDens = (EqMwDivIce - OrigWt) / mIce 'This is only ice effect
            Else
                EqDens = (EqMwDivIce - (wt + txtWtExtras.ToSingle * txtNumExtras.ToSingle)) / mIce
            End If

            Return EqDens

        Catch ex As Exception

            ' After the message the function falls off the end and returns 0.
            MsgBox(ex.Message, vbInformation, System.Reflection.MethodBase.GetCurrentMethod().Name)

        End Try
    End Function

    ''' <summary>
    ''' DBNull has empty ToString text, so it returns True at the length test. A non-numeric string
    ''' reaches the late-bound = 0 comparison, which throws, and nothing here catches it.
    ''' </summary>
    Private Function IsNullorNothingorZero(obj1 As Object) As Boolean

        If IsNothing(obj1) Then
            Return True
        ElseIf obj1.ToString.Trim.Length = 0 Then
            Return True
        ElseIf obj1 = 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Clearing FileName first means a cancelled dialog leaves it empty, so nothing is loaded.
    ''' </summary>
    Private Sub btnLoadLoadings_Click(sender As System.Object, e As System.EventArgs) Handles btnLoadLoadings.Click
        Try
            With Me.OpenFileDialog1
                .FileName = ""
                .Filter = "*.xml|*.xml"
                .CheckFileExists = True
                .ShowDialog()
            End With
            ' The label is set before GetaLoadCase runs, so it already names the file if that call
            ' throws into the handler below.
            If Me.OpenFileDialog1.FileName <> "" Then
                Me.lblLoad.Text = "Load case in use: " & System.IO.Path.GetFileNameWithoutExtension(Me.OpenFileDialog1.FileName)
                GetaLoadCase(Me.OpenFileDialog1.FileName)

            End If

        Catch ex As Exception

            MsgBox(ex.Message, vbInformation, System.Reflection.MethodBase.GetCurrentMethod().Name)

        End Try
    End Sub

    ''' <summary>
    ''' Writes dsLoadings to XML together with its schema, so column types come back on reload. The
    ''' dialog starts in a loadings folder beside the ini file named in the PnWAPI options.
    ''' </summary>
    Private Sub btnSaveLoadings_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveLoadings.Click

        Try
            Dim mFileName As String = ""
            ' SaveFileDialog1 is shared with cmdBr_Click. That handler's OverwritePrompt setting
            ' and this one's InitialDirectory both persist between uses, and each handler resets
            ' Filter itself.
            With Me.SaveFileDialog1
                .Filter = "*.xml|*.xml"
                .FileName = mFileName

                Dim LoadingsDir As String = CType(PnWAPI.clsPnWAPI.Options, Dictionary(Of String, Object)).Item("PolesnwiresIniPath")
                LoadingsDir = System.IO.Path.GetDirectoryName(LoadingsDir)
                .InitialDirectory = LoadingsDir & "\loadings"


                .ShowDialog()
            End With

            If Me.SaveFileDialog1.FileName <> "" Then
                dsLoadings.WriteXml(Me.SaveFileDialog1.FileName, System.Data.XmlWriteMode.WriteSchema)
                ' The name is added even if it is already listed, so saving over an existing case
                ' shows it twice.
                Me.cmbLoadNames.Items.Add(System.IO.Path.GetFileNameWithoutExtension(Me.SaveFileDialog1.FileName))
            End If


        Catch ex As Exception

            MsgBox(ex.Message, vbInformation, System.Reflection.MethodBase.GetCurrentMethod().Name)

        End Try
    End Sub

    ''' <summary>
    ''' Fills cmbLoadNames with the XML file names found in datapath\loadings.
    ''' </summary>
    Private Sub GetLoadCases()
        Try


            Dim LoadingsDir As String = ""

            LoadingsDir = datapath & "\loadings"

            Dim LoadingsInfo As DirectoryInfo = New DirectoryInfo(LoadingsDir)
            ' A missing folder throws DirectoryNotFoundException here, which is reported by the
            ' message box below.
            Dim LoadingsFiles As FileInfo() = LoadingsInfo.GetFiles("*.xml")
            Me.cmbLoadNames.Items.Clear()
            For Each loading As FileInfo In LoadingsFiles
                Me.cmbLoadNames.Items.Add(System.IO.Path.GetFileNameWithoutExtension(loading.FullName))
            Next
            ' Selecting index 0 raises SelectedIndexChanged, which loads the first case. With no
            ' files, the index is out of range and throws into the handler.
            Me.cmbLoadNames.SelectedIndex = 0

        Catch ex As Exception

            MsgBox(ex.Message, vbInformation, System.Reflection.MethodBase.GetCurrentMethod().Name)

        End Try
    End Sub

    ''' <summary>
    ''' Runs on every selection change, including the programmatic one in GetLoadCases, and reloads
    ''' the case named in the combo.
    ''' </summary>
    Private Sub cmbLoadNames_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbLoadNames.SelectedIndexChanged
        Me.lblLoad.Text = "Load case in use: " & Me.cmbLoadNames.Text
        GetaLoadCase()

    End Sub

    Private Sub SetUpStringingTables()

        Try
            ' The default span range is 20 to 200 ft in steps of 10, which gives 19 span rows in
            ' either generator.
            Me.txtMin.Text = CStr(20)
            Me.txtMax.Text = CStr(200)
            Me.txtInc.Text = CStr(10)
            With Me.dgvStrTemps
                ' The grid is bound to the same dtTotalReport rows the generators iterate, so its
                ' row order is the column order of the tables.
                .DataSource = dtTotalReport
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .AllowUserToAddRows = False
                .RowHeadersVisible = False
                .ReadOnly = True
            End With
            Me.lblUnits.Text = "Units:" & vbNewLine & "Distances: feet" & vbNewLine & "Pressures: lb/ft²" & vbNewLine & "Temperatures: °F" & vbNewLine & "Tensions: lb"
        Catch ex As Exception

            MsgBox(ex.Message, vbInformation, System.Reflection.MethodBase.GetCurrentMethod().Name)

        End Try

    End Sub

    Private Sub SPanFtTxtBox_TextChanged(sender As System.Object, e As System.EventArgs) Handles SPanFtTxtBox.TextChanged
        ' Both generators copy lblRS into the RS header and parse it with CSng after removing
        ' "feet". Non-numeric text therefore throws inside the generator and shows its error
        ' message.
        Me.lblRS.Text = Me.SPanFtTxtBox.Text
    End Sub

    Private Sub cmdBr_Click(sender As System.Object, e As System.EventArgs) Handles cmdBr.Click
        With Me.SaveFileDialog1
            .FileName = ""
            .Filter = "*.xls|*.xls"
            .OverwritePrompt = True
            .ShowDialog()
            ' A cancelled dialog leaves the previous path in txtSave.
            If .FileName <> "" Then
                Me.txtSave.Text = .FileName
            End If
        End With


    End Sub

    Private Sub btnCalc1_Click(sender As System.Object, e As System.EventArgs) Handles btnCalc1.Click
        Try
            ' Exceptions are swallowed here; GenerateStringingTable reports its own errors.
            If Not TrialMode Then
                GenerateStringingTable()
            Else
                MsgBox("This function is not available in Trial mode", vbInformation, "Trial")

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Function DecSep() As String
        ' The generators compare this with "." to choose between the comma and the semicolon as
        ' the field separator.
        Return Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
    End Function

    ''' <summary>
    ''' Builds the whole table as text in memory. It writes header lines, then a line of
    ''' temperatures with one column per dtTotalReport row, then one line per span, and finally the
    ''' units.
    ''' </summary>
    Private Sub GenerateStringingTableCSV()

        Try
            Dim drTempTens As DataRow
            Dim str1 As String = ""
            Dim ht As Single
            Dim Wt As Single
            Dim SagAtT As Single
            Dim SagAt0 As Single
            Dim dtStrTable As New DataTable
            Dim drStrTable As DataRow
            Dim tens As Single
            Dim ColNames As String() 'array of strings with dgv's column names
            Dim CurrColumn As Int16
            Dim ColValue As Single
            Dim RowValue As String
            Dim CurrRow As Int16
            Dim RowMin As Int16
            Dim RowMax As Int16
            Dim RowsCount As Int16
            Dim ColNum As Int16
            Dim Span As Single
            Dim SpMin As Single
            Dim SpMax As Single
            Dim SpInc As Single
            Dim RS As Single
            Dim aseptor As String
            Dim strTfile As String
            Dim ColAddName As String
            Dim sep As String
            Dim mCol As String
            Dim mRow As String
            Dim tmprow As Int16

            If True Then

                ' Single.ToString follows the current culture, so where the decimal mark is a
                ' comma, fields are split with ";" so that values like 1,5 stay whole.
                If DecSep() = "." Then 'US format
                    sep = ","
                Else
                    sep = ";"
                End If

                str1 = "Stringing table for " & Me.lblCond.Text
                If Me.radSag.Checked Then
                    str1 = str1 & sep & "Displaying SAG (distance)"
                ElseIf Me.radTime.Checked Then
                    str1 = str1 & sep & "Displaying SAG (time in seconds for 3 waves)"
                End If
                str1 = str1 & vbNewLine
                str1 = str1 & "RS" & ":" & sep & Me.lblRS.Text & vbNewLine
                str1 = str1 & vbNewLine
                str1 = str1 & sep & "TEMPERATURES" & vbNewLine
                ColAddName = "SPANS" & sep
                'First the columns
                For Each drTempTens In dtTotalReport.Rows
                    ColAddName = ColAddName & drTempTens("tc").ToString() & sep
                Next
                ' Drops the trailing separator; sep is always one character.
                ColAddName = ColAddName.Substring(0, ColAddName.Length - 1)

                str1 = str1 & ColAddName

                SpMin = Me.txtMin.ToSingle
                SpMax = Me.txtMax.ToSingle
                SpInc = Me.txtInc.ToSingle

                For Span = SpMin To SpMax Step SpInc
                    ColAddName = Span.ToString & sep
                    RS = CSng(Me.lblRS.Text.Replace("feet", ""))

                    For Each drTempTens In dtTotalReport.Rows

                        ' radInit selects the initial tension column "h"; otherwise "h final" is
                        ' used.
                        If Me.radInit.Checked Then
                            ht = drTempTens("h")
                        Else
                            ht = drTempTens("h final")
                        End If

                        Wt = drTempTens("effectiveweight")

                        ' The sag is rounded to 2 decimals before any conversion, so Sag2Time
                        ' works from the rounded value.
                        SagAtT = Math.Round(modClsCT.api.SagCalc(ht, Wt, Span, 0), 2)

                        If Me.radSag.Checked Then

                        Else
                            SagAtT = modClsCT.api.Sag2Time(SagAtT, 3)
                        End If
                        ColAddName = ColAddName & SagAtT.ToString & sep
                    Next

                    ColAddName = ColAddName.Substring(0, ColAddName.Length - 1)

                    str1 = str1 & vbNewLine & ColAddName
                Next

                str1 = str1 & vbNewLine & vbNewLine & Me.lblUnits.Text

                Dim objSR As StreamWriter
                ' False overwrites any existing file at the txtSave path.
                objSR = New StreamWriter(Me.txtSave.Text, False)
                objSR.WriteLine(str1)
                objSR.Close()
                MsgBox("File saved", vbInformation, "Stringing tables")
            Else
                MsgBox("Error in entries. Correct and try again.", vbInformation, "Stringing tables")
            End If
        Catch ex As Exception

            MsgBox("Error in generate" & vbNewLine & ex.Message, vbInformation, "Stringing tables")

        End Try
    End Sub

    ''' <summary>
    ''' Builds a DataTable for WriteStrTable2Excel. It has a text Spans column and one Single column
    ''' per dtTotalReport row, followed by five text header rows, one row per span, a blank row and
    ''' a units row.
    ''' </summary>
    Private Sub GenerateStringingTable()

        Try
            Dim drTempTens As DataRow
            Dim str1 As String = ""
            Dim ht As Single
            Dim Wt As Single
            Dim SagAtT As Single
            Dim SagAt0 As Single
            Dim dtStrTable As New DataTable
            Dim drStrTable As DataRow
            Dim tens As Single
            Dim ColNames As String() 'array of strings with dgv's column names
            Dim CurrColumn As Int16
            Dim ColValue As Single
            Dim RowValue As String
            Dim CurrRow As Int16
            Dim RowMin As Int16
            Dim RowMax As Int16
            Dim RowsCount As Int16
            Dim ColNum As Int16
            Dim Span As Single
            Dim SpMin As Single
            Dim SpMax As Single
            Dim SpInc As Single
            Dim RS As Single
            Dim aseptor As String
            Dim strTfile As String
            Dim ColAddName As String
            ' A zero increment would make the For loop over spans never end, so it is rejected
            ' here.
            If Me.txtInc.ToSingle <> 0 Then
                dtStrTable.TableName = "ExcelOut"
                dtStrTable.Columns.Add("Spans", GetType(System.String))
                ' Add the first column
                'Get the header column
                For CurrRow = 0 To dtTotalReport.Rows.Count - 1
                    drTempTens = dtTotalReport.Rows(CurrRow)
                    ' The "(row n)" prefix keeps column names unique when two rows share a
                    ' temperature, because the DataTable would throw on a duplicate name.
                    dtStrTable.Columns.Add("(row " & CurrRow.ToString & ") " & drTempTens("tc").ToString() & "°F", GetType(System.Single))
                Next
                'Add the comment  row
                str1 = "Stringing table for " & Me.lblCond.Text
                drStrTable = dtStrTable.NewRow
                drStrTable(0) = str1
                dtStrTable.Rows.Add(drStrTable)
                If Me.radSag.Checked Then
                    str1 = "Displaying SAG (distance)"
                ElseIf Me.radTime.Checked Then
                    str1 = "Displaying SAG (time in seconds for 3 waves)"
                End If
                drStrTable = dtStrTable.NewRow
                drStrTable(0) = str1
                dtStrTable.Rows.Add(drStrTable)
                'Add the RS row
                str1 = "RS: " & Me.lblRS.Text
                drStrTable = dtStrTable.NewRow
                drStrTable(0) = str1
                dtStrTable.Rows.Add(drStrTable)
                'Add blank row
                drStrTable = dtStrTable.NewRow
                ' A single space rather than "" keeps this row from being skipped as empty, so it
                ' appears as a blank line in the sheet.
                drStrTable(0) = " "
                dtStrTable.Rows.Add(drStrTable)

                drStrTable = dtStrTable.NewRow
                drStrTable(0) = "SPANS"
                ' This is the fifth header row, index 4. WriteStrTable2Excel writes rows 0 to 4 as
                ' text in the spans column only, so this count must match its test.
                dtStrTable.Rows.Add(drStrTable)
                SpMin = Me.txtMin.ToSingle
                SpMax = Me.txtMax.ToSingle
                SpInc = Me.txtInc.ToSingle

                For Span = SpMin To SpMax Step SpInc
                    'Clear content
                    drStrTable = dtStrTable.NewRow
                    'Define value for first column
                    CurrColumn = 0
                    ' The column was added as "Spans", and DataTable column lookup falls back to a
                    ' case-insensitive match.
                    drStrTable("spans") = Span

                    RS = CSng(Me.lblRS.Text.Replace("feet", ""))

                    For Each drTempTens In dtTotalReport.Rows
                        If Me.radInit.Checked Then
                            ht = drTempTens("h")
                        Else
                            ht = drTempTens("h final")
                        End If

                        Wt = drTempTens("effectiveweight")

                        SagAtT = Math.Round(modClsCT.api.SagCalc(ht, Wt, Span, 0), 2)

                        If Me.radSag.Checked Then
                        Else
                            SagAtT = modClsCT.api.Sag2Time(SagAtT, 3)
                        End If
                        ' Incrementing before assigning puts the first dtTotalReport row in column
                        ' 1, in the same order the columns were created.
                        CurrColumn += 1
                        drStrTable(CurrColumn) = (SagAtT)
                    Next

                    dtStrTable.Rows.Add(drStrTable)

                Next
                'Add blank row
                drStrTable = dtStrTable.NewRow
                ' An empty value is skipped as an empty row, so no blank line reaches the sheet
                ' here, unlike the " " row above.
                drStrTable(0) = ""
                dtStrTable.Rows.Add(drStrTable)
                drStrTable = dtStrTable.NewRow
                ' As the last row, this is written as text into the spans column only.
                drStrTable(0) = Me.lblUnits.Text
                dtStrTable.Rows.Add(drStrTable)


                'Generate table result
                Dim bOK As Boolean = WriteStrTable2Excel(dtStrTable)

                If bOK Then
                    MsgBox("File saved", vbInformation, "Stringing tables")
                Else
                    MsgBox("Error saving file", vbInformation, "Stringing tables")
                End If
            Else
                MsgBox("Error in entries. Correct and try again.", vbInformation, "Stringing tables")
            End If
        Catch ex As Exception

            MsgBox("Error in generate" & vbNewLine & ex.Message, vbInformation, "Stringing tables")

        End Try
    End Sub

    'Esta funcion elimina la tabla "Stringing" del libro de excel "<filename>"
    'y luego crea una nueva tabla "Stringing" con los datos provenientes de "dtTable".
    Private Function WriteStrTable2Excel(dtTable As DataTable) As Boolean
        ' Declared outside the Try so the Catch can close it.
        Dim objMyConn As OleDbConnection = Nothing

        Try
            Dim b As Boolean
            Dim xcols As Int16, xcols2 As Int16
            Dim cm As String
            Dim Vals As String
            Dim SpreadSheetFname As String = ""
            SpreadSheetFname = Me.txtSave.Text
            ' An empty path returns False, and the caller reports "Error saving file".
            If SpreadSheetFname <> "" Then

                'Create connection and open the Excel file
                objMyConn = New OleDbConnection("Provider=Microsoft.ace.OLEDB.12.0;Data Source=" & SpreadSheetFname & ";Extended Properties='Excel 8.0;HDR=YES;'")
                objMyConn.Open()

                Dim objCmdR As New OleDbCommand
                objCmdR.Connection = objMyConn

                Dim rowIsEmpty As Boolean
                'Delete the Stringing worksheet
                Try
                    ' Any failure, such as a missing Stringing sheet, is ignored so that creation
                    ' can proceed.
                    cm = "DROP TABLE Stringing;"
                    objCmdR.CommandText = cm
                    objCmdR.ExecuteNonQuery()
                Catch ex As Exception
                End Try

                'Create the header
                Try
                    ' Names are bracketed because the temperature columns contain spaces,
                    ' parentheses and °.
                    cm = "[spans] VARCHAR(200) "
                    For xcols = 1 To dtTable.Columns.Count - 1
                        cm = cm & "," & "[" & dtTable.Columns(xcols).ColumnName & "] single"
                    Next
                    cm = "CREATE TABLE [Stringing] (" & cm & ");"
                    objCmdR.CommandText = cm
                    objCmdR.ExecuteNonQuery()
                Catch ex As Exception
                    ' If creation fails because the sheet still exists, its rows are cleared
                    ' instead. A failure here goes to the outer Catch, which closes, reports and
                    ' returns False.
                    cm = "DELETE FROM  Stringing;"
                    objCmdR.CommandText = cm
                    objCmdR.ExecuteNonQuery()
                End Try


                ' xcols is reused as the row index here.
                For xcols = 0 To dtTable.Rows.Count - 1
                    Dim dr As DataRow = dtTable.Rows(xcols)
                    ' A row is empty when column 0 is DBNull or zero-length; span rows always
                    ' carry a span, so they are written.
                    If Not IsDBNull(dr.Item(0)) AndAlso dr.Item(0).ToString.Length <> 0 Then
                        rowIsEmpty = False
                    Else
                        rowIsEmpty = True
                    End If

                    If rowIsEmpty Then
                        'empty rows are skipped
                    Else
                        objCmdR.Parameters.Clear()
                        ' With 19 spans, rows 0 to 4 are headers, rows 5 to 23 are data, row 24
                        ' ("") is skipped and row 25 holds the units.
                        If xcols <= 4 Or xcols = dtTable.Rows.Count - 1 Then
                            cm = "INSERT INTO Stringing ([spans]) VALUES ("
                            cm = cm & "?);"
                            ' OleDb binds ? placeholders by position, so the parameter names are
                            ' ignored and the order of Adds must follow the column order.
                            objCmdR.Parameters.AddWithValue("@p0", dr.Item(0).ToString)
                        Else
                            cm = "INSERT INTO Stringing ( "
                            Vals = " VALUES ("

                            For xcols2 = 0 To dtTable.Columns.Count - 1
                                cm = cm & "[" & dtTable.Columns(xcols2).ColumnName & "],"
                                If xcols2 = 0 Then
                                    Vals = Vals & "?,"
                                    objCmdR.Parameters.AddWithValue("@p" & xcols2.ToString, dr.Item(xcols2).ToString)
                                Else
                                    Vals = Vals & "?,"
                                    ' Temperature values are passed as Singles to match the single
                                    ' columns, while column 0 is passed as text for VARCHAR.
                                    objCmdR.Parameters.AddWithValue("@p" & xcols2.ToString, dr.Item(xcols2))
                                End If
                            Next
                            ' Removes the trailing commas from the column list and the value list
                            ' before closing both.
                            cm = cm.Substring(0, cm.Length - 1)
                            Vals = Vals.Substring(0, Vals.Length - 1)
                            cm = cm & ")" & Vals & ");"
                        End If
                        objCmdR.CommandText = cm
                        objCmdR.ExecuteNonQuery()
                    End If
                Next
                objMyConn.Close()

                Return True
            Else
                Return False
            End If

        Catch ex As Exception

            If objMyConn IsNot Nothing Then objMyConn.Close()
            MsgBox(ex.Message, vbInformation, System.Reflection.MethodBase.GetCurrentMethod().Name)
            Return False
        End Try
    End Function

    Private Sub btntoSeg_Click(sender As System.Object, e As System.EventArgs) Handles btntoSeg.Click
        Try
            ReturntoSeg()
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub


    Private Sub ReturntoSeg()
        ' Cleared first so entries from an earlier call cannot collide with the new keys.
        Me.dDict.Clear()
        ' Temperatures are added before "condcode" and "descript", so a grid row labelled with one
        ' of those names makes the Adds below throw; btntoSeg_Click shows the message and the form
        ' stays open.
        GetSelectedTemps()
        dDict.Add("condcode", Me.concantenated_Conductor_NameComboBox.Text)
        dDict.Add("descript", Me.txtDesc.Text)
        TempTens = dDict

        Dim dtInfo As New DataTable
        Dim sr As StreamReader
        Dim tempf As String
        Dim cont As String

        ' SaveInfo's table is written to a temporary file and read back, which turns it into an
        ' XML string for mXMLcontents; the file is deleted afterwards.
        dtInfo = SaveInfo()
        ' GetTempFileName creates an empty file, which WriteXml then overwrites.
        tempf = System.IO.Path.GetTempFileName

        dtInfo.WriteXml(tempf)
        sr = New StreamReader(tempf)
        cont = sr.ReadToEnd
        sr.Close()
        System.IO.File.Delete(tempf)

        mXMLcontents = cont
    End Sub

    ''' <summary>
    ''' Walks dgvResults first and then dgvResults2, adding one aLine to dDict for each row whose
    ''' include box is checked.
    ''' </summary>
    Private Sub GetSelectedTemps()
        Dim mgrids As System.Windows.Forms.DataGridView()
        mgrids = {dgvResults, Me.dgvResults2}

        For Each mgrid As DataGridView In mgrids
            For Each drow As DataGridViewRow In mgrid.Rows
                ' An unset include cell holds Nothing, which CBool turns into False. A DBNull
                ' value would throw instead.
                If CBool(drow.Cells("include").Value) Then
                    ' atline is filled without New, so aLine is a value type and each Add stores
                    ' its own copy.
                    Dim atline As frmSagTenUS.aLine
                    atline.label = CStr(drow.Cells("label").Value)
                    ' The final tension is always used here, whatever the radInit setting used for
                    ' the stringing tables.
                    atline.tension = CSng(drow.Cells("H final").Value)
                    atline.weight = CSng(drow.Cells("effectiveWeight").Value)
                    ' Labels are dictionary keys. Two included rows with the same label, in
                    ' either grid, make Add throw; btntoSeg_Click shows the message and the
                    ' form stays open.
                    dDict.Add(atline.label, atline)
                End If
            Next
        Next
    End Sub

End Class
