' Lets the user pick another profile pole and returns its distance plus an offset. On load, every
' pole in dt_profpoles except ThisPole is listed in distance order as "id {distance}". On closing,
' the first checked entry is parsed back into a number and stored in ReturnValue.
Option Compare Text

Imports PNWCommon.Util

Public Class frmRelativeDistance

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Stays -10001 if nothing is checked or parsing fails, so callers can tell that no choice was
    ''' made.
    ''' </summary>
    Public ReturnValue As Single = -10001
    Public ThisPole As String = ""

    Private Sub frmRelativeDistance_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If CLB1.CheckedItems.Count > 0 Then
                Dim a As String = CLB1.CheckedItems(0)
                ' For example, "P12 {45.5}" splits into "P12 " and "45.5}", the brace is stripped
                ' to give 45.5, and an offset of 2 makes 47.5.
                Dim r() = a.Split("{")
                a = r(1).Replace("}", "")
                ReturnValue = CSng(a) + txtOffset.ToSingle
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub frmRelativeDistance_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = api.FormIcon
            SetFonts(Me)
            Dim d As DataRow()
            d = dt_profpoles.Select(Nothing, "distance")
            If d.Count > 0 Then
                For i As Int16 = 0 To d.Count - 1
                    If d(i)("id") <> Me.ThisPole Then
                        CLB1.Items.Add(d(i)("id") & " {" & d(i)("distance") & "}")
                    End If
                Next
            Else
                ' With no poles there is nothing to choose, so the form closes at once and
                ' ReturnValue keeps its default.
                Me.Close()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
End Class
