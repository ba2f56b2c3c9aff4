Imports System.IO
Imports PnWAPI

' The part of the shared library that only the options dialog uses. It stands here, in the WPF
' assembly, so that the Windows Forms program never loads WPF through PNWCommon.dll.
Namespace Global.PNWCommon

    Public Module IniOptions
        ''' <summary>
        ''' The value of key in section of an options file, as INI text. pnw.ini (the "polesnwires"
        ''' file) is JSON and is read through clsPnWAPI.GetPnWOpt, a yes/no value giving "1" or "0";
        ''' any other file through its IniReader. A missing value gives "".
        ''' </summary>
        Public Function GetIniOption(ini As IniReader, section As String, key As String) As String
            If Not IsPnWIni(ini) Then Return ini.ReadString(section, key, "")
            ' GetPnWOpt gives JSON true/false as "True"/"False".
            Dim value As String = CStr(New clsPnWAPI().GetPnWOpt(section, key, ""))
            If String.Equals(value, "True", StringComparison.OrdinalIgnoreCase) Then Return "1"
            If String.Equals(value, "False", StringComparison.OrdinalIgnoreCase) Then Return "0"
            Return value
        End Function

        ''' <summary>
        ''' Sets key in section of an options file; pnw.ini through clsPnWAPI.SetPnWOpt, whose
        ''' values GetPnWOpt then reads again.
        ''' </summary>
        Public Sub SetIniOption(ini As IniReader, section As String, key As String, value As String)
            If Not IsPnWIni(ini) Then
                ini.Write(section, key, value)
                Exit Sub
            End If
            Dim api As New clsPnWAPI
            api.SetPnWOpt(section, key, value)
            api.LoadOpts()
        End Sub

        ''' <summary>The value under key as text, or def when there is none.</summary>
        Public Function GetDictOption(dict As Dictionary(Of String, Object), key As String, def As String) As String
            If dict Is Nothing OrElse Not dict.ContainsKey(key) OrElse dict(key) Is Nothing Then Return def
            Return CStr(dict(key))
        End Function

        ' True when ini is the pnw.ini that clsPnWAPI reads.
        Private Function IsPnWIni(ini As IniReader) As Boolean
            Dim pnwini As Object = Nothing
            If Not clsPnWAPI.Options.TryGetValue("polesnwiresinipath", pnwini) Then Return False
            Return String.Equals(Path.GetFullPath(ini.FileName), Path.GetFullPath(CStr(pnwini)), StringComparison.OrdinalIgnoreCase)
        End Function
    End Module

    Public Module StylesDict
        ''' <summary>The styles the options pages look up by name.</summary>
        Public Property Styles As PNWStylesDict

        ''' <summary>The styles of a XAML resource dictionary, such as "OptionsWPF;component/Styles.xaml".</summary>
        Public Class PNWStylesDict
            Inherits Windows.ResourceDictionary

            Public Sub New(uri As String)
                Source = New Uri("/" & uri.TrimStart("/"c), UriKind.Relative)
            End Sub
        End Class
    End Module

End Namespace
