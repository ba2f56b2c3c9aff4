Option Compare Text
Option Explicit On
Option Strict On
Public Class frmLibraryFilter
    ''' <summary>
    ''' Nothing if the dialog closes without either button.
    ''' </summary>
    Public sFilter As String
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Apply and close
        Dim sLike As String
        sFilter = cmbFields.Text
        If cmbLike.Text = "=" Then
            sFilter = sFilter & " = '"
        Else
            sFilter = sFilter & " LIKE '*"
        End If
        If txtValue.Text = "" Then
            sLike = "*"
        Else
            ' Doubling quotes keeps the value inside the quoted literal: O'Brien becomes O''Brien.
            sLike = txtValue.Text.Replace("'", "''")
        End If
        sFilter = sFilter & sLike
        If cmbLike.Text = "=" Then
            sFilter = sFilter & "'"
        Else
            sFilter = sFilter & "*'"
        End If
        Me.Close()
    End Sub

    Private Sub btnClearFilter_Click(sender As Object, e As EventArgs) Handles btnClearFilter.Click
        ' Asks the caller to remove the current filter; this is not a filter expression.
        sFilter = "clear"
        Me.Close()
    End Sub


End Class
