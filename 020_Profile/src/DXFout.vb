''' <summary>
''' Dialog that collects a DXF output path and a vertical scaling into the shared DXFFilename and
''' Vs_DXF, which the caller reads after it closes. Browse only fills the path box, and OK copies
''' both values only after they pass its checks.
''' </summary>
Public Class DXFout
    ''' <summary>
    ''' Sets DXFFilename (and Vs_DXF); Cancel leaves DXFFilename empty, so nothing is written.
    ''' </summary>
    Private Sub DXFout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PNWCommon.Util.SetFonts(Me)
        Me.Icon = api.FormIcon
        ' Cleared on load so that every way of closing other than OK, including the title-bar
        ' close, leaves it empty.
        DXFFilename = ""
        txtVs.Text = Vs_DXF.ToString
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Using sfd As New SaveFileDialog
            sfd.Filter = "DXF files (*.dxf)|*.dxf"
            If sfd.ShowDialog = DialogResult.OK Then txtFile.Text = sfd.FileName
        End Using
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Both checks run before any shared value changes, so a rejected entry leaves Vs_DXF and
        ' DXFFilename as they were.
        If txtFile.Text.Length = 0 OrElse Not IsNumeric(txtVs.Text) Then
            MsgBox("Enter a file name and a vertical scaling", MsgBoxStyle.Information, "Export to DXF")
            Exit Sub
        End If
        ' CShort rounds a fractional entry half to even, e.g. 2.5 becomes 2 and 3.5 becomes 4.
        Vs_DXF = CShort(txtVs.Text)
        DXFFilename = txtFile.Text
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DXFFilename = ""
        Me.Close()
    End Sub
End Class
