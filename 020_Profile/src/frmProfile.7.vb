' Draws the ground profile from the dt_gnd table and then builds a lookup of interpolated ground
' levels. DrawGround sorts ground rows by chainage and may add rows so the terrain reaches past
' the last pole in dt_profpoles. It then adds polylines to hBLock for the terrain, up to two
' clearance lines and an optional Line3rd line. It then starts GLHtsGenerate on a
' BackgroundWorker, which fills collGLHt with a level for every 0.1 of chainage and sets
' GndCollDone when finished. Both methods read dt_gnd, so rows added while drawing also go into
' the level lookup. Option Compare Text makes string comparisons here, such as the background
' option check, case-insensitive.
Option Compare Text

Imports System.ComponentModel
Imports MigraDoc.DocumentObjectModel
Imports MigraDoc.Rendering
Imports MigraDoc.DocumentObjectModel.Styles
Imports MigraDoc.DocumentObjectModel.Tables
Imports System.Drawing.Printing
Imports Profile.clsEasting_Northing
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports PdfSharp.Pdf
Imports System.Reflection

Partial Public Class frmProfile
    Inherits System.Windows.Forms.Form

    Private Sub DrawGround()
        Try
            Dim i As Integer
            Dim clearance As Single, AntiClockSwitch As Boolean = False
            ' Default clearances come from the profiler options, with "0" used when no value is
            ' given. A default of 0 stops the regular clearance vertices from being added further
            ' down.
            Dim gndclr1 As Single = CSng(api.GetPnWOpt("profiler", "clear1", "0"))
            Dim gndclr2 As Single = CSng(api.GetPnWOpt("profiler", "clear2", "0"))
            ' A clearance polyline is created only when at least one ground row holds a positive
            ' value in that column. The scan stops at the first such row.
            Dim noClr1, noClr2 As Boolean
            noClr1 = True
            For Each gndR As DataRow In dt_gnd.Rows()
                If Not IsDBNull(gndR.Item("clearance1")) AndAlso gndR.Item("clearance1") > 0 Then noClr1 = False : Exit For
            Next
            noClr2 = True
            For Each gndR As DataRow In dt_gnd.Rows()
                If Not IsDBNull(gndR.Item("clearance2")) AndAlso gndR.Item("clearance2") > 0 Then noClr2 = False : Exit For
            Next
            ' A positive Line3rd adds a dashed line drawn Line3rd above the ground at each point.
            If Line3rd > 0 Then AntiClockSwitch = True
            Lcad.PropPutHandle(hLcDrw, 511, lgnd)

            If dt_gnd.Rows.Count > 0 Then
' The GoTo from the no-terrain branch jumps here after two flat rows have been added to dt_gnd.
DrawRows:
                ' Each polyline starts empty, and the loop below adds its vertices in chainage
                ' order.
                Dim gndLn As Integer = Lcad.BlockAddPolyline(hBLock, 0, 0, 0)
                Dim clr1Ln As Integer
                If Not noClr1 Then clr1Ln = Lcad.BlockAddPolyline(hBLock, 0, 0, 0)
                Dim clr2Ln As Integer
                If Not noClr2 Then clr2Ln = Lcad.BlockAddPolyline(hBLock, 0, 0, 0)
                Dim cablnline2 As Integer
                If AntiClockSwitch Then cablnline2 = Lcad.BlockAddPolyline(hBLock, 0, 0, 0)

                Dim drGndn() As DataRow = dt_gnd.Select(Nothing, "chainage")
                Dim drPle() As DataRow = dt_profpoles.Select(Nothing, "distance")
                ' When the last pole lies beyond the last ground point, a row 5 units past that
                ' pole is added at the last ground level so the terrain covers it. For example, a
                ' last pole at 240 and a last ground chainage of 230 give a new row at 245.
                ' Selecting again puts the new row into sorted order.
                If drPle.Count > 0 AndAlso drPle(drPle.Count - 1).Item("distance") > drGndn(drGndn.Count - 1).Item("chainage") Then 'there is an additional pole on profile at pilotwire end
                    Dim dr As DataRow = dt_gnd.NewRow
                    With dr
                        .Item("chainage") = drPle(drPle.Count - 1).Item("distance") + 5
                        .Item("level") = drGndn(drGndn.Count - 1).Item("level")
                        .Item("easting") = Round(drPle(drPle.Count - 1).Item("easting") + 5, 2)
                        .Item("northing") = drPle(drPle.Count - 1).Item("northing")
                        .Item("clearance1") = api.GetPnWOpt("profiler", "clear1")
                        .Item("clearance2") = api.GetPnWOpt("profiler", "clear2")
                    End With
                    dt_gnd.Rows.Add(dr)
                    drGndn = dt_gnd.Select(Nothing, "chainage")
                End If
                'draw terrain
                If gndType = 4 Or gndType = 3 Then 'GndLine3 is the wire line for arial, 4=buried
                    ' For gndType 3 and 4, each line gets an extra first vertex at chainage 0. The
                    ' ground vertex is at level 0, and the other lines sit at GLHeight(0) plus
                    ' their offset, scaled by Vs.
                    Lcad.PlineAddVer(gndLn, 0, 0, 0)
                    If Not noClr1 AndAlso gndclr1 > 0 Then Lcad.PlineAddVer(clr1Ln, 0, 0, (GLHeight(0) + gndclr1) * Vs)
                    If Not noClr2 AndAlso gndclr2 > 0 Then Lcad.PlineAddVer(clr2Ln, 0, 0, (GLHeight(0) + gndclr2) * Vs)
                    If AntiClockSwitch Then Lcad.PlineAddVer(cablnline2, 0, 0, (GLHeight(0) + Line3rd) * Vs)
                End If
                For index = 0 To drGndn.Count - 1
                    ' Rows with a blank chainage or level are skipped entirely, along with their
                    ' label.
                    If drGndn(index).Item("chainage").ToString.Length > 0 AndAlso drGndn(index).Item("level").ToString.Length > 0 Then
                        Lcad.PlineAddVer(gndLn, 0, drGndn(index).Item("chainage"), drGndn(index).Item("level") * Vs)
                        ' A blank clearance falls back to the option default.
                        If drGndn(index).Item("clearance1").ToString = "" Then
                            clearance = gndclr1
                        Else
                            clearance = CSng(drGndn(index).Item("clearance1"))
                            ' When the clearance differs from the previous row's, an extra vertex
                            ' is added at the previous chainage with the new clearance, so the
                            ' line steps vertically there instead of sloping. For example, a
                            ' previous level of 100 with clearance changing from 5 to 7 puts
                            ' vertices at 105 and then 107 at that chainage.
                            If index > 0 AndAlso clearance <> If(drGndn(index - 1).Item("clearance1").ToString = "", gndclr1, CSng(drGndn(index - 1).Item("clearance1"))) Then
                                If Not noClr1 Then Lcad.PlineAddVer(clr1Ln, 0, drGndn(index - 1).Item("chainage"), (drGndn(index - 1).Item("level") + clearance) * Vs)
                            End If
                        End If
                        If Not noClr1 Then
                            ' The regular vertex is added only when the default clearance option
                            ' is positive.
                            If gndclr1 > 0 Then Lcad.PlineAddVer(clr1Ln, 0, drGndn(index).Item("chainage"), (drGndn(index).Item("level") + clearance) * Vs)
                        End If
                        If drGndn(index).Item("clearance2").ToString = "" Then
                            clearance = gndclr2
                        Else
                            ' Clearance 2 follows the same rules as clearance 1 above, using its
                            ' own default.
                            clearance = CSng(drGndn(index).Item("clearance2"))
                            If index > 0 AndAlso clearance <> If(drGndn(index - 1).Item("clearance2").ToString = "", gndclr2, CSng(drGndn(index - 1).Item("clearance2"))) Then
                                If Not noClr2 Then Lcad.PlineAddVer(clr2Ln, 0, drGndn(index - 1).Item("chainage"), (drGndn(index - 1).Item("level") + clearance) * Vs)
                            End If
                        End If
                        If Not noClr2 Then
                            If gndclr2 > 0 Then Lcad.PlineAddVer(clr2Ln, 0, drGndn(index).Item("chainage"), (drGndn(index).Item("level") + clearance) * Vs)
                        End If
                        If AntiClockSwitch Then Lcad.PlineAddVer(cablnline2, 0, drGndn(index).Item("chainage"), (drGndn(index).Item("level") + Line3rd) * Vs)
                        'ground label
                        If Not IsDBNull(drGndn(index).Item("comment")) AndAlso drGndn(index).Item("comment").length > 0 Then
                            ' The comment text is placed one level unit below the ground point at
                            ' that chainage.
                            i = Lcad.BlockAddText2(hBLock, drGndn(index).Item("comment").ToString(), drGndn(index).Item("chainage"), (drGndn(index).Item("level") - 1) * Vs, 8, 2.2, 1, 45, 0)

                        End If
                    End If
                Next
                'green clearance
                If api.GetPnWOpt("profiler", "background", "1") = "1" Then
                    ' With the background option at "1" (the default), clearance 2 is yellow;
                    ' otherwise it is red. Clearance 1 is always green and the Line3rd line always
                    ' yellow.
                    If Not noClr1 Then Lcad.PropPutStr(clr1Ln, Lcad.PROP.PROP_Colour, "green")
                    If Not noClr2 Then Lcad.PropPutStr(clr2Ln, Lcad.PROP.PROP_Colour, "yellow")
                    If AntiClockSwitch Then Lcad.PropPutStr(cablnline2, Lcad.PROP.PROP_Colour, "yellow")
                Else
                    If Not noClr1 Then Lcad.PropPutStr(clr1Ln, Lcad.PROP.PROP_Colour, "green")
                    If Not noClr2 Then Lcad.PropPutStr(clr2Ln, Lcad.PROP.PROP_Colour, "red")
                    If AntiClockSwitch Then Lcad.PropPutStr(cablnline2, Lcad.PROP.PROP_Colour, "yellow")
                End If
                ' Only the lines that were created get the dashed linetype.
                If Not noClr1 Then Lcad.PropPutHandle(clr1Ln, Lcad.PROP.PROP_Linetype, ltDash)
                If Not noClr2 Then Lcad.PropPutHandle(clr2Ln, Lcad.PROP.PROP_Linetype, ltDash)
                If AntiClockSwitch Then Lcad.PropPutHandle(cablnline2, Lcad.PROP.PROP_Linetype, ltDash)

                'Case when ground Rows=0 (Terrain not yet created), use the GL based on pole heights
            ElseIf dt_profpoles.Rows.Count > 0 Then
                ' With no terrain rows, the ground extent comes from the last pole with distance
                ' >= 0. For example, a last pole at 120 gives an end chainage of 125.
                Dim drPole() As DataRow = dt_profpoles.Select("distance>=0", "distance")
                Dim poleLength As Single = drPole(drPole.Length - 1).Item("distance")
                Dim dr As DataRow
                If gndType = 3 Or gndType = 4 Then
                    dr = dt_gnd.NewRow
                    With dr
                        .Item("distance") = poleLength + 5
                        .Item("slope") = 0
                        .Item("chainage") = poleLength + 5
                        .Item("level") = 0
                        .Item("easting") = Round(poleLength + 5, 2)
                        .Item("northing") = 0
                        .Item("clearance1") = api.GetPnWOpt("profiler", "clear1")
                        .Item("clearance2") = api.GetPnWOpt("profiler", "clear2")
                    End With
                Else    'gndtype=1 overhead
                    ' For overhead, two flat rows at level 0, from chainage 0 to poleLength + 5,
                    ' are added and drawing restarts at DrawRows. There the pole-extension check
                    ' finds the last pole already covered.
                    dr = dt_gnd.NewRow
                    With dr
                        .Item("chainage") = 0
                        .Item("level") = 0
                        .Item("easting") = 0
                        .Item("northing") = 0
                        .Item("clearance1") = api.GetPnWOpt("profiler", "clear1")
                        .Item("clearance2") = api.GetPnWOpt("profiler", "clear2")
                    End With
                    dt_gnd.Rows.Add(dr)
                    dr = dt_gnd.NewRow
                    With dr
                        .Item("chainage") = poleLength + 5
                        .Item("level") = 0
                        .Item("easting") = Round(poleLength + 5, 2)
                        .Item("northing") = 0
                        .Item("clearance1") = api.GetPnWOpt("profiler", "clear1")
                        .Item("clearance2") = api.GetPnWOpt("profiler", "clear2")
                    End With
                    dt_gnd.Rows.Add(dr)
                    GoTo DrawRows
                End If
            End If

            ' Level interpolation runs on a worker thread so DrawGround returns at once.
            ' GLHtsGenerate reads dt_gnd, including any rows added above.
            Dim workD1 As New System.ComponentModel.BackgroundWorker
            AddHandler workD1.DoWork, AddressOf GLHtsGenerate
            workD1.RunWorkerAsync()

        Catch ex As Exception
            ' Any drawing error is shown in a message box rather than passed to the caller.
            MsgBox("Error in drawgnd" & vbCrLf & ex.Message, MsgBoxStyle.Information, "Profiler")
        End Try
    End Sub

    Private Sub GLHtsGenerate(ByVal sender As Object, ByVal e As DoWorkEventArgs)
        ' GndCollDone stays False until the whole collection is built, and it remains False if an
        ' exception ends the work early.
        GndCollDone = False
        Try
            'load ground level points into collection up to chainage distance of poleHeight collection
            Dim drGnd() As DataRow = dt_gnd.Select(Nothing, "chainage")
            collGLHt.Clear()
            ' Each pair of consecutive rows forms one segment, so the last row serves only as an
            ' end point.
            For si As Int16 = 0 To drGnd.Count - 2
                If drGnd(si).Item("chainage").ToString.Length > 0 AndAlso drGnd(si).Item("level").ToString.Length > 0 Then
                    Dim secondPnt As Single = drGnd(si).Item("chainage")
                    Dim firstPnt As Single = drGnd(si + 1).Item("chainage")
                    Dim c As Single
                    ' Levels are linearly interpolated every 0.1 of chainage and rounded to 3
                    ' decimals. For example, a segment from 10 to 11 with levels 100 to 101 gives
                    ' 100.5 at 10.5.
                    For i As Single = secondPnt To firstPnt Step 0.1
                        c = Round(drGnd(si).Item("level") + ((i - drGnd(si).Item("chainage")) / (drGnd(si + 1).Item("chainage") - drGnd(si).Item("chainage"))) * (drGnd(si + 1).Item("level") - drGnd(si).Item("level")), 3)
                        Try
                            ' The key is the chainage rounded to one decimal, which absorbs drift
                            ' from stepping a Single by 0.1. A point shared by two segments
                            ' produces a duplicate key; its exception is ignored, so the first
                            ' value stays.
                            collGLHt.Add(c, Round(i, 1).ToString)
                        Catch ex As Exception

                        End Try
                    Next
                End If
            Next
            ' This flag is reached only after every segment has been processed.
            GndCollDone = True
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
End Class
