Option Compare Text

Imports System.IO
Imports System.Web.Script.Serialization

Module misc1
    ''' <summary>
    ''' Set once when the module initialises, this is the shared folder under CommonApplicationData
    ''' that holds pnw.ini.
    ''' </summary>
    Friend datapath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\SylaVia\polesnwires"
    ''' <summary>
    ''' Form1 and Props share this dictionary. Props clears it before loading and Form1_Load does
    ''' not, so a key already present makes Add throw.
    ''' </summary>
    Friend cl As New Dictionary(Of String, String)
    Friend resfile As String
    Friend mDBpath As String
    ''' <summary>
    ''' Parses pnw.ini as JSON and indexes it by section, then by key. Only a missing section or key
    ''' falls back to Def. A missing file or invalid JSON still throws to the caller.
    ''' </summary>
    Friend Function GetPnWOpt(sect As String, key As String, Def As String) As Object
        Try
            Dim pnwrgln1 As String = datapath & "\pnw.ini"
            Dim strm As StreamReader = New StreamReader(pnwrgln1)
            Dim custpars = strm.ReadToEnd()
            strm.Close()
            Dim serial As New JavaScriptSerializer
            Dim jcmps = serial.DeserializeObject(custpars)
            Dim mpNvrtr = jcmps(sect)(key)
            Return mpNvrtr
        Catch knf As Collections.Generic.KeyNotFoundException
            Return Def
        End Try
    End Function
End Module
Public Class Props
    Public Property DBpath As String
        Get
            Return mDBpath
        End Get
        Set(value As String)
            mDBpath = value
        End Set
    End Property
    Public ReadOnly Property CurrentPassword As String
        Get
            ' Rebuilds the shared resfile from the DBpath folder, so it also changes where a later
            ' Button1_Click writes. The result is "invalid attempt" when the file does not exist.
            resfile = Path.GetDirectoryName(mDBpath) & "\dbpassword.res"
            If IO.File.Exists(resfile) Then
                cl.Clear()
                Dim sr As New System.IO.StreamReader(resfile)
                Dim content As String
                content = Decrypt(sr.ReadToEnd())
                sr.Close()
                Dim arry() As String = Split(content, vbCrLf)
                Dim itm As String
                For Each itm In arry
                    If itm.Length > 0 Then
                        Dim Data() As String = itm.Split(New Char() {"="c}, 2)
                        cl.Add(Data(0), Data(1))
                    End If
                Next
                Return cl.Item("password")
            Else
                Return "invalid attempt"
            End If
        End Get
    End Property

End Class
