' Stand-in for the licence server (http://licences.example/response2.php) that licencing.clsLicence
' posts its form requests to. It refuses every request (HTTP 403, text "no") and nothing else.
' Run:  mono out/LicenceServer.exe [port]    (listens on 127.0.0.1, port 8011 by default)
' and point the client at it:  PNW_LICENCE_SERVER=http://127.0.0.1:8011/response2.php

Imports System.IO
Imports System.Net

Public Module LicenceServer

    Sub Main(args As String())
        Dim l = Listen(If(args.Length > 0, CInt(args(0)), 8011))
        Console.WriteLine("Refusing every request on " & l.Prefixes.First)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Function Listen(port As Integer) As HttpListener
        Dim l As New HttpListener
        l.Prefixes.Add("http://127.0.0.1:" & port & "/")
        l.Start()
        Dim t As New Threading.Thread(Sub() Serve(l)) With {.IsBackground = True}
        t.Start()
        Return l
    End Function

    Private Sub Serve(l As HttpListener)
        Do While l.IsListening
            Try
                Dim c = l.GetContext
                Using r As New StreamReader(c.Request.InputStream)
                    r.ReadToEnd()
                End Using
                c.Response.StatusCode = 403
                Dim answer = Text.Encoding.ASCII.GetBytes("no")
                c.Response.OutputStream.Write(answer, 0, answer.Length)
                c.Response.Close()
            Catch ex As Exception
            End Try
        Loop
    End Sub

End Module
