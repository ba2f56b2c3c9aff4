Imports System.IO
Imports System.Web.Script.Serialization

Namespace PNWCommon

    ''' <summary>Program-wide state shared by the modules, and screen capture for the reports.</summary>
    Public Module modVarious

        ''' <summary>True when the program runs unlicensed (activation's "Run in trial mode").</summary>
        Public TrialMode As Boolean
        ''' <summary>True when the program was started for a batch job (/s, /ps) without windows.</summary>
        Public bRunSilent As Boolean
        ''' <summary>Last sag sent by conductor spacing ("Send sag"), read by the sag/tension form.</summary>
        Public CalcdSag As Single
        ''' <summary>True while a profile form is open (only one at a time).</summary>
        Public ProfOpen As Boolean

        ''' <summary>Licence of this instance.</summary>
        Public lic As New licencing.clsLicence
        ''' <summary>True when this instance holds a concurrent (network) licence.</summary>
        Public bClient As Boolean
        ''' <summary>Minutes between keep-alive calls of a network licence.</summary>
        Public TimeInterval As Integer = 5
        ''' <summary>Values of datapath\secv1.txt, keyed by upper-cased name.</summary>
        Public collSECV As New Collection

        ''' <summary>
        ''' Saves the area of frm's client area of height h and width w whose top left corner is at
        ''' (x, y) as a PNG in the temp folder and returns its path. The area is taken from the
        ''' screen, so the form must be shown and not covered.
        ''' </summary>
        Public Function CopyScreen(ByVal frm As Control, ByVal h As Integer, ByVal w As Integer, ByVal x As Integer, ByVal y As Integer) As String
            Dim bmp As New Bitmap(Math.Max(w, 1), Math.Max(h, 1))
            Using g = Graphics.FromImage(bmp)
                g.CopyFromScreen(frm.PointToScreen(New Point(x, y)), Point.Empty, bmp.Size)
            End Using
            Dim png = Path.Combine(Path.GetTempPath, Path.GetRandomFileName & ".png")
            bmp.Save(png, Imaging.ImageFormat.Png)
            bmp.Dispose()
            Return png
        End Function

        ''' <summary>
        ''' The conductors of the database (PnWAPI.clsPnWAPI.CondDB_orig, of CondParameters) in a new
        ''' collection keyed by code, so adding to it leaves the API's collection as it is. The API is
        ''' reached by name, since PnWAPI references this library.
        ''' </summary>
        Public Function ExtractCondsInfoFromCollection() As Collection
            Dim api As Type = Type.GetType("PnWAPI.clsPnWAPI, PnWAPI", True)
            Dim result As New Collection
            For Each cond In CType(api.GetField("CondDB_orig").GetValue(Nothing), Collection)
                result.Add(cond, cond.Code)
            Next
            Return result
        End Function

        ''' <summary>A value of the program options file pnw.ini (JSON), or def when missing.</summary>
        Friend Function GetPnWIniValue(ByVal sect As String, ByVal key As String, ByVal def As Object) As Object
            Dim datapath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\SylaVia\polesnwires"
            Try
                Dim data = New JavaScriptSerializer().DeserializeObject(File.ReadAllText(datapath & "\pnw.ini"))
                Return data(sect)(key)
            Catch knf As Collections.Generic.KeyNotFoundException
                Return def
            End Try
        End Function
    End Module

End Namespace
