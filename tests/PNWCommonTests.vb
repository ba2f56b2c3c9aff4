Imports PNWCommon
Imports CustomControls

Public Class PNWCommonTests
    <Fact>
    Public Sub IniReaderReadsBackWhatItWroteBySectionWithDefaults()
        Dim file = Path.Combine(NewTempDir(), "options.ini")
        Dim w As New IniReader(file)
        w.Write("msgdisplay", "ratings", False)
        w.Write("sagten", "height", 603)
        w.Write("misc", "ratings", "other section")
        w.Write("msgdisplay", "ratings", True)          ' overwrites, keeps one line

        Dim r As New IniReader(file)
        Assert.True(r.ReadBoolean("MsgDisplay", "Ratings", False))
        Assert.Equal(603, r.ReadInteger("sagten", "height", 1))
        Assert.Equal("other section", r.ReadString("misc", "ratings"))
        Assert.Equal(1, IO.File.ReadAllLines(file).Count(Function(l) l.StartsWith("ratings=True")))
        ' missing key, missing section: the default
        Assert.Equal("dflt", r.ReadString("misc", "nokey", "dflt"))
        Assert.Equal("", r.ReadString("nosection", "ratings"))
        Assert.Equal(7, r.ReadInteger("nosection", "height", 7))
        Assert.True(r.ReadBoolean("msgdisplay", "spacing", True))
    End Sub

    <Theory>
    <InlineData("12.5", True, 12.5F)>
    <InlineData("", False, 0F)>
    <InlineData("abc", False, 0F)>
    Public Sub XTextBoxReadsItsTextAsSingle(text As String, valid As Boolean, value As Single)
        Dim t As New clsxTextBox With {.Text = text}
        Assert.Equal(valid, t.ValidSingle)
        Assert.Equal(value, t.ToSingle)
    End Sub
End Class
