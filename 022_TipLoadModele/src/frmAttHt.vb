' Shows a pole height, takes a distance below the tip and works out the attachment height as the
' pole height minus that distance, rounded to two decimals. The caller sets PoleHt before showing
' the form and reads RetVal after it closes. Load fills the default distance from the options and
' computes once, so RetVal already holds a result if Cancel is pressed.
Option Strict On
Option Explicit On

Imports System.Windows.Forms

Public Class frmAttHt
    Public PoleHt As Single 'set the height of the pole before calling
    Public RetVal As Single 'returns the attachment height

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmAttHt_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            lblHt.Text = PoleHt.ToString 'display height
            txtDBT.Text = modMiscTipLd.api.GetPnWOpt("profiler", "defbelowtip", ".3").ToString
            Calc()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Calc()
        Try
            'calculate and display attachment height
            lblAttht.Text = (PoleHt - txtDBT.ToSingle).ToString("0.00")
            ' Parsing the displayed text back keeps RetVal equal to the rounded figure shown, e.g.
            ' 10 - 0.3 gives "9.70" and 9.7.
            RetVal = CSng(lblAttht.Text) 'store the result
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Calc()
        Me.Close()
    End Sub

    Private Sub txtDBT_TextChanged(sender As Object, e As EventArgs) Handles txtDBT.TextChanged
        Try

            ' Calc only runs when ValidSingle is true, so partly typed text does not trigger a
            ' calculation.
            If txtDBT.ValidSingle Then Calc()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
