Imports DBpassword

Public Class DBpasswordTests
    <Fact>
    Public Sub SaveWritesThePasswordThatPropsReadsAndAWrongOneIsRefused()
        Dim dir = NewTempDir()
        Dim db = Path.Combine(dir, "pnwdb.xml")
        File.WriteAllText(Path.Combine(dir, "pnw.ini"), "{""misc"":{""database"":""" & db.Replace("\", "\\") & """}}")
        SetModuleField(GetType(Props), "DBpassword.misc1", "datapath", dir)
        Dim cl = CType(GetType(Props).Assembly.GetType("DBpassword.misc1").GetField("cl", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).GetValue(Nothing), Dictionary(Of String, String))
        cl.Clear()

        ' no dbpassword.res yet: the form opens without asking and Save writes the new password
        Dim frm As New Form1
        frm.Show()
        frm.TextBox1.Text = "secret7"
        frm.Button1.PerformClick()
        frm.Close()
        Assert.True(File.Exists(Path.Combine(dir, "dbpassword.res")))
        Assert.Equal("secret7", New Props With {.DBpath = db}.CurrentPassword)

        ' the file exists now: the form asks for the current password and refuses a wrong one
        cl.Clear()
        Dim frm2 As New Form1
        Dim seen = Answering(Sub(dlg)
                                 Dim box = AllControls(dlg).OfType(Of TextBox)().FirstOrDefault()
                                 If box IsNot Nothing Then box.Text = "wrong"
                                 Press(dlg, "OK")
                             End Sub, Sub() frm2.Show())
        Assert.Contains(seen, Function(s) s.StartsWith("Password|"))  ' the "Invalid password" message box
        Assert.True(frm2.IsDisposed OrElse Not frm2.Visible)
        Assert.Equal("invalid attempt", New Props With {.DBpath = Path.Combine(NewTempDir(), "x.xml")}.CurrentPassword)
    End Sub
End Class
