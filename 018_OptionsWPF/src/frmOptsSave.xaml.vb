Imports System.IO
Imports PNWCommon

''' <summary>
''' Stores the current options of pnw.ini as a saved option set under a name: an INI file whose
''' [saved options] section holds the name and whose other sections hold the options, the form
''' that Options ▸ Load Option file imports. aFile is the set to update; empty asks for a file.
''' The set becomes the current option file in options.ini.
''' </summary>
Public Class frmOptsSave
    Public aFile As String = ""

    Private Sub frmOptsSave_Loaded(sender As Object, e As Windows.RoutedEventArgs) Handles Me.Loaded
        lblFile.Text = aFile
        txtName.Text = Path.GetFileNameWithoutExtension(aFile)
        If File.Exists(aFile) Then txtName.Text = New IniReader(aFile).ReadString("saved options", "name", txtName.Text)
    End Sub

    Private Sub btnSave_Click(sender As Object, e As Windows.RoutedEventArgs) Handles btnSave.Click
        Try
            If aFile = "" Then
                Dim dlg As New Microsoft.Win32.SaveFileDialog() With {.Filter = "options file (*.ini)|*.ini", .FileName = txtName.Text, .OverwritePrompt = True}
                If dlg.ShowDialog(Me) <> True Then Exit Sub
                aFile = dlg.FileName
            End If

            Dim pnwini = API.IniFiles("polesnwires")
            Dim options = New Web.Script.Serialization.JavaScriptSerializer().DeserializeObject(File.ReadAllText(pnwini.FileName))
            Dim lines As New List(Of String) From {"[saved options]", "name=" & txtName.Text}
            For Each sect In options
                lines.Add("[" & sect.Key & "]")
                For Each key In sect.Value.Keys
                    lines.Add(key & "=" & GetIniOption(pnwini, sect.Key, key))
                Next
            Next
            File.WriteAllLines(aFile, lines)

            API.IniFiles("options").Write("misc", "currentoptionsfile", Path.GetFileNameWithoutExtension(aFile))
            API.IniFiles("options").Write("misc", "currentoptionsfilepath", aFile)
            MsgBox("Options have been saved to" & vbCrLf & aFile, vbInformation, "Save options")
            Close()
        Catch ex As Exception
            MsgBox("Error in Options.Save" & vbCrLf & ex.Message, vbExclamation, "Save options")
        End Try
    End Sub
End Class
