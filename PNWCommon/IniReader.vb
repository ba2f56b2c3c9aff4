Imports System.IO
Imports System.Text

Namespace PNWCommon

    ''' <summary>
    ''' Reader/writer of classic INI files (options.ini, v6 .pnw, tip load and profile v6 files).
    ''' Section and key names are matched without regard to case; a missing file, section or key
    ''' gives the default. Write updates the file on disk at once, creating it when needed.
    ''' </summary>
    Public Class IniReader
        Private ReadOnly mPath As String
        Private mLines As New List(Of String)
        Private mStamp As DateTime = DateTime.MinValue
        Private mLength As Long = -1

        Public Sub New(ByVal path As String)
            mPath = path
        End Sub

        Public ReadOnly Property FileName As String
            Get
                Return mPath
            End Get
        End Property

        ' The file is read again only when it changed on disk since the last read or write.
        Private Sub Load()
            Try
                Dim fi As New FileInfo(mPath)
                If Not fi.Exists Then
                    mLines = New List(Of String)
                    mStamp = DateTime.MinValue
                    mLength = -1
                    Return
                End If
                If fi.LastWriteTimeUtc = mStamp AndAlso fi.Length = mLength Then Return
                mLines = New List(Of String)(File.ReadAllLines(mPath, Encoding.Default))
                mStamp = fi.LastWriteTimeUtc
                mLength = fi.Length
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
            End Try
        End Sub

        Private Shared Function SectionName(ByVal line As String) As String
            Dim t As String = line.Trim()
            If t.StartsWith("[") AndAlso t.EndsWith("]") Then Return t.Substring(1, t.Length - 2).Trim()
            Return Nothing
        End Function

        ' Index of the section header line, or -1.
        Private Function FindSection(ByVal section As String) As Integer
            For i As Integer = 0 To mLines.Count - 1
                Dim s As String = SectionName(mLines(i))
                If s IsNot Nothing AndAlso String.Equals(s, section, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Return -1
        End Function

        ' Index of the key line inside the section starting at header, or -1; lastLine gets the
        ' last non-blank line of the section.
        Private Function FindKey(ByVal header As Integer, ByVal key As String, ByRef lastLine As Integer) As Integer
            lastLine = header
            For i As Integer = header + 1 To mLines.Count - 1
                Dim l As String = mLines(i)
                If SectionName(l) IsNot Nothing Then Exit For
                Dim t As String = l.Trim()
                If t.Length = 0 Then Continue For
                lastLine = i
                If t.StartsWith(";") Then Continue For
                Dim eq As Integer = t.IndexOf("="c)
                If eq > 0 AndAlso String.Equals(t.Substring(0, eq).Trim(), key, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Return -1
        End Function

        ''' <summary>The value of key in section, or defaultValue when there is none.</summary>
        Public Function ReadString(ByVal section As String, ByVal key As String, Optional ByVal defaultValue As String = "") As String
            Load()
            Dim h As Integer = FindSection(section)
            If h < 0 Then Return defaultValue
            Dim last As Integer
            Dim k As Integer = FindKey(h, key, last)
            If k < 0 Then Return defaultValue
            Dim t As String = mLines(k).Trim()
            Dim v As String = t.Substring(t.IndexOf("="c) + 1).Trim()
            If v.Length >= 2 AndAlso v.StartsWith("""") AndAlso v.EndsWith("""") Then v = v.Substring(1, v.Length - 2)
            Return v
        End Function

        ''' <summary>The leading integer of the value, or defaultValue when there is none.</summary>
        Public Function ReadInteger(ByVal section As String, ByVal key As String, Optional ByVal defaultValue As Integer = 0) As Integer
            Dim v As String = ReadString(section, key, Nothing)
            If v Is Nothing Then Return defaultValue
            Dim n As Integer = 0
            If v.StartsWith("-") OrElse v.StartsWith("+") Then n = 1
            Do While n < v.Length AndAlso Char.IsDigit(v(n))
                n += 1
            Loop
            Dim r As Integer
            If Integer.TryParse(v.Substring(0, n), r) Then Return r
            Return defaultValue
        End Function

        ''' <summary>True/False (also 1/0, yes/no) from the value, or defaultValue.</summary>
        Public Function ReadBoolean(ByVal section As String, ByVal key As String, Optional ByVal defaultValue As Boolean = False) As Boolean
            Dim v As String = ReadString(section, key, "").ToLowerInvariant()
            Select Case v
                Case "true", "1", "yes", "on"
                    Return True
                Case "false", "0", "no", "off"
                    Return False
            End Select
            Return defaultValue
        End Function

        ''' <summary>Sets key in section to value, adding the section or key when missing.</summary>
        Public Sub Write(ByVal section As String, ByVal key As String, ByVal value As Object)
            Try
                Load()
                Dim v As String = If(value Is Nothing, "", value.ToString())
                Dim line As String = key & "=" & v
                Dim h As Integer = FindSection(section)
                If h < 0 Then
                    If mLines.Count > 0 AndAlso mLines(mLines.Count - 1).Trim().Length > 0 Then mLines.Add("")
                    mLines.Add("[" & section & "]")
                    mLines.Add(line)
                Else
                    Dim last As Integer
                    Dim k As Integer = FindKey(h, key, last)
                    If k >= 0 Then
                        mLines(k) = line
                    Else
                        mLines.Insert(last + 1, line)
                    End If
                End If
                Dim dir As String = Path.GetDirectoryName(mPath)
                If dir <> "" AndAlso Not Directory.Exists(dir) Then Directory.CreateDirectory(dir)
                File.WriteAllLines(mPath, mLines, Encoding.Default)
                Dim fi As New FileInfo(mPath)
                mStamp = fi.LastWriteTimeUtc
                mLength = fi.Length
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
            End Try
        End Sub
    End Class

End Namespace
