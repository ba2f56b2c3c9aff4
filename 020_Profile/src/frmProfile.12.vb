' Measures clearances between the two items held in LastSelected and writes the result to
' lblInfo2, using the modProfile helpers ProfilePoint, GLHeight and GetClosest to get circuit and
' ground heights at a chainage. FindNearestPole lets Measure resolve a pole or object selection to
' the nearest row of dt_profpoles or dt_profobject. ClearTheLot empties the shared profile state
' (dataset, pole and circuit collections, undo history, labels) and redraws. DXFOut writes the
' grid, ground, circuits, poles, remarks and circuit details to a DXF file in a fixed order.
Option Compare Text
Option Explicit On
Imports Profile.My.Resources
Imports PnWAPI.PNWCapi
Imports PnWAPI
Imports clsCTConn
Imports System.IO

Partial Public Class frmProfile
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Results go to lblInfo2 rather than the return value. The function returns "" only when two
    ''' circuits don't overlap and "error" after an exception; every other path returns no value.
    ''' </summary>
    Private Function Measure() As String
        Try
            Dim sResult As String = ""
            Dim ss As String
            ' For two circuits, the spacing is taken at the second selection's chainage, and the
            ' closest approach is scanned over the chainage range both spans share.
            If LastSelected(0).Type = "cct" And LastSelected(1).Type = "cct" Then

                'cct selected
                Dim cct1 As CCTDetails = New CCTDetails
                Dim cct2 As CCTDetails = New CCTDetails
                cct1 = LastSelected(0).CCTDet
                cct2 = LastSelected(1).CCTDet
                ' Only the first circuit's span is tested against the second selection's chainage.
                ' If it falls outside that span, the measurement stops with a message.
                If cct1.Lch <= LastSelected(1).X And cct1.Rch >= LastSelected(1).X Then

                    ' ProfilePoint is given the offset from the span's left chainage, not the
                    ' absolute chainage.
                    Dim Sag1 As Single = modProfile.ProfilePoint(cct1.Lch, cct1.Latt, cct1.Rch, cct1.Ratt, LastSelected(1).X - cct1.Lch, cct1.Sag)
                    Dim Sag2 As Single = modProfile.ProfilePoint(cct2.Lch, cct2.Latt, cct2.Rch, cct2.Ratt, LastSelected(1).X - cct2.Lch, cct2.Sag)
                    ' The lateral position is interpolated linearly from LX to RX along the span,
                    ' e.g. LX=0, RX=2, Lch=100, Rch=200, X=150 gives 0 + 50/100*2 = 1.
                    Dim L1 As Single = cct1.LX + (LastSelected(1).X - cct1.Lch) / (cct1.Rch - cct1.Lch) * (cct1.RX - cct1.LX)
                    Dim L2 As Single = cct2.LX + (LastSelected(1).X - cct2.Lch) / (cct2.Rch - cct2.Lch) * (cct2.RX - cct2.LX)
                    Dim VertMeas As Single = Math.Abs(Sag2 - Sag1)
                    Dim AbsMeas As Single = Math.Sqrt((Sag2 - Sag1) ^ 2 + (L1 - L2) ^ 2)
                    Dim deltaX As Single
                    Dim lxc As Single
                    Dim rxc As Single
                    ' The overlap starts at the larger left chainage and ends at the smaller right
                    ' one, e.g. spans 100–200 and 150–300 give 150–200.
                    If cct1.Lch < cct2.Lch Then
                        lxc = cct2.Lch
                    Else
                        lxc = cct1.Lch
                    End If
                    If cct1.Rch > cct2.Rch Then
                        rxc = cct2.Rch
                    Else
                        rxc = cct1.Rch
                    End If
                    ' Starting at 100 means that if every sample is 100 or more apart, the report
                    ' shows 100 at chainage 0.
                    Dim ClosestVert As Single = 100
                    Dim chainage As Single = 0
                    ' Samples are taken every 1 chainage unit from lxc upward. Each distance
                    ' combines the vertical and lateral separation, the same way as AbsMeas.
                    For x = lxc To rxc
                        Dim Sag11 As Single = modProfile.ProfilePoint(cct1.Lch, cct1.Latt, cct1.Rch, cct1.Ratt, x - cct1.Lch, cct1.Sag)
                        Dim Sag21 As Single = modProfile.ProfilePoint(cct2.Lch, cct2.Latt, cct2.Rch, cct2.Ratt, x - cct2.Lch, cct2.Sag)
                        Dim L11 As Single = cct1.LX + (x - cct1.Lch) / (cct1.Rch - cct1.Lch) * (cct1.RX - cct1.LX)
                        Dim L21 As Single = cct2.LX + (x - cct2.Lch) / (cct2.Rch - cct2.Lch) * (cct2.RX - cct2.LX)
                        deltaX = Math.Sqrt((Sag21 - Sag11) ^ 2 + (L21 - L11) ^ 2)
                        If deltaX < ClosestVert Then
                            ClosestVert = deltaX
                            chainage = x
                        End If
                    Next
                    ClosestVert = Math.Round(ClosestVert, 2)
                    ss = "Vertical spacing of " & Math.Round(VertMeas, 2) & " @ chainage " & Math.Round(LastSelected(1).X, 1) & vbCrLf & "[Absolute spacing of " & Math.Round(AbsMeas, 2) & "]" &
                        vbCrLf & "Closest " & ClosestVert & " @ chainage " & chainage
                    lblInfo2.Text = ss

                Else
                    MsgBox("Selected circuits do not overlap", MsgBoxStyle.Information, "Measure")
                    Return ""
                End If
            ElseIf LastSelected(0).Type = "cct" And LastSelected(1).Type = "pole" Or LastSelected(1).Type = "cct" And LastSelected(0).Type = "pole" Then
                Dim cct1 As CCTDetails = New CCTDetails
                Dim dr As DataRow, ChainageLine As Single
                ' Whichever selection is the pole supplies the chainage used both to find the
                ' nearest pole and to evaluate the circuit.
                If LastSelected(0).Type = "pole" Then
                    dr = FindNearestPole(LastSelected(0).X)
                    cct1 = LastSelected(1).CCTDet
                    ChainageLine = LastSelected(0).X
                Else
                    dr = FindNearestPole(LastSelected(1).X)
                    cct1 = LastSelected(0).CCTDet
                    ChainageLine = LastSelected(1).X
                End If
                ' When no pole is found, lblInfo2 is left unchanged.
                If Not IsNothing(dr) Then
                    ' Pole top height is its height above ground plus the ground level at the
                    ' pole's own chainage.
                    Dim PoleHeight As Single = dr!heightag + GLHeight(dr!distance)
                    ' The circuit is evaluated at the clicked chainage, while the message reports
                    ' the pole row's distance.
                    Dim CCTHeight As Single = ProfilePoint(cct1.Lch, cct1.Latt, cct1.Rch, cct1.Ratt, ChainageLine - cct1.Lch, cct1.Sag)
                    Dim ClearanceHeight As Single = Math.Round(CCTHeight - PoleHeight, 2)
                    Dim sMessage As String = "Vertical spacing of " & vbCrLf & ClearanceHeight & " @ chainage " & dr!distance & vbCrLf & "above pole " & dr!id
                    lblInfo2.Text = sMessage
                Else

                End If
            ElseIf LastSelected(0).Type = "cct" And LastSelected(1).Type = "object" Or LastSelected(1).Type = "cct" And LastSelected(0).Type = "object" Then
                Dim cct1 As CCTDetails = New CCTDetails
                Dim dr As DataRow, ChainageLine As Single
                If LastSelected(0).Type = "object" Then
                    ' Passing True makes FindNearestPole search dt_profobject instead of the poles
                    ' table.
                    dr = FindNearestPole(LastSelected(0).X, True)
                    cct1 = LastSelected(1).CCTDet
                    ChainageLine = LastSelected(0).X
                Else
                    dr = FindNearestPole(LastSelected(1).X, True)
                    cct1 = LastSelected(0).CCTDet
                    ChainageLine = LastSelected(1).X
                End If
                If Not IsNothing(dr) Then
                    Dim ObjectHeight As Single = dr!heightag + GLHeight(dr!distance)
                    Dim CCTHeight As Single = ProfilePoint(cct1.Lch, cct1.Latt, cct1.Rch, cct1.Ratt, ChainageLine - cct1.Lch, cct1.Sag)
                    Dim ClearanceHeight As Single = Math.Round(CCTHeight - ObjectHeight, 2)
                    Dim sMessage As String = "Vertical spacing of " & vbCrLf & ClearanceHeight & " @ chainage " & dr!distance & vbCrLf & "above " & dr!id
                    lblInfo2.Text = sMessage
                Else

                End If
            ElseIf LastSelected(0).Type = "ground" And LastSelected(1).Type = "cct" Or LastSelected(1).Type = "ground" And LastSelected(0).Type = "cct" Then
                Dim cct1 As CCTDetails
                Dim Chainage As Single
                ' The chainage comes from the circuit selection, not from where the ground was
                ' clicked.
                If LastSelected(0).Type = "cct" Then
                    Chainage = LastSelected(0).X
                    cct1 = LastSelected(0).CCTDet
                Else
                    Chainage = LastSelected(1).X
                    cct1 = LastSelected(1).CCTDet
                End If

                Dim GLH As Single = modProfile.GLHeight(Chainage)
                Dim SagH As Single = modProfile.ProfilePoint(cct1.Lch, cct1.Latt, cct1.Rch, cct1.Ratt, Chainage - cct1.Lch, cct1.Sag)
                ' GetClosest supplies the closest value for the whole circuit as Y, with its
                ' chainage as X. Both are shown unrounded.
                Dim XYs As modProfile.XYs = modProfile.GetClosest(cct1)
                Dim ClosestGL As Single = XYs.Y
                Dim ClosestX As Single = XYs.X
                Dim sMessage As String = "Vertical spacing of " & Math.Round(Math.Abs(SagH - GLH), 2) & " @ chainage " & Math.Round(Chainage, 1) & vbCrLf &
                    "Closest " & ClosestGL & " @ chainage " & ClosestX
                lblInfo2.Text = sMessage
            ElseIf LastSelected(0).Type = "grid" And LastSelected(1).Type = "cct" Or LastSelected(1).Type = "grid" And LastSelected(0).Type = "cct" Then
                ' Grid and circuit is not a valid pair, so the user is told which pair to pick and
                ' the label is cleared.
                MsgBox("Select ground and circuit to measure clearance", MsgBoxStyle.Information, "Measure")
                lblInfo2.Text = ""
            Else

            End If

        Catch ex As Exception
            ' Any failure, including a missing CCTDet or a zero-length span in the interpolation,
            ' ends here.
            MsgBox(ex.Message, , "Measure")
            Return "error"
        End Try
    End Function
    ''' <summary>
    ''' Returns the row nearest to Ch, either at or before it or after it. It returns Nothing if the
    ''' lookup throws, which includes an empty table, because drs2(0) then has no element.
    ''' </summary>
    Private Function FindNearestPole(Ch As Single, Optional bObject As Boolean = False) As DataRow
        Try
            Dim d1 As Single, d2 As Single, drs() As DataRow, drs2() As DataRow
            If bObject Then
                ' InvariantCulture keeps the decimal point as "." in the filter expression
                ' whatever the machine's locale. The first row of drs is the nearest at or before
                ' Ch, and the first row of drs2 is the nearest after it.
                drs = dt_profobject.Select("distance<=" & Ch.ToString(System.Globalization.CultureInfo.InvariantCulture), "distance DESC")
                drs2 = dt_profobject.Select("distance>" & Ch.ToString(System.Globalization.CultureInfo.InvariantCulture), "distance")
            Else
                drs = dt_profpoles.Select("distance<=" & Ch.ToString(System.Globalization.CultureInfo.InvariantCulture), "distance DESC")
                drs2 = dt_profpoles.Select("distance>" & Ch.ToString(System.Globalization.CultureInfo.InvariantCulture), "distance")
            End If

            ' With no rows at or before Ch, the nearest row after it is used, and the reverse when
            ' no rows follow.
            If drs.Count <= 0 Then
                Return drs2(0)
            ElseIf drs2.Count <= 0 Then
                Return drs(0)
            Else
                d1 = Ch - drs(0)("distance")
                d2 = drs2(0)("distance") - Ch
                ' On a tie the later row wins, e.g. Ch=50 with rows at 40 and 60 gives d1=d2=10
                ' and returns the row at 60.
                If d1 < d2 Then
                    Return drs(0)
                Else
                    Return drs2(0)
                End If
            End If
        Catch ex As Exception
            Return Nothing
        End Try

    End Function


    ''' <summary>
    ''' Resets every shared profile collection and the dataset so that a new project starts empty.
    ''' On error it only reports the message.
    ''' </summary>
    Public Sub ClearTheLot()
        Try
            ds_Prof.Clear()
            modProfile.ProjTitle = ""

            'set app title
            Me.Text = "Profile module"

            PolesDet.Clear()
            CCTsegs.Clear()
            UndoCollection.Clear()

            collCCTlabels.Clear()
            ExternalTiploads.Clear()

            SegXML.Clear()

            ' Redraws with no data so the picture matches the emptied state.
            DrawPic(Nothing, "")

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Clear the lot")
        End Try
    End Sub

    Private Sub DXFOut()
        'dxf output. Draw grid, ground, circuits, poles, remarks and circuit details
        Try
            ' Span details are set with False before anything is written.
            SetPrintSpanDetails(False)
            Dim dx As DXFout = New DXFout
            dx.ShowDialog()
            dx.Dispose()
            ' Export goes ahead only if DXFFilename is non-empty once the dialog has closed.
            If DXFFilename.Length > 0 Then
                If DXFFile.Create(DXFFilename) Then
                    ' The Finally block closes the file even if a drawing step throws. The
                    ' exception then reaches the outer handler, and the success message is
                    ' skipped.
                    Try
                        ' The point returned by the grid drawing is kept to position the circuit
                        ' details at the end.
                        Dim gridDet As Point = DrawGrid_DXF()
                        DrawGnd_DXF()
                        ' Collections are walked from index 1, as VB Collections are one-based.
                        For i As Int16 = 1 To CCTsegs.Count
                            Dim mr As CCTDetails = CCTsegs.Item(i)

                            mr.DrawCCT_DXF()
                        Next
                        For i As Int16 = 1 To PolesDet.Count
                            Dim p As PoleDetails = PolesDet.Item(i)
                            p.DrawPole_DXF()
                        Next
                        For Each dr As DataRow In dt_remarks.Rows
                            ' Only the remark's y is scaled by Vs_DXF; x is written as stored.
                            DXFFile.DXFText(dr("x").ToString, (dr("y") * Vs_DXF).ToString, "0", "2", dr("text"), "-1", "", "0", 0, 0, "0")
                        Next
                        DrawCCTDetails_DXF(gridDet.X, gridDet.Y)
                    Finally
                        DXFFile.Close()
                    End Try
                    MsgBox("DXF file created", MsgBoxStyle.Information, "DXF Export")
                Else
                    MsgBox("Error creating DXF file", MsgBoxStyle.Critical, "Export")
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, , "DXF OUT")
        End Try
    End Sub


End Class
