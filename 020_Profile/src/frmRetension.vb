''' <summary>
''' Form that shows, for each valid value typed in txtCh, the ProfilePoint height on aCCT's span
''' minus GLHeight, rounded to two places in lblCl; aCCT must be set before typing. Button1 stores
''' the typed value in Ch and closes the form; txtNew feeds newCl.
''' </summary>
Public Class frmRetension

    Public newCl As Single = -9999
    Friend aCCT As CCTDetails
    Friend Ch As Single



    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Ch = txtCh.ToSingle
        Close()
    End Sub

    Private Sub txtCh_TextChanged(sender As Object, e As EventArgs) Handles txtCh.TextChanged
        Try
            If Not txtCh.ValidSingle Then Exit Sub
            ' ProfilePoint takes the offset from aCCT.Lch: typing 150 with Lch 100 passes 50.
            Dim LGL As Single = ProfilePoint(aCCT.Lch, aCCT.Latt, aCCT.Rch, aCCT.Ratt, txtCh.ToSingle - aCCT.Lch, aCCT.Sag)
            Dim GLHGT As Single = GLHeight(txtCh.ToSingle)
            Dim currCL As Single = LGL - GLHGT
            lblCl.Text = Math.Round(currCL, 2)
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub txtNew_TextChanged(sender As Object, e As EventArgs) Handles txtNew.TextChanged
        ' Zero, negative or invalid entries reset newCl to -9999.
        If txtNew.ValidSingle AndAlso txtNew.ToSingle > 0 Then
            newCl = txtNew.ToSingle
        Else
            newCl = -9999
        End If
    End Sub
End Class
