Option Compare Text

Imports System.IO
Imports System.Net.Http

Partial Public Class clsLicence

    Private mComp As String = Environment.MachineName ' computer name
    Private mThisID As String ' identifier of this instance on the licence server

    ''' <summary>
    ''' Concurrent licences held by the company (licence key concurrentlicences)
    ''' </summary>
    Public Property NumberLicences As Integer

    ''' <summary>
    ''' Company whose licences this instance draws on
    ''' </summary>
    Public Property host As String

    Public Property ThisID As String
        Get
            Return mThisID
        End Get
        Set(value As String)
            mThisID = value
        End Set
    End Property

    ''' <summary>
    ''' Address of the licence server: the environment variable PNW_LICENCE_SERVER, else the
    ''' address the program names
    ''' </summary>
    Friend Shared ReadOnly Property LicenceServer As String
        Get
            Dim s = Environment.GetEnvironmentVariable("PNW_LICENCE_SERVER")
            If String.IsNullOrEmpty(s) Then Return "http://licences.example/response2.php"
            Return s
        End Get
    End Property

    ''' <summary>
    ''' Post one request to the licence server as start and stop do
    ''' </summary>
    ''' <returns>the server's answer; Nothing when it cannot be reached or refuses</returns>
    Private Async Function Ask(action As String, ParamArray fields() As String) As Task(Of String)
        Try
            Dim httpClient As New HttpClient
            Dim values As New Dictionary(Of String, String)
            Dim text = action & ";" & String.Join(";", fields) & ";" & Now.ToString
            values.Add("subject", text)
            values.Add("body", text)

            Dim postString As New FormUrlEncodedContent(values)
            Dim content As HttpResponseMessage = Await httpClient.PostAsync(LicenceServer, postString).ConfigureAwait(False)
            If Not content.IsSuccessStatusCode Then Return Nothing
            Return Await content.Content.ReadAsStringAsync().ConfigureAwait(False)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The server grants only by answering "yes"
    ''' </summary>
    Private Shared Function Granted(answer As String) As Boolean
        Return answer IsNot Nothing AndAlso answer.Trim = "yes"
    End Function

    ''' <summary>
    ''' Is the licence with this hard disk number valid on this computer
    ''' </summary>
    Public Function ValidLicence(hd As String) As Boolean
        Return Granted(Ask("Validate", mComp, hd).Result)
    End Function

    ''' <summary>
    ''' Take one of the company's concurrent licences for this instance
    ''' </summary>
    Public Async Function ClientAllowed() As Task(Of Boolean)
        Return Granted(Await Ask("Allow", mComp, mThisID, host, CStr(NumberLicences)).ConfigureAwait(False))
    End Function

    ''' <summary>
    ''' Tell the server this instance still holds its licence
    ''' </summary>
    Public Function KeepAlive() As Boolean
        Return Granted(Ask("KeepAlive", mComp, mThisID, host).Result)
    End Function

    ''' <summary>
    ''' Give this instance's licence back
    ''' </summary>
    Public Sub DeleteThisInstance()
        Ask("Delete", mComp, mThisID, host).Wait()
    End Sub

    ''' <summary>
    ''' Download the list of the company's connected clients, lines "client;time"
    ''' </summary>
    ''' <param name="refresh">False returns the last download when there is one</param>
    ''' <returns>path of the local copy, an empty file when the server cannot be reached or refuses</returns>
    Public Function DownloadCurrentFile(refresh As Boolean) As String
        Dim filename = Path.Combine(Path.GetTempPath, "pnwclients.txt")
        If Not refresh AndAlso File.Exists(filename) Then Return filename
        File.WriteAllText(filename, If(Ask("Clients", mComp, mThisID, host).Result, ""))
        Return filename
    End Function

End Class
