Imports System.IO

Namespace PNWCommon

    ''' <summary>
    ''' Most recently used files, shown at the end of a File menu (newest first) and kept between
    ''' runs in a file of the user's application data (one per application name).
    ''' </summary>
    Public Class MruList
        Public Event OpenFile(ByVal file_name As String)

        Private ReadOnly mMenu As ToolStripMenuItem
        Private ReadOnly mMax As Integer
        Private ReadOnly mStore As String
        Private ReadOnly mFiles As New List(Of String)
        Private ReadOnly mItems As New List(Of ToolStripItem)

        Public Sub New(ByVal appName As String, ByVal menu As ToolStripMenuItem, ByVal maxEntries As Integer)
            mMenu = menu
            mMax = maxEntries
            Dim dir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "SylaVia", "polesnwires")
            mStore = Path.Combine(dir, appName & ".mru")
            If File.Exists(mStore) Then
                For Each l In File.ReadAllLines(mStore)
                    If l.Trim.Length > 0 AndAlso mFiles.Count < mMax Then mFiles.Add(l.Trim)
                Next
            End If
            ShowFiles()
        End Sub

        ''' <summary>Puts file at the top of the list (once), drops the oldest beyond the maximum and saves.</summary>
        Public Sub Add(ByVal file_name As String)
            mFiles.RemoveAll(Function(f) String.Equals(f, file_name, StringComparison.OrdinalIgnoreCase))
            mFiles.Insert(0, file_name)
            If mFiles.Count > mMax Then mFiles.RemoveRange(mMax, mFiles.Count - mMax)
            Directory.CreateDirectory(Path.GetDirectoryName(mStore))
            File.WriteAllLines(mStore, mFiles)
            ShowFiles()
        End Sub

        Private Sub ShowFiles()
            For Each it In mItems
                mMenu.DropDownItems.Remove(it)
            Next
            mItems.Clear()
            If mFiles.Count = 0 Then Return
            mItems.Add(New ToolStripSeparator)
            For i = 0 To mFiles.Count - 1
                Dim it As New ToolStripMenuItem("&" & (i + 1).ToString & " " & Path.GetFileName(mFiles(i))) With {.Tag = mFiles(i), .ToolTipText = mFiles(i)}
                AddHandler it.Click, AddressOf File_Click
                mItems.Add(it)
            Next
            For Each it In mItems
                mMenu.DropDownItems.Add(it)
            Next
        End Sub

        Private Sub File_Click(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent OpenFile(CStr(DirectCast(sender, ToolStripItem).Tag))
        End Sub
    End Class

End Namespace
