Option Compare Binary

Public Class Form1
    ''' <summary>
    ''' Replaces the "password" entry in the shared dictionary cl with the text box value. It then
    ''' rewrites resfile from scratch (append is False) as one encrypted block of key=value lines
    ''' ending in CRLF, which is the format Form1_Load and Props.CurrentPassword split back apart.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim sw As System.IO.StreamWriter
        Try
            ' Dictionary.Add throws on a duplicate key, so the old entry is removed before the new
            ' value is added.
            If cl.ContainsKey("password") Then
                cl.Remove("password")
            End If
            cl.Add("password", TextBox1.Text)
            sw = New System.IO.StreamWriter(resfile, False)
            Dim str As String = ""
            Dim kvp As KeyValuePair(Of String, String)
            For i As Int16 = 0 To cl.Count - 1
                kvp = cl.ElementAt(i)
                ' For example, entries password=abc and x=1 build "password=abc" CRLF "x=1" CRLF,
                ' and the whole string is then encrypted as one piece.
                str = str + kvp.Key + "=" + kvp.Value + vbCrLf
            Next i
            sw.Write(Encrypt(str))
            sw.Close()
            sw = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
            sw = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Finds dbpassword.res in the folder of the database path from pnw.ini, then decrypts it and
    ''' loads it into cl. The stored password is shown only after the user retypes it, and a wrong
    ''' entry closes the form. With no file, an empty password is seeded so Button1_Click can create
    ''' the file.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim sr As System.IO.StreamReader = Nothing
        Try
            Dim content As String
            Dim resname As String = GetPnWOpt("misc", "database", "")
            resname = IO.Path.GetDirectoryName(resname)
            resfile = resname + "\dbpassword.res"
            If IO.File.Exists(resfile) Then
                sr = New System.IO.StreamReader(resfile)
                content = Decrypt(sr.ReadToEnd())
                sr.Close()
                Dim arry() As String = Split(content, vbCrLf)
                Dim itm As String
                For Each itm In arry
                    If itm.Length > 0 Then
                        ' A limit of 2 keeps any later '=' in the value, so "password=a=b" gives
                        ' key "password" and value "a=b". A line with no '=' yields one element,
                        ' so Data(1) throws and the catch closes the form.
                        Dim Data() As String = itm.Split(New Char() {"="c}, 2)
                        cl.Add(Data(0), Data(1))
                    End If
                Next
                Dim str As String
                str = InputBox("Enter current password", "Database password")
                ' If the file has no "password" key, Item throws KeyNotFoundException, which the
                ' catch below reports before closing the form.
                If str = cl.Item("password") Then
                    TextBox1.Text = cl.Item("password")
                Else
                    MsgBox("Invalid password", MsgBoxStyle.Critical, "Password")
                    Me.Close()
                End If
            Else
                cl.Add("password", "")
            End If
            sr = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
            If sr IsNot Nothing Then sr.Close()
            sr = Nothing
            Me.Close()
        End Try
    End Sub
End Class
