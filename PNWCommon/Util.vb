Imports System.Runtime.InteropServices

Namespace PNWCommon

    ''' <summary>Helpers shared by the modules of the suite.</summary>
    Public Module Util

        ''' <summary>Values of the licence file (company, serial, major, minor, hd, add-ons ...), keyed by name.</summary>
        Public LicColl As New Collection

        ''' <summary>The tension kinds a conductor's tension can be given in (combo boxes of the tension columns).</summary>
        Public ReadOnly Tensiontypes As String() = {"%CBL", "tension", "table", "% span length"}

        ''' <summary>
        ''' Each control keeps its point size and takes the system message-box font family.
        ''' Recursion covers GroupBox, Panel and TabControl (TabPage derives from Panel); children of
        ''' other containers keep their fonts.
        ''' </summary>
        Public Sub SetFonts(ByVal Parental As Control)
            For Each c As Control In Parental.Controls
                If TypeOf c Is GroupBox OrElse TypeOf c Is Panel OrElse TypeOf c Is TabControl Then
                    SetFonts(c)
                Else
                    c.Font = New Font(SystemFonts.MessageBoxFont.FontFamily.Name, c.Font.Size)
                End If
            Next
        End Sub

        ''' <summary>A string of lenStr random letters and digits; upper turns it to capitals.</summary>
        Public Function GenerateRandomString(Optional ByVal lenStr As Integer = 20, Optional ByVal upper As Boolean = False) As String
            Dim rnd As New Random()
            Dim glyph As String = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789"
            Dim outStr As New Text.StringBuilder
            Do While outStr.Length < lenStr
                outStr.Append(glyph(rnd.Next(0, glyph.Length)))
            Loop
            If upper Then Return outStr.ToString.ToUpper
            Return outStr.ToString
        End Function

        <DllImport("kernel32.dll", CharSet:=CharSet.Auto)>
        Private Function GetVolumeInformation(ByVal root As String, ByVal volName As Text.StringBuilder, ByVal volNameSize As Integer,
                                              ByRef serial As UInteger, ByRef maxLen As UInteger, ByRef flags As UInteger,
                                              ByVal fsName As Text.StringBuilder, ByVal fsNameSize As Integer) As Boolean
        End Function

        ''' <summary>
        ''' Serial number of the volume holding path: on Windows the volume serial (8 hex digits),
        ''' elsewhere "".
        ''' </summary>
        Public Function GetVolNumber(ByVal path As String) As String
            Try
                If path = "" Then path = IO.Path.DirectorySeparatorChar
                Dim full As String = IO.Path.GetFullPath(path)
                If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                    Dim serial As UInteger
                    Dim maxLen As UInteger
                    Dim flags As UInteger
                    GetVolumeInformation(IO.Path.GetPathRoot(full), Nothing, 0, serial, maxLen, flags, Nothing, 0)
                    Return serial.ToString("X8")
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
            End Try
            Return ""
        End Function

        ''' <summary>
        ''' Wind-pressure unit of the metric input boxes: "Pa" when pnw.ini sagten/windunits is
        ''' "pascal" (the default), otherwise wind speed in "m/s" (see PnWAPI Conv_pa2lbsft2).
        ''' </summary>
        Public Function WU() As String
            If CStr(modVarious.GetPnWIniValue("sagten", "windunits", "pascal")).ToLower = "pascal" Then Return "Pa"
            Return "m/s"
        End Function

        ''' <summary>
        ''' Bearing in degrees (0 to 360, clockwise from north) from point 1 to point 2, given as
        ''' easting/northing. For example (0,0) to (1,0) gives 90.
        ''' </summary>
        Public Function GetAngleEN(ByVal e1 As Single, ByVal n1 As Single, ByVal e2 As Single, ByVal n2 As Single) As Single
            Dim a As Double = Math.Atan2(e2 - e1, n2 - n1) * 180 / Math.PI
            If a < 0 Then a += 360
            Return CSng(a)
        End Function
    End Module

End Namespace
