' Shows and edits the pole currently selected through BindS1. LoadSummaryGrid fills the summary
' tab with the pole's fields, tip-load text, constructions, uplift state and attached conductors.
' SaveAsTiploadProjectFile writes the same pole and its circuits to an XML tipload project file.
' Changing pole height can shift conductor and construction heights, and the photo controls link
' an image to the pole. The shared flag bJustloading suppresses reloads and profile redraws while
' a reload is binding data. Option Compare Text makes every string comparison here
' case-insensitive, including the Select Case tests on column names and photo extensions.
Option Compare Text

Imports System.Xml
Imports PnWCommon
Imports PNWReports
Imports Profile.modSettings
Imports Profile.modCommon
Imports Profile.modProfile
Imports Profile.Common_Variables
Imports System.ComponentModel
Imports System.IO

Partial Public Class frmPoles
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set to True while the summary is being rebuilt or rebound. GoToPole,
    ''' chkStayed_CheckedChanged and RedrawProfile do nothing while it is True, so binding events
    ''' raised during a load do not start another load.
    ''' </summary>
    Dim bJustloading As Boolean
    ''' <summary>
    ''' Read by GoToPole: when True, the summary is rebuilt on a position change even if the summary
    ''' tab is not selected.
    ''' </summary>
    Dim bForced As Boolean

    ''' <summary>
    ''' Rebuilds the summary tab for the pole at BindS1.Current. It lists the pole's fields as
    ''' label/value rows, sets the tip-load HTML, the constructions grid, the uplift label and the
    ''' conductor grid. Any exception is shown in a message box and not rethrown.
    ''' </summary>
    Private Sub LoadSummaryGrid()
        Try
            'Pole data
            Dim aRow As DataRow
            'pole constructions
            Dim deptRows As DataView = New DataView
            'conductors attached to this pole
            Dim attRows As DataView = New DataView
            Dim drvM As DataRowView = BindS1.Current
            If drvM Is Nothing Then Exit Sub
            aRow = drvM.Row
            ID_polesummary = aRow("id").ToString
            ' ID_polesummary is already updated when this exits (empty for a new row, which has no ID
            ' yet), but the grid keeps its previous rows.
            If IsDBNull(aRow("heightag")) Then Exit Sub
            ' Rows are cleared only after the heightag check, so a pole without a height leaves
            ' the previous pole's rows showing.
            dgSummary.Rows.Clear()
            With dgSummary
                ' Starts at -1 and is incremented right after each Rows.Add, so it always indexes
                ' the row just added.
                Dim rowCR As Short = -1
                For i As Integer = 0 To dt_profpoles.Columns.Count - 1
                    Dim aFld As String = dt_profpoles.Columns(i).ColumnName
                    ' Each column of dt_profpoles becomes one grid row in column order, except the
                    ' columns listed as ignored. Column 0 holds the label and column 1 holds the
                    ' value.
                    Select Case aFld

                        Case "foundationCode", "soilCode", "glDiameter", "poleMountPlant", "numConstructions", "constrCode", "attachHt", "constrOrient",
                            "constrVoltage", "remarks", "plantAttachHt", "plantOrient", "dwghdl", "photo", "stayed", "stayht", "staydir",
                            "stayangle", "colour", "externaltiploadcalc"
                            'just ignore
                        Case "easting", "northing"
                            Dim sKey As String
                            .Rows.Add()
                            rowCR += 1
                            ' easting and northing are the only values left editable. Every other
                            ' listed field is made read-only below.
                            dgSummary.Item(1, rowCR).Value = aRow(i)
                            sKey = dt_profpoles.Columns(i).ColumnName
                            ' SummRows maps a column name to a display label; columns without an
                            ' entry show their raw name.
                            If SummRows.Contains(sKey) Then
                                'use the Summ value
                                dgSummary.Item(0, rowCR).Value = SummRows.Item(sKey)
                            Else
                                dgSummary.Item(0, rowCR).Value = dt_profpoles.Columns(i).ColumnName
                            End If
                            dgSummary.Item(1, rowCR).ReadOnly = False
                        Case Else
                            Dim sKey As String
                            .Rows.Add()
                            rowCR += 1
                            dgSummary.Item(1, rowCR).Value = aRow(i)
                            sKey = dt_profpoles.Columns(i).ColumnName
                            If SummRows.Contains(sKey) Then
                                'use the Summ value
                                dgSummary.Item(0, rowCR).Value = SummRows.Item(sKey)
                            Else
                                dgSummary.Item(0, rowCR).Value = dt_profpoles.Columns(i).ColumnName
                            End If
                            dgSummary.Item(1, rowCR).ReadOnly = True
                    End Select
                Next
            End With
            DrawPolar()
            If chkExternalTipload.Checked = False Then
                Dim sTipLoadResults As String = GetTipLoad(aRow)
                ' HtmlPanel1 renders HTML, so line breaks become <br>. The over-tension marker is
                ' wrapped in red text; String.Replace is ordinal, so only the exact marker text is
                ' coloured.
                sTipLoadResults = sTipLoadResults.Replace(vbCrLf, "<br>")
                sTipLoadResults = sTipLoadResults.Replace("* Cct over tension limit *", "<font style='color:red'>* Cct over tension limit *</font>")
                HtmlPanel1.Text = "<font style='font-size:x-small'>" & sTipLoadResults & "</font>"
            Else
                ' With an external tip load the result is looked up by pole ID instead of being
                ' computed from the row.
                Dim sTipLoadResults As String = GetExternalTipload(ID_polesummary)
                HtmlPanel1.Text = "<font style='font-size:x-small'>Tipload has been calculated externally.<br>" & sTipLoadResults & "</font>"
            End If
            ' The constructions grid is rebound only when dt_constr has rows.
            If dt_constr.Rows.Count > 0 Then
                With deptRows
                    .Table = dt_constr
                    ' Quotes in the ID are doubled so the filter literal stays valid; for example,
                    ' P'1 becomes 'P''1'. Sorting attht DESC lists the highest attachment first.
                    .RowFilter = "pole='" & ID_polesummary.Replace("'", "''") & "'"
                    .Sort = "attht DESC"
                    dgvConstr.DataSource = deptRows
                End With
            End If
            If UseStress = False Then
                ' Uplift comes from the PolesDet entry keyed by this pole's ID. When UseStress is
                ' True the label is left blank.
                Dim aPole As PoleDetails = PolesDet(ID_polesummary)
                If aPole.Uplift = True Then
                    lblUplift.Text = "Uplift: YES"
                    lblUplift.ForeColor = Color.Red
                Else
                    lblUplift.Text = "Uplift: No"
                    lblUplift.ForeColor = Color.Green
                End If
            Else
                lblUplift.Text = ""
            End If
            ' Guards the binding of dgvSegs below. Handlers fired while the DataSource and columns
            ' change then skip reloading and redrawing.
            bJustloading = True
            With attRows
                .Table = dt_seg_attpt
                .RowFilter = "id='" & ID_polesummary.Replace("'", "''") & "'"
                If .Count > 0 Then
                    .Sort = "attht DESC"
                    With dgvSegs
                        .DataSource = attRows
                        .AllowUserToAddRows = False
                        .AllowUserToDeleteRows = False
                        .AllowUserToOrderColumns = False
                        .RowHeadersVisible = False

                        ' Each named column must exist in dt_seg_attpt. A missing one throws, and
                        ' the catch reports it.
                        .Columns.Item("id").Visible = False
                        .Columns.Item("include").Visible = False
                        .Columns.Item("chain").Visible = False
                        .Columns.Item("constr").Visible = False
                        .Columns.Item("useconstr").Visible = False
                        .Columns.Item("strsection").ReadOnly = True
                        .Columns.Item("attht").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                        .Columns.Item("attht").HeaderText = "Attachment Ht"
                        .Columns.Item("strsection").HeaderText = "Segment"

                        dgvSegs.Visible = True
                    End With
                    lblMsg.Visible = False
                Else
                    dgvSegs.Visible = False
                    lblMsg.Text = "No conductors attached to this pole"
                    lblMsg.Visible = True
                End If
            End With
            bJustloading = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Load Summary")
        End Try
    End Sub

    ''' <summary>
    ''' Handles the stayed checkbox and the three stay text boxes. The summary is reloaded so it
    ''' reflects the new stay values. The tip-load text that LoadSummaryGrid just wrote is then
    ''' cleared.
    ''' </summary>
    Private Sub chkStayed_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkStayed.CheckedChanged, txtStayAngle.TextChanged, txtStayHt.TextChanged, txtStayDir.TextChanged
        If bJustloading = False Then
            LoadSummaryGrid()
            HtmlPanel1.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Writes one attribute on root; DBNull or an empty value is stored as "0". For example, a
    ''' DBNull stayangle gives stay1_angle="0". Errors are reported with the key and swallowed, so
    ''' the rest of the save continues.
    ''' </summary>
    Private Sub SaveElem(root As XmlElement, key As String, value As Object)
        Try
            Dim v As String
            If IsDBNull(value) OrElse value.ToString.Length = 0 Then
                v = "0"
            Else
                v = value.ToString
            End If
            root.SetAttribute(key, v)
        Catch ex As Exception
            MsgBox("error with " & key & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' An empty aFile opens a save dialog whose default name is the pole ID; cancelling ends the
    ''' save. A supplied path is written without any overwrite prompt.
    ''' </summary>
    Private Sub SaveAsTiploadProjectFile(Optional aFile As String = "")
        Try
            Dim xmlDoc As New Xml.XmlDocument
            Dim rw As DataRow
            Dim xmlRoot As XmlElement
            Dim xmlEl As XmlElement
            Dim aField As String
            Dim ic As Short
            Dim sID As String

            Dim xmlCCTs As XmlElement

            Dim drvPole As DataRowView

            Dim PathName As String

            drvPole = BindS1.Current
            If drvPole Is Nothing Then Exit Sub
            rw = drvPole.Row
            sID = rw("id")
            If aFile = "" Then
                With SaveFileDialog1
                    .Filter = "PnW file (*.pnwx)|*pnwx"
                    .FileName = sID
                    .DefaultExt = "pnwx"
                    .OverwritePrompt = True
                    Dim rc As DialogResult = .ShowDialog
                    If rc <> Windows.Forms.DialogResult.OK Then
                        Exit Sub
                    End If
                    PathName = .FileName
                End With
            Else
                PathName = aFile
            End If

            If PathName <> "" Then
                'create the pnwx file
                'just like the pnw, but has no buildings / waterways
                'actually a superset to the pnw
                xmlRoot = xmlDoc.CreateElement("tipload_project")
                xmlRoot.SetAttribute("saved", Now)
                xmlRoot.SetAttribute("title", sID)

                xmlRoot.SetAttribute("ht", rw("heightag"))
                xmlRoot.SetAttribute("length", rw("length"))
                xmlRoot.SetAttribute("sink", rw("sunk"))

                ' Missing values get format-specific defaults instead of SaveElem's "0": diam
                ' becomes blank, poletype becomes "User Defined" and orient becomes "0".
                If IsDBNull(rw("diam")) = False Then
                    xmlRoot.SetAttribute("diam", rw("diam"))
                Else
                    xmlRoot.SetAttribute("diam", "")
                End If
                If IsDBNull(rw("structure")) = False Then
                    xmlRoot.SetAttribute("poletype", rw("structure"))
                Else
                    xmlRoot.SetAttribute("poletype", "User Defined")
                End If
                If IsDBNull(rw("strorient")) = False Then
                    xmlRoot.SetAttribute("orient", rw("strorient"))
                Else
                    xmlRoot.SetAttribute("orient", "0")
                End If
                'stays
                SaveElem(xmlRoot, "stay1_dir", rw("staydir"))
                SaveElem(xmlRoot, "stay1_angle", rw("stayangle"))
                SaveElem(xmlRoot, "stay1_att_ht", rw("stayht"))
                SaveElem(xmlRoot, "stay1_checked", rw("stayed"))

                ' The second stay is always written as zeros with stay2_checked="False", since the
                ' pole row holds only one stay.
                SaveElem(xmlRoot, "stay2_dir", "0")
                SaveElem(xmlRoot, "stay2_angle", "0")
                SaveElem(xmlRoot, "stay2_att_ht", "0")
                SaveElem(xmlRoot, "stay2_checked", CStr(False))

                'plant
                If cmbPlant.Text <> "" Then
                    SaveElem(xmlRoot, "plant1", cmbPlant.Text)
                    SaveElem(xmlRoot, "plant_attht", txtPlantHt.Text)
                    SaveElem(xmlRoot, "plant_dir", txtPlantDir.Text)
                    SaveElem(xmlRoot, "plant_checked", CStr(True))
                End If

                Dim dtCCTs As New DataTable
                'sort the CCTS in order of Angle CCW from North
                'in the DT
                dtCCTs = PutCCTsinTipload()

                'the ccts located on the other side of the pole
                xmlCCTs = xmlDoc.CreateElement("ccts")

                ' rw is reused as the loop variable, so from here it holds circuit rows, not the
                ' pole row. Circuits with an empty angle are skipped.
                For Each rw In dtCCTs.Rows
                    If rw("angle").ToString <> "" Then
                        xmlEl = xmlDoc.CreateElement("cct")
                        For ic = 0 To dtCCTs.Columns.Count - 1
                            Try
                                aField = dtCCTs.Columns.Item(ic).ColumnName
                                ' Column names become element names, with spaces turned to
                                ' underscores and % removed; for example, "Tension %" becomes
                                ' "Tension_". A name that is still not a valid XML name throws
                                ' here. That field is reported and omitted, and the remaining
                                ' fields are still written.
                                aField = aField.Replace(" ", "_")

                                aField = aField.Replace("%", "")

                                Dim childel As XmlElement = xmlDoc.CreateElement(aField)

                                ' Concatenating with "" turns a DBNull value into an empty
                                ' element.
                                childel.InnerText = rw(ic) & ""

                                xmlEl.AppendChild(childel)
                            Catch ex As Exception
                                MsgBox(ex.Message)
                            End Try
                        Next
                        xmlCCTs.AppendChild(xmlEl)
                    End If
                Next
                xmlRoot.AppendChild(xmlCCTs)

                ' The root is attached only after all children are built, and Save then overwrites
                ' any existing file at PathName.
                xmlDoc.AppendChild(xmlRoot)
                xmlDoc.Save(PathName)
            End If

        Catch ex As Exception
            MsgBox("Error in Save" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Save")
        End Try
    End Sub

    ''' <summary>
    ''' True when dt_seg_attpt has at least one row for this pole whose include flag is set; on any
    ''' error it reports the error and returns False.
    ''' </summary>
    Private Function ThereAreCCTS(poleID As String) As Boolean
        Try
            Dim dtr() As DataRow = dt_seg_attpt.Select("include AND id='" & poleID.Replace("'", "''") & "'")
            If dtr.Count > 0 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shifts attachment heights by the change in pole height, only when the pole has included
    ''' conductors, HtOldValue is positive and the height really changed. For example, going from
    ''' 10.5 to 12 gives g = 1.5, so an attht of 9.25 becomes 10.75. The shift applies to every
    ''' segment row with this ID, included or not, and to every construction on the pole, rounded to
    ''' 3 decimals.
    ''' </summary>
    Private Sub AdjustAttHts(ID As Object, NewHt As Single)
        Try
            'is this AFTER the tipload is calculated for the pole????
            If IsNothing(ID) = False AndAlso ThereAreCCTS(ID.ToString) AndAlso HtOldValue > 0 AndAlso NewHt <> HtOldValue Then
                Dim rc As MsgBoxResult = MsgBox("Do you want to adjust conductor attachment heights on this pole?", MsgBoxStyle.YesNo, "Pole height")
                If rc = MsgBoxResult.Yes Then
                    Dim g As Single = NewHt - HtOldValue
                    Dim drs() As DataRow
                    drs = dt_seg_attpt.Select("id='" & ID.ToString.Replace("'", "''") & "'")
                    If drs.Count > 0 Then
                        For Each dr As DataRow In drs
                            dr.BeginEdit()
                            dr("attht") = Math.Round(dr("attht") + g, 3)
                            dr.EndEdit()
                        Next
                    End If
                    'also adjust pole construction ht
                    drs = dt_constr.Select("pole='" & ID.ToString.Replace("'", "''") & "'")
                    If drs.Count > 0 Then
                        For Each dr As DataRow In drs
                            dr.BeginEdit()
                            dr("attht") = Math.Round(dr("attht") + g, 3)
                            dr.EndEdit()
                        Next
                    End If
                Else
                    'rc= no..do nothing 
                End If
                ' The profile is redrawn whichever answer was given, unless a load is in progress.
                RedrawProfile()

            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the summary after the binding position moves. bJustloading is set first so the
    ''' reload does not run again from the position change that ResetBindings(False) itself raises.
    ''' </summary>
    Private Sub GoToPole(sender As Object, e As EventArgs)
        Try
            ' The summary is rebuilt only when its tab (index 1) is showing, unless bForced
            ' requests it; not again from the PositionChanged that Mono's ResetBindings raises.
            If (bForced Or TabControl1.SelectedIndex = 1) And Not bJustloading Then
                bJustloading = True
                BindS1.ResetBindings(False)
                LoadSummaryGrid()
                bJustloading = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message, , "Bindss1")
        End Try
    End Sub

    Private Sub btnSaveTip_Click(sender As Object, e As EventArgs) Handles btnSaveTip.Click
        SaveAsTiploadProjectFile("")
    End Sub

    Private Sub picPhoto_Click(sender As Object, e As EventArgs) Handles picPhoto.Click
        Try
            ' Opens the photo with the program associated with its file type, only if the file
            ' exists.
            If IO.File.Exists(txtPhoto.Text) Then
                System.Diagnostics.Process.Start(txtPhoto.Text)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Photo")
        End Try
    End Sub

    Private Sub btnRemPic_Click(sender As Object, e As EventArgs) Handles btnRemPic.Click
        'Remove photo from this pole
        txtPhoto.Text = ""
        ' Writing the empty value back stores the removal in the pole's row right away.
        txtPhoto.DataBindings("Text").WriteValue()
    End Sub

    Private Sub btnBrowse1_Click(sender As Object, e As EventArgs) Handles btnBrowse1.Click
        'Add Photo to this pole
        With OpenFileDialog1
            .Title = "Select File"
            .CheckFileExists = True
            .FileName = ""
            .Filter = "Picture file|*.bmp;*.gif;*.jpg;*.jpeg;*.png;*.tif|All files|*.*"

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtPhoto.Text = .FileName
                ' Mono may never pass a value set by code in a bound box on to its row, so it is written there.
                txtPhoto.DataBindings("Text").WriteValue()
            End If
        End With
    End Sub

    ''' <summary>
    ''' The previous image is detached before disposal so the PictureBox never draws a disposed
    ''' image. Disposing also releases the lock Image.FromFile keeps on its file. Extensions match
    ''' case-insensitively, so .JPG loads; other extensions leave the picture empty.
    ''' </summary>
    Private Sub txtPhoto_TextChanged(sender As Object, e As EventArgs) Handles txtPhoto.TextChanged
        Try
            Dim oldImage As Image = picPhoto.Image
            picPhoto.Image = Nothing
            If oldImage IsNot Nothing Then oldImage.Dispose()
            If IO.File.Exists(txtPhoto.Text) Then
                Dim ext As String = IO.Path.GetExtension(txtPhoto.Text)
                Select Case ext
                    Case ".bmp", ".gif", ".jpg", ".jpeg", ".png"
                        picPhoto.Image = Image.FromFile(txtPhoto.Text)
                    Case Else
                        'not implemented (yet?)
                End Select
            End If
        Catch ex As Exception
            MsgBox(ex.Message, , "TxtPhoto")
        End Try
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Index 1 is the summary tab, which is rebuilt each time it is selected.
        If TabControl1.SelectedIndex = 1 Then
            LoadSummaryGrid()
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the profile on TheProfForm, then brings this form back to the front. Skipped while
    ''' bJustloading is True.
    ''' </summary>
    Private Sub RedrawProfile()
        If bJustloading = False Then
            TheProfForm.RefreshProfile("")
            Me.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Redraws the profile each time a row in the poles grid passes validation.
    ''' </summary>
    Private Sub dgpoles_RowValidated(sender As Object, e As DataGridViewCellEventArgs) Handles dgPoles.RowValidated
        Try
            RedrawProfile()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub
End Class
