''' <summary>
''' Dialog for starting a profile: it writes the title to ProjTitle and the chosen ground entry type
''' to gndType, and it reports OK or Cancel through DialogResult. Load first preselects the radio
''' button that matches the current gndType.
''' </summary>
Public Class frmNewProf
    ''' <summary>
    ''' Sets the new profile's title and ground entry type; Cancel leaves both as Clear left them.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ProjTitle = txtTitle.Text.Trim
        If radCase1.Checked Then gndType = GroundTypes.Case1
        If radCase2.Checked Then gndType = GroundTypes.Case2
        If radCase3.Checked Then gndType = GroundTypes.Case3
        If radCase4.Checked Then gndType = GroundTypes.Case4
        ' A blank title leaves the main form's caption as it was.
        If ProjTitle.Length > 0 Then TheProfForm.Text = "Profile module :: " & ProjTitle
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmNewProf_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PNWCommon.Util.SetFonts(Me)
        Me.Icon = api.FormIcon
        Select Case gndType
            Case GroundTypes.Case2 : radCase2.Checked = True
            Case GroundTypes.Case3 : radCase3.Checked = True
            Case GroundTypes.Case4 : radCase4.Checked = True
            ' Any other value, such as 0 or 1, selects Case1.
            Case Else : radCase1.Checked = True
        End Select
    End Sub
End Class
