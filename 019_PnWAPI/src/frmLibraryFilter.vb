' Builds a filter expression from the chosen field, operator and value, leaving it in sFilter for
' the caller to read after the form closes; any operator other than "=" gives a contains match
' wrapped in asterisks.
Option Compare Text
Option Explicit On
Option Strict On
Public Class frmLibraryFilter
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
            ' An empty value under "=" becomes LIKE '*', e.g. Name LIKE '*'.
            If cmbLike.Text = "=" Then sFilter = cmbFields.Text & " LIKE '"
            sLike = "*"
        Else
            ' Doubled quotes keep the value inside the literal, e.g. O'Neil becomes O''Neil.
            sLike = txtValue.Text.Replace("'", "''")
            If cmbLike.Text <> "=" Then sLike = EscapeLike(sLike)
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
        ' "clear" in place of an expression.
        sFilter = "clear"
        Me.Close()
    End Sub

    Private Shared Function EscapeLike(s As String) As String
        Dim sb As New System.Text.StringBuilder()
        For Each c As Char In s
            ' Bracketing makes each character literal, e.g. a*b becomes a[*]b.
            If c = "*"c OrElse c = "%"c OrElse c = "["c OrElse c = "]"c Then
                sb.Append("["c).Append(c).Append("]"c)
            Else
                sb.Append(c)
            End If
        Next
        Return sb.ToString()
    End Function


End Class
