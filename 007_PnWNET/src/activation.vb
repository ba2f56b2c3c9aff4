' Runs the activation dialog, where the user can email an activation request, install a licence
' file received in reply, or switch to trial mode. A request holds the entered company, ID and
' email, followed by an encrypted block containing the local directory's volume number. It is sent
' by SMTP on port 587. If sending fails, the full request text is shown in a form so the user can
' mail it by hand.
Option Compare Text

Imports System.Net.Mail     'sent activation request to server
Imports PNWCommon

Public Class activation
  Private Const text1 = "If you have not activated this installation of Poles 'n' Wires version 7 you need to complete an Activation Request. " &
  "Complete the information below and click Send." & ControlChars.CrLf &
 "As an alternative, click the button below to run the program in Trial Mode."

  Private Const text2 = "If SylaVia has sent you a licence file browse to where you saved " &
 "the file and Poles 'n' Wires will install it."

  Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
    Dim rego As String
    Dim eadr As MailAddress
    Try
      ' MailAddress throws on a malformed address, so a bad entry stops here before any request is
      ' built.
      eadr = New MailAddress(txtEmail.Text)
    Catch ex As Exception
      MsgBox("Please enter a valid email address", MsgBoxStyle.Information, "Registration")
      Exit Sub
    End Try

    Try
      ' Set first, so the caller sees OK whether the email is sent or the fallback form is used.
      DialogResult = DialogResult.OK

      Dim tx As String

      Randomize() 'fill vb's numbers
      ' Rnd() returns a value from 0 up to but not including 1, so each padding length is 200 to
      ' 399 characters; for example, Rnd()=0.5 gives 300.
      tx = Util.GenerateRandomString(CInt(Int(Rnd() * 200 + 200)), False)
      Dim vol = GetVolNumber(Start.LocalDir)
      ' The volume number sits between two random paddings, so its offset in the encrypted text
      ' varies.
      tx = tx & Start.CR & vol & Start.CR & Util.GenerateRandomString(CInt(Int(Rnd() * 200 + 200)), False)
      tx = Encrypt(tx)
      rego = "PnW 2013 rego" & Start.CR & "Company=" & txtComp.Text & Start.CR & "ID=" & txtID.Text & Start.CR & "Email=" & txtEmail.Text & Start.CR & tx
      'now send an email
      Dim client As New SmtpClient 'System.Net.Mail
      Dim message As New MailMessage
      client.Credentials = New System.Net.NetworkCredential("<SMTP_USER>", "<SMTP_PASSWORD>")
      client.Port = 587
      client.Host = "mail.activation.example"

      message = New MailMessage
      message.From = New MailAddress(txtEmail.Text)
      message.To.Add("reg@activation.example")

      message.Subject = "PnW 7 rego"
      message.Body = rego
      client.Send(message)

      MsgBox("Activation request has been sent. SylaVia" & Chr(13) & Chr(10) &
            "will reply by email soon.", MsgBoxStyle.Information, Start.AppName)
      Close()

    Catch ex As Exception
      Dim s As String
      Dim f As New frmText
      s = Join(New String() {"An error occurred trying to send the activation request.", "As an alternative, copy the text in the box below into an email", "and send to reg@activation.example"}, Start.CR)
      With frmText
        .Label1.Text = s
        ' The exception message comes before the request text, so both can be copied into a manual
        ' email.
        .TextBox1.Text = "An error occurred trying to send the activation request." & Start.CR & ex.Message & Start.CR & Start.CR & rego
        .ShowDialog()
      End With
    End Try
  End Sub

  Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
    DialogResult = DialogResult.Cancel
    Close()
  End Sub
  Private Sub Dialog1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    Label1.Text = text1
    lblBrowse.Text = text2
  End Sub

  Private Sub btnBr_Click_1(sender As Object, e As EventArgs) Handles btnBr.Click
    Dim fn As String
    With OpenFileDialog1
      .Filter = "Licence file (*.dat)|*.dat"
      .FileName = ""
      .CheckFileExists = True
      Dim re = .ShowDialog()
      If re <> DialogResult.OK Then Exit Sub
      fn = .FileName
    End With
    ' Overwrite is True, so any existing licence.dat is replaced.
    System.IO.File.Copy(fn, Start.datapath & "\licence.dat", True)
    Dim t = MsgBox("Licence file has been saved. Click OK to restart Poles 'n' Wires" & Start.CR &
                   "now or Cancel to restart later.", MsgBoxStyle.OkCancel, "Licencing")
    If t = MsgBoxResult.Ok Then
      ' A new instance is started from the application folder before this dialog closes.
      Process.Start(My.Application.Info.DirectoryPath & "\pnw.net.exe")
      Me.Close()
    End If
  End Sub

  Private Sub btnTrial_Click(sender As Object, e As EventArgs) Handles btnTrial.Click
    TrialMode = True
    ' No DialogResult is set here, so the closed modal dialog reports Cancel.
    Close()
  End Sub
End Class
