Option Compare Text

Imports PnWAPI.clsPnWAPI

Public Class frmDropPole
    ''' <summary>
    ''' Set only after the new row is in dt_profpoles; FormClosed reads it to decide whether to keep
    ''' txtID.
    ''' </summary>
    Private bAdded As Boolean
    ''' <summary>
    ''' Adds a pole of the chosen type at the clicked chainage. Closing without adding clears txtID, so the caller
    ''' redraws everything instead of one pole.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            ' The ID test goes through a DataTable.Select filter, so single quotes are doubled to
            ' keep the expression valid, e.g. O'B becomes O''B.
            If txtID.Text.Length = 0 OrElse dt_profpoles.Select("ID='" & txtID.Text.Replace("'", "''") & "'").Length > 0 Then
                MsgBox("Enter a pole ID not already in the profile", MsgBoxStyle.Information, "Drop pole")
                Exit Sub
            End If
            If cmbType.SelectedIndex < 0 OrElse Not IsNumeric(txtChain.Text) Then
                MsgBox("Enter all required data and try again", MsgBoxStyle.Information, "Drop pole")
                Exit Sub
            End If
            ' Default height, length, sunk depth and diameter come from StructuresDB_orig, keyed
            ' by the combo text; the combo itself is filled from StructuresDB in Load.
            Dim strdat As StructParameters = CType(StructuresDB_orig(cmbType.Text), StructParameters)
            Dim ch As Single = CSng(txtChain.Text)
            Dim dr As DataRow = dt_profpoles.NewRow
            dr("ID") = txtID.Text
            dr("Distance") = ch
            dr("HeightAG") = strdat.defHeight
            dr("Length") = strdat.defLength
            dr("Sunk") = strdat.defSunk1
            Dim xy = GetPoleEN(ch)
            dr("Easting") = xy.X
            dr("Northing") = xy.Y
            dr("structure") = cmbType.Text
            dr("stayed") = False
            dr("diam") = strdat.diamAvLong
            dt_profpoles.Rows.Add(dr)
            bAdded = True
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Drop pole")
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmDropPole_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Runs for Cancel and the title-bar close as well, so an empty ID is the caller's sign
        ' that no pole was added.
        If Not bAdded Then txtID.Text = ""
    End Sub

    Private Sub frmDropPole_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PNWCommon.Util.SetFonts(Me)
        Me.Icon = api.FormIcon
        ' Suggests the next ID from the row count, e.g. 5 poles give P6; if P6 already exists, OK
        ' rejects it until the user changes it.
        txtID.Text = "P" & (dt_profpoles.Rows.Count + 1).ToString
        For Each sd In StructuresDB
            cmbType.Items.Add(sd.code)
        Next
        If cmbType.Items.Count > 0 Then cmbType.SelectedIndex = 0
    End Sub
End Class
