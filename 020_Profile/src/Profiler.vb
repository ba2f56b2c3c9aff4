' Handles pole-grid actions on the poles form, holds the drawing state shared across the profiler,
' and draws circuit spans as sagged curves on the canvas or into a DXF file. The form handlers
' export sorted poles with computed spans, apply spacing rules down the construction grid, and
' round-trip the tipload through a temporary project file edited in a modal window. CCTDetails
' samples each span at one-unit steps through ProfilePoint, places a label near mid-span, and
' registers its entities in the shared collections so hover text and label moves can find them. It
' also computes uplift and marks affected poles in PolesDet. Option Compare Text makes plain
' string comparisons here case-insensitive, including the pole id checks used for uplift.
Option Compare Text
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Xml
Imports Lcad
Imports PnWAPI.clsPnWAPI
Imports PNWCommon.modCommon
Imports Profile.Common_Variables
Imports Profile.modProfile
Imports TipLoadModele

Partial Public Class frmPoles
    Inherits Form
    Friend WithEvents ErrorProvider1 As ErrorProvider
    Friend WithEvents cmbPlant As ComboBox
    Friend WithEvents txtPlantHt As CustomControls.clsxTextBox
    Friend WithEvents txtPlantDir As CustomControls.clsxTextBox

    ''' <summary>
    ''' Poles are read in ascending distance order, so each exported span is the gap to the next
    ''' pole, rounded to one decimal. The last pole has no next pole, so its span cell stays empty.
    ''' Any exception, including one from the save step, is reported in a message box instead of
    ''' being thrown.
    ''' </summary>
    Private Sub ExportPoles_XML()
        Try
            With SaveFileDialog1
                .Filter = "Excel XML file (*.xml)|*.xml"
                .FileName = ""
                .ShowDialog()
            End With
            Dim outfile As String = SaveFileDialog1.FileName

            Dim dtSave As New DataTable
            dtSave.Columns.Add("id", GetType(String))
            dtSave.Columns.Add("ht", GetType(Single))
            dtSave.Columns.Add("len", GetType(Single))
            dtSave.Columns.Add("sunk", GetType(Single))
            dtSave.Columns.Add("span", GetType(Single))
            dtSave.TableName = "poles"

            Dim drwRev, drw As DataRow
            Dim drwsRev() As DataRow

            drwsRev = dt_profpoles.Select(Nothing, "distance")

            For x As Int16 = 0 To drwsRev.Count - 1
                drw = drwsRev(x)
                drwRev = dtSave.NewRow

                drwRev.Item("id") = drw.Item("id")
                drwRev.Item("ht") = drw.Item("heightag")
                drwRev.Item("len") = drw.Item("length")
                drwRev.Item("sunk") = drw.Item("sunk")
                ' For example, distances 0, 45.26 and 100 give spans 45.3 and 54.7, and the last
                ' row gets no span.
                If x < drwsRev.Count - 1 Then drwRev.Item("span") = Math.Round(drwsRev(x + 1).Item("distance") - drw.Item("distance"), 1)

                dtSave.Rows.Add(drwRev)
            Next

            ' The schema is written with the data so the Single columns read back as numbers
            ' rather than text.
            dtSave.WriteXml(outfile, System.Data.XmlWriteMode.WriteSchema)
            MsgBox("Exported OK", MsgBoxStyle.Information, "Export poles")

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Export poles")
        End Try
    End Sub

    Private Sub cmbGotoPole_TextChanged(sender As Object, e As EventArgs) Handles cmbGotoPole.TextChanged
        BindS1.Position = BindS1.Find("id", cmbGotoPole.Text)
    End Sub

    Private Sub ExportPolesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportPolesToolStripMenuItem.Click
        ExportPoles()
    End Sub

    ''' <summary>
    ''' Walks adjacent construction rows from top to bottom and sets the lower row's attachment
    ''' height to the upper height minus the rule spacing for that pair of codes. The loop stops one
    ''' row early, so the final grid row is never read or changed. Each pass uses the height already
    ''' written for the row above, so changes cascade down the grid. For example, 10 minus 0.6 gives
    ''' 9.4, and 9.4 minus 0.4 gives 9.0. Pairs with no rule keep their height, and the next pair
    ''' chains from that height.
    ''' </summary>
    Private Sub btnSpacRules_Click(sender As Object, e As EventArgs) Handles btnSpacRules.Click
        Dim constrs As DataRow()
        Dim spacing As Single
        Dim prevcode, code As String
        Try
            For crow As Int16 = 0 To dgvConstr.Rows.Count - 3
                prevcode = dgvConstr.Item("code", crow).Value
                code = dgvConstr.Item("code", crow + 1).Value
                ' Single quotes are doubled so that codes containing apostrophes remain valid
                ' inside the DataTable filter string.
                constrs = dtConstrRules.Select("supercct='" & Replace(prevcode, "'", "''") & "' AND subcct='" & Replace(code, "'", "''") & "'")
                If constrs.Count > 0 Then
                    spacing = constrs(0).Item("spacing")
                    dgvConstr.Item("attht", crow + 1).Value = dgvConstr.Item("attht", crow).Value - spacing
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Writes either the stored external tipload text or the current project to a temporary .pnwx
    ''' file, then opens it in the tipload form. If the user saves back, the file's text becomes the
    ''' external tipload for this pole summary.
    ''' </summary>
    Private Sub btnOpenTip_Click(sender As Object, e As EventArgs) Handles btnOpenTip.Click
        Try
            Dim tmpName = System.IO.Path.GetTempFileName
            Dim fn = tmpName & ".pnwx"
            If chkExternalTipload.Checked Then
                Dim fo As New StreamWriter(fn)
                fo.WriteLine(ExternalTiploads(ID_polesummary).filecontents)
                fo.Close()
            Else
                SaveAsTiploadProjectFile(fn)
            End If

            Dim frm As New frmTipLoad
            frm.SavedFileName = fn
            frm.OpenTiploadFile(fn, False)
            ' ShowDialog throws if the form is already visible, so it is hidden before being shown
            ' modally.
            frm.Visible = False
            frm.ShowDialog()

            ' The tipload form may have saved to a different path, so the file is read back from
            ' the name it reports.
            fn = frm.SavedFileName

            If frm.UserClickedSaveDataToProfiler Then
                chkExternalTipload.Checked = True
                Dim sr As New System.IO.StreamReader(fn)
                Dim txtOut As String = sr.ReadToEnd()
                sr.Close()
                System.IO.File.Delete(fn)


                Dim xf As XMLfilecontents
                ' A VB Collection rejects a duplicate key, so any earlier entry for this pole
                ' summary is removed before the new one is added.
                If ExternalTiploads.Contains(ID_polesummary) Then ExternalTiploads.Remove(ID_polesummary)

                xf.ID = ID_polesummary
                xf.filecontents = txtOut

                ExternalTiploads.Add(xf, ID_polesummary)

                HtmlPanel1.Text = "<font style='font-size:x-small'>Tipload has been calculated externally.<br>" & frm.HTMLpanelText
            End If
            ' Both the .pnwx file and the empty file created by GetTempFileName are removed.
            ' File.Delete does not throw for a missing file, so this is harmless after the delete
            ' above.
            System.IO.File.Delete(tmpName & ".pnwx")
            System.IO.File.Delete(tmpName)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Clearing the external flag before reloading the summary grid makes the grid rebuild without
    ''' the stored external tipload.
    ''' </summary>
    Private Sub btnResetTip_Click(sender As Object, e As EventArgs) Handles btnResetTip.Click
        chkExternalTipload.Checked = False
        LoadSummaryGrid()
    End Sub

    Private Sub dgvSegs_DataError(sender As System.Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvSegs.DataError
        MsgBox(e.Exception.Message, MsgBoxStyle.Information, "Attachment heights")
    End Sub

    ''' <summary>
    ''' The profile is redrawn only after a row passes validation, so invalid heights never reach
    ''' the drawing.
    ''' </summary>
    Private Sub dgvSegs_RowValidated(sender As Object, e As DataGridViewCellEventArgs) Handles dgvSegs.RowValidated
        RedrawProfile()
    End Sub
    ''' <summary>
    ''' An empty attachment height is accepted, but text that does not parse as a Single cancels the
    ''' row change, which keeps the user in that row and shows an error icon on the grid.
    ''' </summary>
    Private Sub dgvSegs_RowValidating(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvSegs.RowValidating
        Try
            Dim height As Single
            Dim sAttHt As String
            ErrorProvider1.Clear()
            sAttHt = dgvSegs.Item("attht", e.RowIndex).Value.ToString
            If sAttHt.Length > 0 Then
                If Single.TryParse(sAttHt, height) Then

                Else
                    e.Cancel = True
                    ErrorProvider1.SetError(dgvSegs, "Invalid height")
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    ''' <summary>
    ''' PlantDB is a keyed Collection, and its keys are case-insensitive. Unknown plant text leaves
    ''' the direction and height fields as they are.
    ''' </summary>
    Private Sub cmbPlant_TextChanged(sender As Object, e As EventArgs) Handles cmbPlant.TextChanged
        Dim plant As aPlant
        Try
            If PlantDB.Contains(cmbPlant.Text) Then
                plant = PlantDB(cmbPlant.Text)
                txtPlantDir.Text = plant.orientation
                txtPlantHt.Text = plant.attachHt
            Else
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

End Class

''' <summary>
''' The Int32 values are layer handles and the block handle that new entities are added to. Vs and
''' Vs_DXF multiply every Y value for the screen and DXF output. CCTsegs, PolesDet and collCCTlabels
''' are keyed by entity handle or pole id.
''' </summary>
Module Common_Variables
    Friend lgnd, Lpole, Lccts, lPts, LGrid, lNotes, lObjects, lText, lCCTLabels, hBLock As Int32
    Friend CCTsegs As New Collection
    Friend DXFFile As New clsDXF
    Friend EventMouseMove As Lcad.F_MOUSEMOVE
    Friend EventEntErase As Lcad.F_ENTERASE
    Friend TheProfForm As frmProfile
    Friend Vs As Int16
    ''' <summary>
    ''' Each name in an As New declaration gets its own new Collection instance.
    ''' </summary>
    Friend PolesDet, collCCTlabels As New Microsoft.VisualBasic.Collection
    Friend Vs_DXF As Int16 = 10
    Friend DXFFilename As String
    Friend DropPole As Boolean
    Friend Polesform As frmPoles
    Friend GndForm As frmGround
    Friend SegForm As frmSegment
    Public PoleTextHt As Single

    ''' <summary>
    ''' Reduces an RGB colour to a basic colour index by testing whether each channel is above 128.
    ''' For example, (255,0,0) gives 1, (0,0,255) gives 5 and (200,200,50) gives 2. Both all-high
    ''' and all-low colours give 0. The blue test for red-only colours uses 128 inclusively, so
    ''' (200,50,128) gives 6.
    ''' </summary>
    Friend Function ACADcol(iRed As Integer, iGreen As Integer, iBlue As Integer) As Integer
        If iRed > 128 Then
            If iGreen > 128 Then
                If iBlue > 128 Then
                    Return 0
                Else
                    Return 2
                End If
            Else
                If iBlue >= 128 Then
                    Return 6
                Else
                    Return 1
                End If
            End If
        Else
            If iGreen > 128 Then
                If iBlue > 128 Then
                    Return 4
                Else
                    Return 3
                End If
            Else
                If iBlue > 128 Then
                    Return 5
                Else
                    Return 0
                End If
            End If
        End If
    End Function

End Module

''' <summary>
''' Holds one circuit conductor between LPole and rPole. Lch and Rch are the chainages, Latt and
''' Ratt are the attachment heights, and Sag feeds ProfilePoint.
''' </summary>
Class CCTDetails
    Public Segment, Cond, Label As String
    Public Latt, Ratt, Sag, Temp, Lch, Rch, ActTens As Single
    Public Handle, TempColour As Int32
    Public VtL, VtR As Single
    Public Visible, UpliftCheckonly As Boolean '(set to uplift checkonly when drawn just for uplift calcs
    Public NumConds As Int16
    Public LPole, rPole As String
    Public LX, RX As Single
    Public UseStress As Boolean
    Public LabelRelX, LabelRelY As Single
    Public LabelHdl As Int32
    Public MinClearance As XYs

    ''' <summary>
    ''' The default UpliftTemp of -10000 means no uplift temperature was supplied, and the test
    ''' against -9000 below detects this. When UpliftCheckonly is set, nothing is drawn, but uplift
    ''' is still computed and poles are still flagged.
    ''' </summary>
    Public Sub DrawaCCT(Optional UpliftTemp As Single = -10000)
        Dim pline, CCTlabel As Int32
        Dim d As CondParameters
        Dim Xval, RelY, X As Single
        Dim NewThread As Thread
        Dim typ, TempText As String
        Dim utRes, uwRes As Single
        Dim AVtensions As List(Of Single)
        Dim StressTempRows As DataRow()
        Dim MouseovertText As String
        Dim UpliftLPole, UpliftRPole As PoleDetails
        Dim cctlabelX, cctlabelY, OrigYval, OrigXval As Single
        Dim drwCCTLabels() As DataRow
        Dim LabelHdl As Int32
        Dim strMess As String

        Try

            OrigXval = Lch
            OrigYval = Latt
            If Metric Then
                typ = " kN"
            Else
                typ = " lb"
            End If
            If UpliftCheckonly = False Then 'only draw if not just for uplift calcs
                pline = BlockAddPolyline(hBLock, 0, 0, 0)
                Handle = pline
                PlineAddVer(pline, 0, OrigXval, OrigYval * Vs)
                TempText = GetRGB(TempColour)
                Dim Spacing As Single = 1

                'quick fix for 7.002
                Spacing = 1

                ' The loop runs floor(Rch - Lch) times. When a step lands within one unit of the
                ' right end, it jumps straight to Rch, so the last vertex sits on the right
                ' attachment. With Lch 0 and Rch 3.5, the vertices are 1, 2 and then 3.5.
                For X = 1 To Rch - Lch Step Spacing
                    Xval = OrigXval + Spacing
                    If Xval > Rch - Spacing Then Xval = Rch
                    RelY = ProfilePoint(Lch, Latt, Rch, Ratt, Xval - Lch, Sag)
                    PlineAddVer(pline, 0, Xval, RelY * Vs)

                    ' This picks the single step X in the range (half, half + 1] of the span. For
                    ' a 10-unit span that is X = 6, so the label sits just past mid-span.
                    If Math.Abs(X - (Rch - Lch) / 2) <= Spacing AndAlso X - (Rch - Lch) / 2 > 0 Then
                        cctlabelX = Xval
                        cctlabelY = RelY
                        'see whether there is a relative label position already from an import
                        drwCCTLabels = dt_cctLabels.Select("lpole='" & Replace(LPole, "'", "''") & "' AND rpole='" & Replace(rPole, "'", "''") & "' AND segment='" & Replace(Segment, "'", "''") & "' AND temp=" & Temp.ToString(System.Globalization.CultureInfo.InvariantCulture))
                        If drwCCTLabels.Count > 0 Then
                            cctlabelX = Lch + drwCCTLabels(0).Item("xrel")
                            cctlabelY = Latt + drwCCTLabels(0).Item("yrel")
                        Else
                        End If
                        LabelRelX = cctlabelX - Lch
                        LabelRelY = cctlabelY - Latt
                        ' New entities go to the current layer, so the label is created on the
                        ' label layer and the circuit layer is restored afterwards.
                        PropPutHandle(hLcDrw, 511, lCCTLabels) ' set to a different layer
                        LabelHdl = BlockAddText2(hBLock, Segment & ":" & Label, cctlabelX, cctlabelY * Vs + 1, 1, 2, 1, 0, 0) 'label cct
                        PropPutStr(LabelHdl, 3003, TempText)

                        ' Only labels with a positive X offset are registered in collCCTlabels,
                        ' keyed by their handle. The local LabelHdl hides the field, so it is
                        ' copied to Me.LabelHdl.
                        If LabelRelX > 0 Then
                            Lcad.PropGetInt(LabelHdl, 3001)
                            Me.LabelHdl = LabelHdl
                            collCCTlabels.Add(Me, LabelHdl.ToString)
                            LabelRelX = 0
                        End If

                        PropPutHandle(hLcDrw, 511, Lccts) ' set back to cct layer

                    End If

                    OrigXval = Xval
                    OrigYval = RelY
                Next
1123:
1124:           PropPutStr(pline, 3003, TempText)
                MouseovertText = "CIRCUIT:-" & vbNewLine & "Segment: " & Segment & vbNewLine & "Conductor: " & Cond & vbNewLine & "Span: " & GetSpanLen(LPole, rPole, False) & vbNewLine &
                            "Sag: " & Sag & vbNewLine
                If Not UseStress Then MouseovertText &= "Temperature: " & Temp

                CCTsegs.Add(Me, Handle)
                Dim LPPD As PoleDetails = PolesDet(LPole)

                ' When the attachment is above the pole top, meaning ground height at that
                ' chainage plus the pole's height above ground, a coloured vertical line joins the
                ' pole top to the attachment point.
                If Latt > LPPD.HtAG + GLHeight(Lch) Then
                    Dim cctLine = BlockAddLine(hBLock, Lch, (GLHeight(Lch) + LPPD.HtAG) * Vs, Lch, Latt * Vs)
                    PropPutStr(cctLine, 3003, "211,24,83")
                End If

                Dim RPD As PoleDetails = PolesDet(rPole)
                If Ratt > RPD.HtAG + GLHeight(Rch) Then
                    Dim cctLine = BlockAddLine(hBLock, Rch, (GLHeight(Rch) + RPD.HtAG) * Vs, Rch, Ratt * Vs)
                    PropPutStr(cctLine, 3003, "211,24,83")
                End If

            End If

            'remainder of this code is to see if we should warn re. uplift and pass it to user.
            d = CondDB(Cond)

            ' calc uplift - needed for warnings on uplift conditions (crossbrackets etc)

            AVtensions = New List(Of Single)
            ' Element 0 is treated as the left-pole result and element 1 as the right-pole result.
            ' Positive values are flagged as uplift, and at other temperatures the negated values
            ' are shown as vertical loads.
            AVtensions = api.CalcUplift(Rch - Lch, Ratt - Latt, Sag, ActTens, d.Mass)
            utRes = AVtensions(0)
            uwRes = AVtensions(1)
            If Not UseStress AndAlso UpliftTemp > -9000 Then

                'check if at max temp for uplift calc - when you get uplift, the temps are all different, so don;t flag them
                If Temp = UpliftTemp Then
                    '7.009 quick fix 8/9/8 Only flag 1 uplift per cct
                    StressTempRows = dt_seg_attpt.Select("strsection='" & Replace(Segment, "'", "''") & "'", "chain")
                    'If at max temp, check that neither of teh adjacent attachment points are before the section end(approx where there is no uplift). If they are, flag up uplift
                    If utRes > 0 AndAlso (LPole <> StressTempRows(0).Item("id") Or (LPole = StressTempRows(0).Item("id") And api.GetPnWOpt("profiler", "show_uplift_end", True))) Then
                        ' The red "U" is drawn only above UpliftThresh and when indicators are
                        ' enabled, but the pole is still marked with Uplift below regardless.
                        If bDisplayUpliftIndicator AndAlso utRes > UpliftThresh Then
                            PropPutHandle(hLcDrw, 511, lNotes)
                            CCTlabel = BlockAddText2(hBLock, "U", Lch + 2, Latt * Vs - 4, 7, 2, 1, 0, 0)
                            PropPutStr(CCTlabel, 3003, "red")
                            strMess = "Uplift: " & Math.Round(utRes, 3).ToString & typ
                            collEnt.Add(CCTlabel, strMess)
                            PropPutHandle(hLcDrw, 511, Lccts)
                        End If
                        ' The updated record is removed and re-added under the same key.
                        ' Collection.Add appends, so this pole moves to the end of PolesDet's
                        ' order.
                        UpliftLPole = PolesDet(LPole)
                        PolesDet.Remove(LPole)
                        UpliftLPole.Uplift = True
                        PolesDet.Add(UpliftLPole, LPole)
                    End If

                    If uwRes > 0 AndAlso (rPole <> StressTempRows(StressTempRows.Length - 1).Item("id") Or (rPole = StressTempRows(StressTempRows.Length - 1).Item("id") And api.GetPnWOpt("profiler", "show_uplift_end", True))) Then
                        If bDisplayUpliftIndicator AndAlso uwRes > UpliftThresh Then
                            PropPutHandle(hLcDrw, 511, lNotes)
                            CCTlabel = BlockAddText2(hBLock, "U", Rch - 2, Ratt * Vs - 4, 7, 2, 1, 0, 0)
                            PropPutStr(CCTlabel, 3003, "red")
                            strMess = "Uplift: " & Math.Round(uwRes, 3).ToString & typ
                            collEnt.Add(CCTlabel, strMess)
                            PropPutHandle(hLcDrw, 511, Lccts)
                        End If
                        UpliftRPole = PolesDet(rPole)
                        PolesDet.Remove(rPole)
                        UpliftRPole.Uplift = True
                        PolesDet.Add(UpliftRPole, rPole)
                    End If
                Else
                    'not at max temp
                    MouseovertText &= vbNewLine & "Vert load L pole: " & vbNewLine & Math.Round(-utRes, 2) & typ & vbNewLine _
                                   & "Vert load R pole: " & vbNewLine & Math.Round(-uwRes, 2) & typ
                End If

            End If

            ' A polyline handle exists only when the span was drawn. The label is added inside its
            ' own Try so that a failure there does not trigger the DrawCCT error message.
            If pline > 0 Then
                collEnt.Add(pline, MouseovertText)

                ' add label
                Try

                    collEnt.Add(LabelHdl, MouseovertText)
                Catch ex As Exception

                End Try

            End If

        Catch ex As Exception
            MsgBox("Error in DrawCCT" & vbNewLine & ex.Message, MsgBoxStyle.Information, "Profiler")
        End Try

    End Sub

    ''' <summary>
    ''' Writes the same sampled curve to the DXF file on a layer named after the segment. It uses
    ''' the DXF vertical scale and a basic colour index from ACADcol.
    ''' </summary>
    Public Sub DrawCCT_DXF()
        Dim Temp(), text As String
        Dim OrigXval, OrigYval As Single
        Dim Xval As Single
        Dim RelY As Single
        Try

            text = GetRGB(TempColour)
            Temp = text.Split(",")
            text = ACADcol(Temp(0), Temp(1), Temp(2))

            OrigXval = Lch
            OrigYval = Latt

            ' DXFPoly is called with 1 before the vertices, 2 for each point, and 3 with the right
            ' attachment point.
            DXFFile.DXFPoly(1, 0, 0, "0", text, Segment & "_CCTS", "-1", "-1")

            For X = 1 To Rch - Lch
                Xval = OrigXval + 1
                If Xval > Rch Then Xval = Rch
                RelY = ProfilePoint(Lch, Latt, Rch, Ratt, Xval - Lch, Sag)
                ' Each pass writes the previous point, so with Lch 0 and Rch 3 the vertices are 0,
                ' 1 and 2, and the call after the loop adds 3.
                DXFFile.DXFPoly(2, OrigXval, OrigYval * Vs_DXF, "0", text, Segment & "_CCTS", "-1", "-1")
                OrigXval = Xval
                OrigYval = RelY
            Next

            DXFFile.DXFPoly(3, Rch, Ratt * Vs_DXF, "0", text, Segment & "_CCTS", "-1", "-1")

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "DrawCCT_DXF")
        End Try
    End Sub

End Class

''' <summary>
''' Stores one span's geometry and an existing polyline handle so DoTheDraw can append the sampled
''' vertices later. It adds no starting vertex, so the polyline must already begin at mlastX.
''' </summary>
Class plotCCT
    Private mRch, mLch, mX, mlastX, mY, mlastY, mSag, mRatt, mLatt As Single, mhct As Int32

    Public Sub New(aRch As Single, aLch As Single, aX As Single, alastX As Single, aY As Single, alastY As Single, aSag As Single,
                   aRatt As Single, aLatt As Single, ahct As Integer)
        mRch = aRch
        mLch = aLch
        mX = aX
        mlastX = alastX
        mY = aY
        mlastY = alastY
        mSag = aSag
        mRatt = aRatt
        mLatt = aLatt
        mhct = ahct
    End Sub

    ''' <summary>
    ''' Steps one unit at a time from mlastX and clamps the last step to mRch, scaling each
    ''' ProfilePoint height by Vs.
    ''' </summary>
    Sub DoTheDraw()
        'add cct
        For X = 1 To mRch - mLch
            mX = mlastX + 1
            If mX > mRch Then mX = mRch
            mY = ProfilePoint(mLch, mLatt, mRch, mRatt, mX - mLch, mSag)
            PlineAddVer(mhct, 0, mX, mY * Vs)
            mlastX = mX
            mlastY = mY
        Next

    End Sub

End Class
