' Shows a tip-load report for one load combination, one row per wind direction. Load reads the
' direction step, builds seven columns, selects the first combo entry and fills the grid through
' Combo1_Click. That handler finds the "loadingN" option section whose name matches the combo
' text. It then turns the x and y components stored in FullReport(iSel, direction) into magnitudes
' and angles. CellFormatting bolds the row for WorstDir(iSel), using a font created in Load and
' disposed on close.
Option Compare Text
Option Explicit On

Imports System.Windows.Forms

Public Class frmFullReport
    ''' <summary>
    ''' Degrees between report rows; a step of 10 gives 36 rows, 0 to 350.
    ''' </summary>
    Private iStep As Short 'direction resolution
    Private iSel As Short 'load combination Index
    Private fBold As Drawing.Font

    Private Sub Combo1_Click(sender As Object, e As EventArgs) Handles Combo1.TextChanged
        Dim index As Short
        Dim i As Short
        Dim txt As String
        Dim angle As Single

        Try
            ' The combo position is zero-based but the first index of FullReport and WorstDir is
            ' used one-based, so the first entry maps to 1.
            iSel = CShort(Combo1.SelectedIndex + 1)
            Grid1.Rows.Clear()
            For i = 1 To 7
                txt = CStr(api.GetPnWOpt("loading" & i.ToString, "name"))
                ' Under Option Compare Text this match ignores letter case.
                If txt = Combo1.Text Then
                    'load the display grid
                    angle = CSng(api.GetPnWOpt("loading" & i.ToString, "windcond"))
                    ' A wind condition of 0 means no wind, so only direction slot 0 of FullReport
                    ' is reported.
                    If angle = 0 Then
                        'if it's no wind, just add one line
                        Grid1.Rows.Add(New Object() {"No wind",
                                                     Math.Round(Math.Sqrt((FullReport(iSel, 0).xFtMWL) ^ 2 +
                                                                          (FullReport(iSel, 0).yFtMWL) ^ 2), 2),
                                                     Math.Round(CDbl(api.ReturnResultAngle(FullReport(iSel, 0).xFtMWL,
                                                                                      FullReport(iSel, 0).yFtMWL)), 0),
                                                     Math.Round(Math.Sqrt((FullReport(iSel, 0).xPlantLoad_MWL) ^ 2 +
                                                                          (FullReport(iSel, 0).yPlantLoad_MWL) ^ 2), 2),
                                                     Math.Round(CDbl(api.ReturnResultAngle(FullReport(iSel, 0).xPlantLoad_MWL,
                                                                                      FullReport(iSel, 0).yPlantLoad_MWL)), 0),
                                                     Math.Round(Math.Sqrt((FullReport(iSel, 0).xWindOnStructure) ^ 2 +
                                                                          (FullReport(iSel, 0).yWindOnStructure) ^ 2), 2),
                                                     Math.Round(Math.Sqrt((FullReport(iSel, 0).xMWL1) ^ 2 +
                                                                          (FullReport(iSel, 0).yMWL1) ^ 2), 2)})
                    Else
                        ' index is both the direction shown in the first column and the second
                        ' FullReport index; a step of 15 gives 0, 15, ... 345, 24 rows.
                        For index = 0 To 359 Step iStep
                            ' Each magnitude is the square root of x squared plus y squared
                            ' rounded to 2 places, e.g. x 3 and y 4 give 5; directions come from
                            ' api.ReturnResultAngle rounded to whole numbers.
                            Grid1.Rows.Add(New Object() {index,
                                                         Math.Round(Math.Sqrt((FullReport(iSel, index).xFtMWL) ^ 2 +
                                                                              (FullReport(iSel, index).yFtMWL) ^ 2), 2),
                                                         Math.Round(CDbl(api.ReturnResultAngle(FullReport(iSel, index).xFtMWL,
                                                                                         FullReport(iSel, index).yFtMWL)), 0),
                                                         Math.Round(Math.Sqrt((FullReport(iSel, index).xPlantLoad_MWL) ^ 2 +
                                                                              (FullReport(iSel, index).yPlantLoad_MWL) ^ 2), 2),
                                                         Math.Round(CDbl(api.ReturnResultAngle(FullReport(iSel, index).xPlantLoad_MWL,
                                                                                         FullReport(iSel, index).yPlantLoad_MWL)), 0),
                                                         Math.Round(Math.Sqrt((FullReport(iSel, index).xWindOnStructure) ^ 2 +
                                                                              (FullReport(iSel, index).yWindOnStructure) ^ 2), 2),
                                                         Math.Round(Math.Sqrt((FullReport(iSel, index).xMWL1) ^ 2 +
                                                                              (FullReport(iSel, index).yMWL1) ^ 2), 2)})
                        Next index
                    End If

                    ' Only the first loading section whose name matches is used.
                    Exit For
                End If
            Next i

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, Title:="Report")
        End Try
    End Sub


    Private Sub frmFullReport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            PNWCommon.Util.SetFonts(Me)
            ' Built after SetFonts so the bold font takes the grid's final family and size.
            fBold = New Drawing.Font(Grid1.Font.FontFamily.ToString, Grid1.Font.Size, Drawing.FontStyle.Bold)

            ' Must be read before the combo is selected, because filling the grid steps by iStep.
            iStep = CShort(api.GetPnWOpt("tiploads", "step"))

            Grid1.Columns.Add("dirn", "Wind Direction")
            Grid1.Columns.Add("cond", "Conductor tension")
            Grid1.Columns.Add("conddir", "Conductor tension Direction")
            Grid1.Columns.Add("plant", "Plant")
            Grid1.Columns.Add("plantdir", "Plant load Direction")
            Grid1.Columns.Add("pole", "Load on pole")
            Grid1.Columns.Add("total", "Tipload")
            Grid1.AllowUserToAddRows = False
            Grid1.AllowUserToDeleteRows = False
            Grid1.AllowUserToResizeRows = False
            Grid1.RowHeadersVisible = False

            ' Changing the selection can itself raise TextChanged; because Rows.Clear runs at the
            ' start of each fill, the explicit call after it just rebuilds the same rows.
            Combo1.SelectedIndex = 0  'show 1st option by default
            Combo1_Click(Nothing, Nothing)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, Title:="Reports")
        End Try
    End Sub

    Private Sub frmFullReport_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Keeps the grid just below Label1 and stretches it to the form height, less 40 pixels.
        Grid1.Top = Label1.Top + Label1.Height
        Grid1.Height = Me.Height - Grid1.Top - 40
    End Sub

    Private Sub frmFullReport_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' fBold is only set if Load got past SetFonts, hence the check.
        If fBold IsNot Nothing Then fBold.Dispose()
    End Sub

    Private Sub Grid1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles Grid1.CellFormatting
        Try
            ' Each cell in the row whose direction value equals WorstDir(iSel) gets the bold font.
            ' Any comparison error is swallowed, so such cells keep their normal style.
            If Grid1("dirn", e.RowIndex).Value = WorstDir(iSel) Then e.CellStyle.Font = fBold
        Catch ex As Exception
            'ignore error on attempt to format blank row
        End Try
    End Sub
End Class
