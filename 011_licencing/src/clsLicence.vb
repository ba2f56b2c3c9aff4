' Sends start and stop notices to LicenceServer as form posts whose subject and body fields both
' hold the action word, mComp, mThisID and the current time joined by semicolons. The two methods
' differ only in that word and in how they report failure.
Option Compare Text

Imports System.Net.Http

Partial Public Class clsLicence

    ''' <summary>
    ''' Build and send start stream
    ''' </summary>
    ''' <returns></returns>
    Public Async Function start() As Task(Of Boolean)
        Try
            Dim httpClient As New HttpClient
            Dim values As New Dictionary(Of String, String)
            ' Now.ToString follows the current culture's date format, so the timestamp text
            ' depends on machine settings.
            values.Add("subject", "Starting;" & Me.mComp & ";" & Me.mThisID & ";" & Now.ToString)
            values.Add("body", "Starting;" & Me.mComp & ";" & Me.mThisID & ";" & Now.ToString)

            ' Form-URL encoding escapes the semicolons and spaces, and the server recovers the
            ' original text on decoding.
            Dim postString As New FormUrlEncodedContent(values)
            Dim content As HttpResponseMessage = Await httpClient.PostAsync(LicenceServer, postString)
            Dim responseString As String = Await content.Content.ReadAsStringAsync()

        Catch ex As Exception
            ' Any exception, including network errors, still yields True, so callers of start
            ' cannot detect a failed notice.
            Return True
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Build and send end stream
    ''' </summary>
    ''' <returns></returns>
    Public Async Function [stop]() As Task(Of Boolean)
        Try
            Dim httpClient As New HttpClient
            Dim values As New Dictionary(Of String, String)
            values.Add("subject", "Stopping;" & Me.mComp & ";" & Me.mThisID & ";" & Now.ToString)
            values.Add("body", "Stopping;" & Me.mComp & ";" & Me.mThisID & ";" & Now.ToString)

            Dim postString As New FormUrlEncodedContent(values)
            Dim content As HttpResponseMessage = Await httpClient.PostAsync(LicenceServer, postString)
            Dim responseString As String = Await content.Content.ReadAsStringAsync()

        Catch ex As Exception
            ' Unlike start, a failed stop notice returns False.
            Return False
        End Try

        Return True
    End Function

End Class
