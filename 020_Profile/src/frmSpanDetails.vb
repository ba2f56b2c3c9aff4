' Shows a checklist of span details to print and restores each tick from the options INI file on
' load. On close it puts the short headings of the ticked items, plus an optional "don't show"
' marker, into ReturnValue and saves every item's state back to the INI file.
Option Compare Text
Imports PNWCommon
Imports PnWAPI

Public Class frmSpanDetails

    Public ReturnValue As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Short headings handed back to the caller. Position i here must match position i of thelist,
    ''' because closing maps each ticked list index straight into this array.
    ''' </summary>
    Private cctHeads() As String = {"Circuit ID", "Cond", "Sag", "Span", "Temp", "MES/RS", "Tension", "Pole details", "Act no wind tens", "Profile image"}
    Private thelist() As String = {"Circuit ID", "Conductor", "Sag", "Span length", "Actual temperature", "MES/RS", "Standard tension", "Pole details", "Actual no wind tension", "Profile image"}

    Private Sub frmSpanDetails_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            For i As Int16 = 0 To CLB1.Items.Count - 1
                ' CheckState.ToString gives "Checked", so this match with "checked" works only
                ' because Option Compare Text ignores case.
                If CLB1.GetItemCheckState(i).ToString = "checked" Then
                    Me.ReturnValue.Add(cctHeads(i))
                End If
            Next
            If Me.chkDontshow.Checked Then
                Me.ReturnValue.Add("don't show")
            End If
            Dim IniReader = New IniReader(CStr(clsPnWAPI.Options("optionsinipath")))
            For i = 0 To CLB1.Items.Count - 1
                ' Each state is saved under section printdetails, keyed by the item's long label,
                ' so renaming an entry in thelist loses its saved setting.
                IniReader.Write("printdetails", CLB1.Items(i), CLB1.GetItemCheckState(i).ToString)
            Next
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub frmSpanDetails_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            PNWCommon.Util.SetFonts(Me)
            Me.Icon = CType(api.FormIcon, Icon)

            For Each component As String In thelist
                Me.CLB1.Items.Add(component)
            Next

            Dim IniReader = New IniReader(CStr(clsPnWAPI.Options("optionsinipath")))
            For i = 0 To CLB1.Items.Count - 1
                ' A missing key defaults to "checked", so every item starts ticked on first use.
                ' Any other saved value, such as Indeterminate, loads unticked.
                Dim rVal = IniReader.ReadString("printdetails", CLB1.Items(i), "checked")
                If rVal = "checked" Then Me.CLB1.SetItemChecked(i, True) Else Me.CLB1.SetItemCheckState(i, CheckState.Unchecked)
            Next
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub
End Class
