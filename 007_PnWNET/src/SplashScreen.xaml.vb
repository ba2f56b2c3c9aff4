' On load, the splash window reads the program version, runs startup with it, then creates and
' shows the front window before closing itself.
Imports System.Windows

Partial Public Class SplashScreen
    Private Sub SplashScreen_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        Try


            Start.GetProgramVersion()

            ' Runs after GetProgramVersion; the parts are joined with semicolons, e.g. 1, 2, 3
            ' gives "1;2;3".
            Dim start_wpf As New clsStartup.Start_WPF(Join({Start.Maj, Start.Min, Start.Rev}, ";"))
            Dim go = start_wpf.OnStart()

            Call Start.Main(False)

            variables.fFront = New frmFrontWindow(start_wpf.Api)

            variables.fFront.Show()
            Me.Close()

        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try

    End Sub

End Class
