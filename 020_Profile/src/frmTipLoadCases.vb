' Shows up to seven load cases from the loading1 to loading7 option sections in a grid where the
' user ticks which ones apply, and writes the ticks back when the form closes. Load fills the rows
' from the options, and SaveSelectedLoads, run on closing, matches each row to its section by name
' and then reloads the options. Option Compare Text makes that name match ignore case.
Option Compare Text
Public Class frmTipLoadCases
    ''' <summary>
    ''' Sections are read in this order, so each grid row's index follows its section number.
    ''' </summary>
    Dim loadsect() As String = {"loading1", "loading2", "loading3", "loading4", "loading5", "loading6", "loading7"}
    Private Sub frmTipLoadCases_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveSelectedLoads()
    End Sub

    Private Sub frmTipLoadCases_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            PNWCommon.Util.SetFonts(Me)
            Icon = modProfile.api.FormIcon
            With dgLoads
                'set columns
                Dim colSelected As New DataGridViewCheckBoxColumn
                With colSelected
                    .HeaderText = "Select"
                    .Name = "selected"
                    .Width = 50
                End With
                .Columns.Add(colSelected)
                .Columns.Add("loadname", "Load")
                .Columns.Add("strf", "Strength reduction factor")
                .Columns("strf").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns(1).Width = 100
                .Columns(1).ReadOnly = True
                .Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                .Columns(2).ReadOnly = True
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .AllowUserToOrderColumns = False

            End With
            'use ref in opt section which should have been built when the job was opened or when apply was clicked in the config dialog
            For Each loading As String In loadsect
                Dim loadname As String = modProfile.api.GetPnWOpt(loading, "name", "")
                If loadname.Length > 0 Then
                    ' A missing selected value defaults to "-1", which CBool turns into True, so
                    ' named loads start ticked.
                    dgLoads.Rows.Add(CBool(modProfile.api.GetPnWOpt(loading, "selected", CStr(-1))),
                                     loadname, modProfile.api.GetPnWOpt(loading, "srf", "1"))
                Else
                    ' An empty section still gets a hidden row, so the grid keeps one row per
                    ' section.
                    dgLoads.Rows.Add(False, "blank")
                    dgLoads.Rows(dgLoads.RowCount - 1).Visible = False
                End If
            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub


    Private Sub SaveSelectedLoads()
        For i As Short = 0 To dgLoads.Rows.Count - 1
            Dim myrow As DataGridViewRow = dgLoads.Rows(i)
            Dim loadname As String = myrow.Cells("loadname").Value

            ' Searches sections 1 to 7 for this row's name; ii ends at 8 when none matches, and
            ' that row is skipped.
            Dim ii As Int16 = 1
            Do
                If modProfile.api.GetPnWOpt("loading" & ii.ToString(), "name", "") = loadname Then Exit Do
                ii += 1
            Loop While ii <= 7
            If ii < 8 Then
                ' EditedFormattedValue includes a tick the user changed but the grid has not yet
                ' committed.
                modProfile.api.SetPnWOpt("loading" & ii.ToString(), "selected", myrow.Cells("selected").EditedFormattedValue)
                Debug.Print("loading {0} {1}", ii, myrow.Cells("selected").EditedFormattedValue)
            End If
        Next
        ' Re-reads the options once every selection has been written.
        modProfile.api.LoadOpts()
    End Sub

End Class
