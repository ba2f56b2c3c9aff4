' Keeps an undo history of the profile's six data tables, retensions a selected conductor span to
' reach a clearance the user enters, and starts the PDF, DXF and pole-schedule exports, which are
' all blocked in trial mode. CreateUndoData calls CompareTables first, so a snapshot is stored
' only when the tables differ from the newest stored one. RetensionSpan searches for a sag that
' gives the new clearance, turns that sag into a tension and writes it back to the span's segment
' row in that row's own units. Option Compare Text makes the string tests below, such as "cct" and
' the tension-unit names, case-insensitive.
Option Compare Text

Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Reflection
Imports System.Data.OleDb
Imports System.ComponentModel
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports PnWAPI
Imports PNWCommon

Partial Public Class frmProfile
    Inherits Form


    ''' <summary>
    ''' Stores copies of the six tables as one undo entry. The order they are added in must match
    ''' the dts array in CompareTables, because that function pairs table i with item i+1 of the
    ''' stored entry.
    ''' </summary>
    Private Sub CreateUndoData()
        Try
            Dim coll As New Collection
            If Not CompareTables() Then
                With coll
                    .Add(dt_profpoles.Copy)
                    .Add(dt_gnd.Copy)
                    .Add(dt_remarks.Copy)
                    .Add(dt_seg_attpt.Copy)
                    .Add(dt_seg_temps.Copy)
                    .Add(dt_segments.Copy)
                End With
                UndoCollection.Add(coll)
                ' Collection indexes start at 1, so this drops the oldest entry and keeps at most
                ' 20.
                If UndoCollection.Count > 20 Then UndoCollection.Remove(1)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Create Undo")
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the live tables match the newest undo entry, which means no new snapshot
    ''' is needed. Values are compared cell by cell, and a DBNull on only one side counts as a
    ''' change. If the undo list is empty, or a live table has more rows than its stored copy, the
    ''' indexing throws and the Catch returns False, so a snapshot is then taken.
    ''' </summary>
    Private Function CompareTables() As Boolean
        Dim s As String
        Dim coll As Collection = New Collection
        Dim bcont As Boolean
        Dim dts(5) As DataTable
        dts(0) = dt_profpoles
        dts(1) = dt_gnd
        dts(2) = dt_remarks
        dts(3) = dt_seg_attpt
        dts(4) = dt_seg_temps
        dts(5) = dt_segments
        Try
            Dim TableCount, RowCount, ColumnCount As Int16
            bcont = False
            ' When every table is empty, nothing is compared and the function returns True, so no
            ' snapshot is stored.
            For Each dt In dts
                If dt.Rows.Count > 0 Then
                    bcont = True
                    Exit For
                End If
            Next

            If bcont Then
                coll = UndoCollection(UndoCollection.Count)
                For TableCount = 0 To dts.Count - 1
                    For RowCount = 0 To dts(TableCount).Rows.Count - 1
                        For ColumnCount = 0 To dts(TableCount).Columns.Count - 1
                            s = dts(TableCount).Columns(ColumnCount).ColumnName
                            ' The dwghdl column is never compared, so a change only in that column
                            ' does not create an undo entry.
                            If s = "dwghdl" Then

                            ElseIf (Not IsDBNull(dts(TableCount).Rows(RowCount).Item(ColumnCount)) AndAlso
                                    Not IsDBNull(coll(TableCount + 1).rows(RowCount).item(ColumnCount)) AndAlso
                                    dts(TableCount).Rows(RowCount).Item(ColumnCount) <>
                                    coll(TableCount + 1).rows(RowCount).item(ColumnCount)) Or
                                (IsDBNull(dts(TableCount).Rows(RowCount).Item(ColumnCount)) AndAlso
                                    Not IsDBNull(coll(TableCount + 1).rows(RowCount).item(ColumnCount))) Or
                                (Not IsDBNull(dts(TableCount).Rows(RowCount).Item(ColumnCount)) AndAlso
                                    IsDBNull(coll(TableCount + 1).rows(RowCount).item(ColumnCount))) Then
                                Debug.Print("current {0} original {1}",
                                    dts(TableCount).Rows(RowCount).Item(ColumnCount),
                                    coll(TableCount + 1).rows(RowCount).item(ColumnCount))
                                Return False
                            End If
                        Next
                    Next
                Next
                Return True
            Else
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub RetensionSpanToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        RetensionSpanToolStripMenuItem.Click
        RetensionSpan()
    End Sub

    ''' <summary>
    ''' Works out the sag that gives the clearance the user asks for at the picked chainage, then
    ''' derives the tension that produces that sag.
    ''' </summary>
    Private Sub RetensionSpan()
        Try
            Dim y0, y1, u, x0, cl, newTension, s As Single
            x0 = 0
            Dim cct As CCTDetails
            Dim par As clsPnWAPI.CondParameters
            ' A circuit in the second selection slot takes priority over one in the first slot.
            If LastSelected(1).Type = "cct" Then
                x0 = LastSelected(1).X
                cct = CType(LastSelected(1).CCTDet, CCTDetails)
            ElseIf LastSelected(0).Type = "cct" Then
                x0 = LastSelected(0).X
                cct = CType(LastSelected(0).CCTDet, CCTDetails)
            End If
            If Not IsNothing(cct) Then
                ' The current clearance is the conductor height at this chainage minus the ground
                ' level there.
                y1 = ProfilePoint(cct.Lch, cct.Latt, cct.Rch, cct.Ratt, LastSelected(1).X - cct.Lch, cct.Sag) -
                     GLHeight(LastSelected(1).X)
                Dim f As New frmRetension
                f.aCCT = cct
                f.Ch = LastSelected(1).X
                f.txtCh.Text = Math.Round(x0, 2)
                f.lblCl.Text = Math.Round(y1, 2)
                f.ShowDialog()
                u = f.Ch
                ' A returned clearance below -9998 leaves the span unchanged.
                If f.newCl >= -9998 Then
                    y0 = f.newCl
                    ' A lower clearance needs more sag, so the search steps sag up in 0.01 steps
                    ' to at most 100. A higher clearance steps it down towards 0. For example,
                    ' going from a clearance of 6.50 to 6.00 increases the sag until the computed
                    ' clearance is within 0.02 of 6.00.
                    If y0 < y1 Then
                        For s = cct.Sag To 100 Step 0.01
                            cl = ProfilePoint(cct.Lch, cct.Latt, cct.Rch, cct.Ratt, u - cct.Lch, s) - GLHeight(u)
                            Debug.Print("sag {0} y1 {1}", s, Math.Round(cl, 2))
                            If Abs(cl - y0) < 0.02 Then
                                GoTo Found
                            End If
                        Next
                    Else
                        For s = cct.Sag To 0 Step -0.01
                            cl = ProfilePoint(cct.Lch, cct.Latt, cct.Rch, cct.Ratt, u - cct.Lch, s) - GLHeight(u)
                            If Abs(cl - y0) < 0.02 Then
                                GoTo Found
                            End If
                        Next
                    End If
                    MsgBox("Can't calculate", MsgBoxStyle.Information, "Retension span")
                    Exit Sub
' When control reaches this label, s holds the sag that met the target. The tension is then
' computed from that sag, the span length, and the height difference between the two attachment
' points.
Found:
                    newTension =
                        api.StrTensfromSag(s, cct.Temp, cct.Rch - cct.Lch, cct.Cond, GetSegMES(cct.Segment),
                            GLHeight(cct.Rch) + cct.Ratt - (GLHeight(cct.Lch) + cct.Latt))
                    ' Single quotes are doubled so a segment name that contains one does not break
                    ' the DataTable.Select filter.
                    Dim r() As DataRow = dt_segments.Select("strainsect='" & Replace(cct.Segment, "'", "''") & "'")
                    r(0).BeginEdit()
                    Select Case r(0).Item("tensionunits")
                        Case "tension"
                            r(0).Item("tension") = Math.Round(newTension, 3)
                        ' A tension of 12 on a conductor whose CBL is 60 is stored as 20.0.
                        Case "%cbl"
                            par = CondsDB(cct.Cond)
                            r(0).Item("tension") = Math.Round(newTension / par.CBL * 100, 1)
                        Case "table"
                            r(0).Item("tension") = api.kN2Table(newTension, cct.Cond)
                        ' The stored value is the sag as a whole-number percentage of the span, so
                        ' a sag of 1.5 on a span of 100 is stored as 2.
                        Case "%span length"
                            r(0).Item("tension") = Math.Round(s / (cct.Rch - cct.Lch) * 100)
                    End Select
                    r(0).EndEdit()
                    ' Clears the selection and redraws the profile so the new sag is shown.
                    LastSelected(0) = Nothing
                    LastSelected(1) = Nothing
                    DrawPic(Nothing, "")
                    MsgBox("Retensioned", MsgBoxStyle.Information, "Retension")
                End If

            Else
                MsgBox("Nothing selected", MsgBoxStyle.Information, "Retension span")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub PDFReportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        PDFReportToolStripMenuItem.Click
        If Not TrialMode Then
            ' RunWorkerAsync returns at once, so the wait cursor is reset before the PDF is
            ' finished. SetPrintSpanDetails runs on the UI thread before the worker starts.
            Cursor = Cursors.WaitCursor
            SetPrintSpanDetails(False)
            Dim bw As New System.ComponentModel.BackgroundWorker
            AddHandler bw.DoWork, AddressOf DoPDFPrint
            bw.RunWorkerAsync(Me)
            Cursor = Cursors.Default
        Else
            MsgBox("This function is not available in Trial mode", MsgBoxStyle.Information, "Trial")
        End If

    End Sub

    ''' <summary>
    ''' Runs on the worker thread and passes the form it was given to Printout.
    ''' </summary>
    Private Sub DoPDFPrint(sender As Object, e As DoWorkEventArgs)
        Printout(e.Argument)
    End Sub

    Private Sub ExportToDXFToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles _
        ExportToDXFToolStripMenuItem1.Click
        If Not TrialMode Then
            DXFOut()
        Else
            MsgBox("This function is not available in Trial mode", MsgBoxStyle.Information, "Trial")
        End If

    End Sub

    Private Sub PoleScheduleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles _
        PoleScheduleToolStripMenuItem.Click
        If Not TrialMode Then
            Poles2Excel()
        Else
            MsgBox("This function is not available in Trial mode", MsgBoxStyle.Information, "Trial")
        End If
    End Sub
End Class
