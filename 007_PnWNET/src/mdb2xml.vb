Option Compare Text
Imports System.IO

Namespace Global.mdb2xml

    ''' <summary>
    ''' Imports a saved option set into the program's options (frmFront ▸ Options ▸ Load Option file).
    ''' </summary>
    Public Class Form1
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' aFile is an INI file whose [saved options] section names the set; every other section holds
        ''' option keys of pnw.ini, which are written into it. The licence type stays as it is.
        ''' </summary>
        Public Sub ImportTheFile(ByVal aFile As String)
            Dim section As String = ""
            For Each sLine In File.ReadAllLines(aFile)
                Dim t = sLine.Trim()
                If t.StartsWith("[") AndAlso t.EndsWith("]") Then
                    section = t.Substring(1, t.Length - 2).Trim()
                ElseIf t.Contains("=") AndAlso Not t.StartsWith(";") AndAlso section <> "" AndAlso section <> "saved options" Then
                    Dim key = t.Substring(0, t.IndexOf("="c)).Trim()
                    If Not (section = "misc" AndAlso key = "licencetype") Then
                        PnW.NET.Api.SetPnWOpt(section, key, t.Substring(t.IndexOf("="c) + 1).Trim())
                    End If
                End If
            Next
        End Sub
    End Class
End Namespace
