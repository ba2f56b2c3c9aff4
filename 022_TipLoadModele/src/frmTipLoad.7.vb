' Option Compare Text makes every string comparison here ignore case, so Select Case labels such
' as "span length" and "User defined" match whatever casing the grid or combo holds. This part of
' the tip-load form draws the attached-plant outline on Panel1, estimates pole diameter at a
' height, and turns a raw point-flex value into a figure that depends on an option. It keeps the
' circuit grid consistent through its edit, click and validation events, and resets the form to
' option-driven defaults. It saves the project as XML and writes loading selections back to the
' options store. Clear raises bJustClearing while it rewrites the controls. Save, Open and Print
' all check TrialMode first.
Option Compare Text

#Region "Imports"
Imports System.IO
Imports System.Environment

Imports Microsoft.Win32.Registry
Imports System.Runtime.InteropServices
Imports PnwCommon

Imports PnWAPI
Imports PNWReports
Imports MigraDoc.DocumentObjectModel
Imports MigraDoc.Rendering
Imports MigraDoc.DocumentObjectModel.Styles

#End Region

Partial Public Class frmTipLoad

#Region "Deflections"
    ''' <summary>
    ''' Draws a small rectangle pointing along Dir from the panel centre; half the panel width
    ''' serves as the centre for both X and Y, and the figure is drawn through CreateGraphics, so it
    ''' lasts only until the panel repaints or ClearResults wipes it.
    ''' </summary>
    Private Sub DrawPlant(Dir As Single)
        Try

            Dim pn As New Pen(Brushes.BlueViolet, 2)
            Dim wid As Short = Panel1.Width
            Dim aPoint(3) As Point

            ' The fixed 1.5 by 1 proportions give Lfactor 1/1.5 and Hfactor 1, and both are then
            ' scaled by 7. That makes the rectangle 14 pixels across (2 × Hfactor) and about 9.33
            ' pixels deep (2 × Lfactor).
            Dim Hfactor, Lfactor As Single
            Dim poleht As Single = 1.5
            Dim polelen As Single = 1
            With Panel1
                If poleht >= polelen Then
                    Lfactor = polelen / poleht
                    Hfactor = 1
                Else
                    Lfactor = 1
                    Hfactor = poleht / polelen
                End If

                Hfactor = Hfactor * 7
                Lfactor = Lfactor * 7

                ' Shifts Dir by 90 before the trig calls. If Sind and Cosd work in degrees, Dir 90
                ' becomes 0, the near corners land at (c+1, c∓7) and the far corners at (c+10.33,
                ' c∓7), where c is half the width.
                Dir -= 90
                aPoint(0).Y = wid / 2 + Sind(Dir) - 1 * Hfactor * Sind(Dir + 90)
                aPoint(0).X = wid / 2 + Cosd(Dir) - 1 * Hfactor * Cosd(Dir + 90)

                ' Corners 0 and 1 sit one pixel out from the centre along Dir, Hfactor to either
                ' side along Dir+90. Corners 3 and 2 repeat that offset a further 2 × Lfactor out,
                ' so the order 0-1-2-3 walks round the rectangle.
                aPoint(1).Y = wid / 2 + Sind(Dir) + 1 * Hfactor * Sind(Dir + 90)
                aPoint(1).X = wid / 2 + Cosd(Dir) + 1 * Hfactor * Cosd(Dir + 90)

                aPoint(3).Y = wid / 2 + Sind(Dir) + 2 * Lfactor * Sind(Dir) - 1 * Hfactor * Cosd(Dir)
                aPoint(3).X = wid / 2 + Cosd(Dir) + 2 * Lfactor * Cosd(Dir) + 1 * Hfactor * Sind(Dir)

                aPoint(2).Y = wid / 2 + Sind(Dir) + 2 * Lfactor * Sind(Dir) + 1 * Hfactor * Cosd(Dir)
                aPoint(2).X = wid / 2 + Cosd(Dir) + 2 * Lfactor * Cosd(Dir) - 1 * Hfactor * Sind(Dir)

                .CreateGraphics.DrawPolygon(pn, aPoint)

            End With
            pn.Width = 2
            pn.Color = System.Drawing.Color.Black
        Catch ex As Exception
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Returns the pole diameter at plantAttHt, rounded to 3 places. Any exception shows a message
    ''' and returns 0.
    ''' </summary>
    Private Function Diam_at_ht(plantAttHt As Single) As Single
        Dim val As Single
        Try
            Dim pst As clsPnwAPI.StructParameters
            Select Case cmbPoles.Text
                ' An empty or user-defined pole type has no taper data, so the average diameter is
                ' converted and returned for every height.
                Case "", "User defined"
                    val = api.Conv_inmm2ftm(Polea.AveDiam)

                Case Else

                    ' Tapers linearly from butt to tip over the height above ground, after
                    ' dividing the stored diameters by 1000. Butt 300, tip 200, attachment 5 and
                    ' HtAG 10 give 0.3 - 0.1 × 0.5 = 0.25.
                    pst = clsPnwAPI.StructuresDB(cmbPoles.Text)
                    val = (pst.diamButtLong) / 1000 - (pst.diamButtLong - pst.diamTipLong) / 1000 * (plantAttHt / Polea.HtAG)
            End Select

            Return Math.Round(val, 3)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Diameter @ ht")
            Return 0
        End Try
    End Function





    ''' <summary>
    ''' Interprets rawvalue according to the "pointflex" option. For any other setting, or if an
    ''' exception occurs, the function ends without a Return and yields the Single default, 0.
    ''' </summary>
    Private Function GetPtFlex(ByVal rawvalue As Single) As Single
        Try
            Select Case CShort(api.GetPnWOpt("tiploads", "pointflex"))
                Case 1
                    ' Mode 1 treats rawvalue as a multiplier of the sunk depth.
                    Return Math.Round(rawvalue * txtSunk.ToSingle(), 2)

                Case 2
                    ' Mode 2 treats rawvalue as a percentage of pole length and subtracts it from
                    ' the sunk depth. For example, 4% of 12.5 is 0.5, so a sink of 1.85 gives
                    ' 1.35.
                    Dim delta As Single = rawvalue / 100 * Polea.Length

                    Return Math.Round(txtSunk.ToSingle() - delta, 2)

                Case 3


                    ' Mode 3 passes the value through unrounded.
                    Return rawvalue


            End Select
        Catch ex As Exception

        End Try
    End Function

#Region "Datagrid methods"

    Private Sub dgCcts_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgCcts.DataError
        Try
            ' Reports both the index and the name of the failing column so the bad cell can be
            ' found.
            MsgBox("Data error in column " & e.ColumnIndex & CR & dgCcts.Columns(e.ColumnIndex).Name & CR & e.Exception.Message, MsgBoxStyle.Critical, "Tip Load")

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgCcts_CellLeave(sender As Object, e As DataGridViewCellEventArgs) Handles dgCcts.CellLeave
        Try
            ' Switches autocompletion off on tb when a cell is left. A null reference here is
            ' caught and ignored, so leaving a cell before tb is set stays silent.
            With tb
                .AutoCompleteMode = AutoCompleteMode.None
                .AutoCompleteSource = AutoCompleteSource.None
            End With
        Catch nr As NullReferenceException
        Catch ex As Exception
            MsgBox("Error in CellLeave" & CR & ex.Message, vbOKCancel, "Tipload")
        End Try
    End Sub

    Private Sub dgCcts_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgCcts.CellEndEdit

        Try
            Select Case dgCcts.Columns(e.ColumnIndex).Name
                Case "span length"

                    ' Any span edit is copied into sectlen. MES takes the span only while it is
                    ' still blank, so a value already typed there is kept.
                    dgCcts("sectlen", e.RowIndex).Value = dgCcts("Span Length", e.RowIndex).Value

                    If IsDBNull(dgCcts("MES", e.RowIndex).Value) Then
                        dgCcts("MES", e.RowIndex).Value = dgCcts("Span Length", e.RowIndex).Value
                    End If

                Case "conductor"
                    ' Upper-cases conductor codes so they match the codes RowValidating checks
                    ' against CondSource.
                    dgCcts("Conductor", e.RowIndex).Value = dgCcts("Conductor", e.RowIndex).Value.ToString.ToUpper

                Case Else
            End Select

        Catch ex As Exception
            MsgBox("Error in CellEndEdit" & CR & ex.Message, vbOKCancel, "Tiploads")
        End Try
    End Sub

#End Region
#Region "Clear and Save"
    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click


        ' Only Yes clears the project; No, Cancel and closing the box leave it untouched.
        Select Case MsgBox("Are you sure you want to clear the project?", MsgBoxStyle.YesNoCancel, "Tipload")
            Case MsgBoxResult.Yes
                Clear()
            Case Else
        End Select

    End Sub


    Private Sub Clear()
        Try
            ' The flag stays raised for the whole reset so other code can tell these control
            ' changes apart from user edits. If an exception is thrown before the last line, it is
            ' left True.
            bJustClearing = True

            txtID.Text = ""

            txtLength.Text = api.GetPnWOpt("poles", "defaultpolelen", "12.5")

            ' Sink depth is length × sinka + sinkb. With the fallback defaults, 12.5 × 0.1 + 0.6 =
            ' 1.85, which leaves a height above ground of 12.5 - 1.85 = 10.65.
            txtSunk.Text = Math.Round(txtLength.ToSingle * CSng(api.GetPnWOpt("poles", "sinka", ".1")) + CSng(api.GetPnWOpt("poles", "sinkb", ".6")), 2)

            txtHt.Text = (txtLength.ToSingle - txtSunk.ToSingle)
            txtFlex.Text = "0"


            dt_Tip.Rows.Clear()

            txtStDir.Text = ""
            txtStGnd.Text = ""
            txtStHt.Text = ""
            chkStay.Checked = False

            txtStDir2.Text = ""
            txtStGnd2.Text = ""
            txtStHt2.Text = ""
            chkSt2.Checked = False

            chkPlant.Checked = False


            chkPlant2.Checked = False


            Dim aVdiam = api.CalcAveDiam(txtLength.ToSingle, "")
            txtAveDiam.Text = aVdiam


            bRound = True

            txtFace.Clear()
            txtSide.Clear()

            ' Setting the first pole type can fail, for example when the list is empty; that
            ' failure is swallowed so the rest of the reset still runs.
            Try
                cmbPoles.SelectedIndex = 0

            Catch ex As Exception

            End Try
            ClearResults()

            bJustClearing = False

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Clear")
        End Try
    End Sub

    Private Sub ClearResults()
        Try

            HtmlPanel1.Text = ""
            TipResult = ""
            ' Paints the panel with its back colour, which erases whatever DrawPlant drew.
            Panel1.CreateGraphics.Clear(Panel1.BackColor)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Clear results")
        End Try
    End Sub


    Private Sub SavetoXML(Optional aFilename As String = "")

        Dim val As String

        ' save the global datatable


        Dim doc As New Xml.XmlDocument


        Dim r As DataRow

        Try

            Dim filen As String

            ' A supplied file name skips the dialog; if the dialog returns anything but OK, the
            ' save is abandoned.
            If (Not aFilename = "") Then
                filen = aFilename
            Else
                With Me.SaveFileDialog1
                    .Filter = "PnW file (*.pnwx)|*pnwx"
                    .FileName = txtID.Text
                    .DefaultExt = "pnwx"
                    .OverwritePrompt = True

                    Dim drslt = .ShowDialog()
                    If (drslt <> Windows.Forms.DialogResult.OK) Then Exit Sub

                    filen = .FileName

                End With
            End If

            If (filen <> "") Then

                Dim root As Xml.XmlElement
                root = doc.CreateElement("tipload_project")

                ' Every project field is stored as an attribute of the single root element, not as
                ' a child element.
                root.SetAttribute("saved", Now())

                ' An untitled project prompts for a title so the file carries one. Cancelling the
                ' prompt gives an empty title, and the save carries on.
                If txtID.Text = "" Then
                    Dim fn = InputBox("Enter a Title for this project", "Title")
                    txtID.Text = fn
                End If


                SaveElem(root, "title", txtID.Text)
                SaveElem(root, "flex", txtFlex.Text)
                SaveElem(root, "ht", txtHt.Text)
                SaveElem(root, "length", txtLength.Text)

                SaveElem(root, "sink", txtSunk.Text)
                SaveElem(root, "diam", txtAveDiam.Text)
                SaveElem(root, "poletype", cmbPoles.Text)
                SaveElem(root, "orient", txtOrient.Text)
                SaveElem(root, "comment", txtComment.Text)


                SaveElem(root, "stay1_dir", txtStDir.Text)
                SaveElem(root, "stay1_angle", txtStGnd.Text)
                SaveElem(root, "stay1_att_ht", txtStHt.Text)


                SaveElem(root, "stay1_checked", chkStay.Checked)
                SaveElem(root, "stay1_wire", cmbStay1.Text)


                SaveElem(root, "stay2_dir", txtStDir2.Text)
                SaveElem(root, "stay2_angle", txtStGnd2.Text)
                SaveElem(root, "stay2_att_ht", txtStHt2.Text)

                SaveElem(root, "stay2_checked", chkSt2.Checked)
                SaveElem(root, "stay2_wire", cmbStay2.Text)


                SaveElem(root, "plant_checked", chkPlant.Checked)

                SaveElem(root, "plant1", cmbPlant.Text)

                SaveElem(root, "plant_attht", txtPlantAtt.Text)

                SaveElem(root, "plant_dir", txtPlantDir.Text)


                SaveElem(root, "plant_checked2", chkPlant2.Checked)

                SaveElem(root, "plant2", cmbPlant2.Text)

                SaveElem(root, "plant_attht2", txtPlantAttHt2.Text)

                SaveElem(root, "plant_dir2", txtPlantDir2.Text)

                SaveElem(root, "version", CType(clsPnwAPI.Options, Dictionary(Of String, Object))("version_full"))

                Dim ccts As Xml.XmlElement
                ccts = doc.CreateElement("ccts")

                Debug.Print("{0} rows in dt_dtip", dt_Tip.Rows.Count)
                ' Only rows with a non-empty angle are saved; a row with no angle is left out of
                ' the file.
                For Each r In dt_Tip.Rows

                    If (Not r("angle").ToString = "") Then
                        Dim sp As Xml.XmlElement
                        sp = doc.CreateElement("cct")

                        Dim elem As Xml.XmlElement

                        For j As Short = 0 To dt_Tip.Columns.Count - 1

                            val = dt_Tip.Columns(j).ColumnName
                            ' Column names become element names, so spaces turn into underscores
                            ' and % signs are dropped. Appending "" turns DBNull cells into empty
                            ' text.
                            val = val.Replace(" ", "_")
                            val = val.Replace("%", "")
                            elem = doc.CreateElement(val)
                            elem.InnerText = r(j) & ""
                            sp.AppendChild(elem)

                        Next
                        ccts.AppendChild(sp)

                    End If

                Next
                root.AppendChild(ccts)

                doc.AppendChild(root)

                doc.Save(filen)

                mSavedFileName = filen

            End If

            ' Only saves made through the dialog are added to the recent-files list.
            If aFilename = "" Then
                m_MruList.Add(filen)

            End If

            ' indicate that the rows are not changed, so row validation does not kick in.
            dt_Tip.AcceptChanges()

        Catch ex As Exception
            MsgBox("Error in Save" & CR & ex.Message, MsgBoxStyle.Critical, "Save")
        End Try
    End Sub

    ''' <summary>
    ''' Writes one attribute on the root.
    ''' </summary>
    Private Sub SaveElem(root As Xml.XmlElement, key As String, value As String)
        Dim theval As String

        If value.Length = 0 Then
            theval = "0"
        Else
            theval = value
        End If
        root.SetAttribute(key, value)

    End Sub



#End Region

    Private Sub dgCcts_Leave(sender As Object, e As EventArgs) Handles dgCcts.Leave

        Debug.Print("left grid")


    End Sub

#Region "Menus"


    Private Sub m_MruList_OpenFile(file_name As String) Handles m_MruList.OpenFile
        OpenTiploadFile(file_name, False)
    End Sub

    Private Sub dgCcts_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgCcts.CellMouseClick

        Try
            ' Needs a current cell and a data-row click; header clicks give RowIndex -1.
            If Not IsNothing(dgCcts.CurrentCell) And e.RowIndex >= 0 Then

                Dim rowindex = e.RowIndex
                Dim arow As DataGridViewRow = dgCcts.Rows(e.RowIndex)

                ' Defaults are written only into the grid's new-entry row, the clicked one; a click
                ' on its header may leave the current cell in another row.
                If arow.IsNewRow Then
                    dgCcts("Include", rowindex).Value = True
                    dgCcts("iceperc", rowindex).Value = 1
                    dgCcts("vertical", rowindex).Value = 0

                    dgCcts("Conductor", rowindex).Value = api.GetPnWOpt("misc", "defcond", "")
                    dgCcts("Num Conductors", rowindex).Value = api.GetPnWOpt("tiploads", "numconds", "3")

                    dgCcts("Span Length", rowindex).Value = api.GetPnWOpt("sagten", "defspan", "100")



                    dgCcts("MES", rowindex).Value = api.GetPnWOpt("sagten", "defspan", "100")
                    dgCcts("sectlen", rowindex).Value = api.GetPnWOpt("sagten", "defspan", "100")

                    dgCcts("tensvalue", rowindex).Value = api.GetPnWOpt("sagten", "deftension", "10")
                    If bStressStrain Then dgCcts("tension spec", rowindex).Value = "Tension"
                    If Not IsDBNull(dgCcts("Conductor", rowindex).Value) Then

                    End If

                    ' The default attachment height sits just below the pole tip. With a height of
                    ' 10.65 and the 0.15 default, it is 10.5.
                    dgCcts("Attach Ht", rowindex).Value = Math.Round(CSng(txtHt.Text) - CSng(api.GetPnWOpt("profiler", "defbelowtip", ".15")), 3)


                End If

                ' A right-click remembers the row in CurrRow.
                If e.Button = MouseButtons.Right Then
                    CurrRow = e.RowIndex

                End If


            End If

        Catch ex As Exception
            MsgBox("Error in Cellmouseclick" & CR & ex.Message, vbOKCancel, "Tipload")
        End Try

    End Sub


    Private Sub dgCcts_RowValidating(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgCcts.RowValidating
        Try

            Dim arow As DataGridViewRow = dgCcts.Rows(e.RowIndex)


            ' The grid's new-entry row is skipped; every committed row must fill these columns.
            ' Cancelling keeps focus on the row until it is fixed.
            Dim checkcols = {"MES", "Conductor", "sectlen", "Span Length", "vertical", "Angle", "tensvalue"}

            Debug.Print("row {0} newrow {1} cnt {2}", e.RowIndex, arow.IsNewRow, dt_Tip.Rows.Count)

            If Not arow.IsNewRow Then
                For Each col In checkcols
                    If IsDBNull(arow.Cells(col).Value) Then
                        MsgBox("Blank value in this row. Correct before proceeding.", MsgBoxStyle.Information, "Tipload")
                        e.Cancel = True
                        Exit For

                    End If

                Next

                ' The conductor check runs even after a blank was reported, so both messages can
                ' appear for one row.
                If Not CondSource.Contains(arow.Cells("Conductor").Value) Then
                    MsgBox("Not a valid Conductor Code. Correct before proceeding.", MsgBoxStyle.Information, "Tipload")
                    e.Cancel = True

                End If

            End If


        Catch ex As Exception
            MsgBox("Error in RowValidating" & CR & ex.Message, vbOKCancel, "Tipload")
        End Try

    End Sub


    Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenToolStripMenuItem.Click
        If Not PNWCommon.modVarious.TrialMode Then
            OpenTiploadFile("", False)
        Else
            MsgBox("This function is not available in Trial mode", MsgBoxStyle.Information, "Trial")
        End If
    End Sub


    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
        If Not PNWCommon.modVarious.TrialMode Then
            Try

                SavetoXML()

                ' After saving, rows with no angle are deleted. The loop runs backwards so the
                ' indexes still to be visited stay valid when a row is removed.
                For u As Short = dt_Tip.Rows.Count - 1 To 0 Step -1
                    If dt_Tip.Rows(u).Item("angle").ToString = "" Then
                        dt_Tip.Rows(u).Delete()
                    End If
                Next


            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Else
            MsgBox("This function is not available in Trial mode", MsgBoxStyle.Information, "Trial")
        End If
    End Sub

    Private Sub PrintToolStripMenuItem_Click_1(sender As Object, e As EventArgs) Handles PrintToolStripMenuItem.Click
        GeneratePDF()

    End Sub
    Public Function GeneratePDF() As String
        If Not PNWCommon.modVarious.TrialMode Then
            Printout(Me)
        Else
            MsgBox("This function is not available in Trial mode", MsgBoxStyle.Information, "Trial")
        End If

    End Function

    Private Sub CloseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseToolStripMenuItem.Click
        Close()
    End Sub



#End Region

    ''' <summary>
    ''' Matches each grid row by name against the options sections loading1 to loading7, then stores
    ''' its edited "selected" value.
    ''' </summary>
    Private Sub SaveSelectedLoads()
        Dim indx As Short

        For rowin As Short = 0 To dgLoads.Rows.Count - 1
            Dim row = dgLoads.Rows(rowin)
            Dim aname As String = row.Cells("loadname").Value

            ' If no name matches, indx finishes at 8 and the row is skipped.
            For indx = 1 To 7
                If api.GetPnWOpt("loading" & indx.ToString, "name", "") = aname Then Exit For
            Next
            If indx <= 7 Then
                api.SetPnWOpt("loading" & indx.ToString, "selected", row.Cells("selected").EditedFormattedValue)
                Debug.Print("loading {0} {1}", indx, row.Cells("selected").EditedFormattedValue)
            End If


        Next
        ' Reloads the options so the new selections take effect.
        api.LoadOpts()
    End Sub



    Private Sub txtHt_GotFocus(sender As Object, e As EventArgs) Handles txtHt.GotFocus
        ' Keeps the height as it was before the user edits the field.
        OldHt = txtHt.ToSingle
    End Sub


End Class
