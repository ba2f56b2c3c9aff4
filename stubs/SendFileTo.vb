' Stand-in for SendFileTo.myMAPI, which hands a message to the desktop mail client through Simple
' MAPI (Windows only). Compiled into the program (007). SendMailPopup writes the message it was
' given (recipients, subject, body, attachments) as a mail file (.eml) in the temp folder, where a
' mail client can open it, and returns 0 as MAPISendMail does once the user has sent it.
Imports System
Imports System.Collections.Generic
Imports System.IO
Imports System.Text

Namespace Global.SendFileTo

    Friend Class myMAPI
        Private ReadOnly mTo As New List(Of String)
        Private ReadOnly mAttachments As New List(Of String)

        Public Function AddRecipientTo(email As String) As Boolean
            mTo.Add(email)
            Return True
        End Function

        Public Sub AddAttachment(strAttachmentFileName As String)
            mAttachments.Add(strAttachmentFileName)
        End Sub

        Public Function SendMailPopup(strSubject As String, strBody As String) As Integer
            Dim boundary = "----=_" & Guid.NewGuid.ToString("N")
            Dim sb As New StringBuilder
            sb.Append("X-Unsent: 1" & vbCrLf)
            sb.Append("To: " & String.Join(", ", mTo) & vbCrLf)
            sb.Append("Subject: " & strSubject & vbCrLf)
            sb.Append("Date: " & DateTime.UtcNow.ToString("r") & vbCrLf)
            sb.Append("MIME-Version: 1.0" & vbCrLf)
            sb.Append("Content-Type: multipart/mixed; boundary=""" & boundary & """" & vbCrLf & vbCrLf)
            sb.Append("--" & boundary & vbCrLf & "Content-Type: text/plain; charset=utf-8" & vbCrLf & vbCrLf)
            sb.Append(strBody & vbCrLf)
            For Each f In mAttachments
                ' a missing file fails the send, as MAPI_E_ATTACHMENT_NOT_FOUND does
                If Not File.Exists(f) Then Return 11
                sb.Append("--" & boundary & vbCrLf)
                sb.Append("Content-Type: application/octet-stream; name=""" & Path.GetFileName(f) & """" & vbCrLf)
                sb.Append("Content-Disposition: attachment; filename=""" & Path.GetFileName(f) & """" & vbCrLf)
                sb.Append("Content-Transfer-Encoding: base64" & vbCrLf & vbCrLf)
                sb.Append(Convert.ToBase64String(File.ReadAllBytes(f), Base64FormattingOptions.InsertLineBreaks) & vbCrLf)
            Next
            sb.Append("--" & boundary & "--" & vbCrLf)
            Dim mailFile As String = Path.Combine(Path.GetTempPath, "mail_" & DateTime.Now.ToString("yyyyMMdd_HHmmss_fff") & ".eml")
            File.WriteAllText(mailFile, sb.ToString, New UTF8Encoding(False))
            Return 0
        End Function
    End Class

End Namespace
