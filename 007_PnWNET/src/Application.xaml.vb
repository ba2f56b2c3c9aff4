Imports PNWupdates
Imports System.Data.OleDb
Imports PoleStrength_WPF
Imports Profiler_WPF


Module variables

    Friend aLicence As licencing.clsLicence1 ' licence to use the program

    Friend StoppedProgram As Boolean ' keeps track if the program has been stopped (shut down) or not
    Friend fFront As frmFrontWindow ' keeps track of the current instance of the front window
    Friend prof1 As Profile.frmProfile = Nothing
    Friend FiletoOpen As String = ""
End Module

Class Application

    Private Sub Application_DispatcherUnhandledException(ByVal sender As Object, ByVal e As System.Windows.Threading.DispatcherUnhandledExceptionEventArgs) Handles Me.DispatcherUnhandledException
        MsgBox(e.Exception.Message, MsgBoxStyle.Critical, "Error")
        ' Marking it handled keeps the program running after the message instead of ending it;
        ' only exceptions raised on the UI dispatcher thread arrive here.
        e.Handled = True
    End Sub

    Private Sub Application_Startup(ByVal sender As Object, ByVal e As System.Windows.StartupEventArgs)
        ' Only exactly one argument is taken as the file; none or several leave FiletoOpen
        ' empty.
        If e.Args.Length = 1 Then
            FiletoOpen = e.Args(0)
        End If
    End Sub

End Class
