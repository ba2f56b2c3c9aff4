Imports PnWAPI
Imports PnWAPI.clsPnWAPI

''' <summary>019 PnWAPI with the shipped data and its plug-ins (tensiontable.dll, ice.dll, srf.dll).</summary>
Public Class PnWAPITests

    ''' <summary>
    ''' Checks that starting the API reads the options and loads every shipped table, then that
    ''' pointing it at an absent database raises a message and loads no conductors.
    ''' </summary>
    <Fact>
    Public Sub StartReadsTheOptionsAndLoadsTheDatabaseAndAMissingDatabaseIsReported()
        Dim api = StartApi()
        Assert.Equal("pnwdb.xml", api.GetPnWOpt("misc", "database"))
        Assert.Equal(7, CondDB.Count)
        Assert.Equal(3, StructuresDB.Count)
        Assert.Equal(3, SpeciesDB.Count)
        Assert.Equal(1, PlantDB.Count)
        Assert.Equal(2, ConstrDB.Count)
        Assert.Equal(2, Soil_table.Rows.Count)
        ' SC7/3.25 and BANANA are conductor codes in the shipped database, and each entry is cast
        ' to CondParameters to read its fields.
        Assert.True(CType(CondDB("SC7/3.25"), CondParameters).Staywire)
        Assert.Equal(22.7F, CType(CondDB("BANANA"), CondParameters).CBL)

        ' Both the working and the original conductor collections are emptied, so a zero count
        ' afterwards shows that the failed load added nothing.
        For Each c In {CondDB, CondDB_orig}
            c.Clear()
        Next
        ' The assignment to pPnWDB alone raises the report, and pressing OK keeps its dialog from
        ' blocking. The path names none.xml in the folder NewTempDir returns, a file the test
        ' expects to be absent.
        Dim seen = Answering(Sub(d) Press(d, "OK"), Sub() api.pPnWDB = Path.Combine(NewTempDir(), "none.xml"))
        Assert.Contains(seen, Function(s) s.StartsWith("Poles 'n' Wires|"))
        Assert.Equal(0, CondDB.Count)
    End Sub

    ''' <summary>
    ''' Checks that edits in the databases window reach the XML file only after Unlock, and that
    ''' switching to another table does not drop a pending edit.
    ''' </summary>
    <Fact>
    Public Sub DatabasesWindowSavesAnEditOnlyWhenUnlocked()
        Dim api = StartApi()
        ' ConductorLibrary gives nothing back, so the window is found as the last frmCondLibrary
        ' among the open forms.
        Dim open = Function() As frmCondLibrary
                       api.ConductorLibrary()
                       Return Application.OpenForms.OfType(Of frmCondLibrary)().Last()
                   End Function
        Dim frm = open()
        ' The first combo entry is skipped; the rest are the six table names in the order the
        ' assertion lists.
        Dim names = frm.ToolStripComboBox1.Items.Cast(Of String)().Skip(1).ToList()
        Assert.Equal({"Conductors", "Poles", "Species", "Plant", "Constructions", "Soil Conditions"}, names)
        Dim suspension As DataGridViewColumn = Nothing
        ' Every table is selected in turn with any dialog answered OK, so an empty list means none
        ' raised a message. The suspension column is captured while Constructions is selected,
        ' since its header is checked for that table.
        Dim seen = Answering(Sub(d) Press(d, "OK"), Sub()
                                                         For Each n In names
                                                             frm.ToolStripComboBox1.SelectedItem = n
                                                             If n = "Constructions" Then suspension = frm.dgConds.Columns("suspen")
                                                         Next
                                                         frm.ToolStripComboBox1.SelectedItem = "Conductors"
                                                     End Sub)
        Assert.Empty(seen)
        ' the constructions' suspension insulator is shown as a box
        Assert.Equal("Suspension Ins.", suspension?.HeaderText)

        ' locked: an edit is not offered for saving
        frm.dgConds("name2", 0).Value = "locked edit"
        ' Every dialog would be answered Yes, so an empty list shows that closing asked nothing,
        ' and the file check confirms the edit was not written.
        seen = Answering(Sub(d) Press(d, "Yes"), Sub() frm.Close())
        Assert.Empty(seen)
        Assert.DoesNotContain("locked edit", File.ReadAllText(PnWDB))

        frm = open()
        frm.ToolStripComboBox1.SelectedItem = "Conductors"
        ' Unlock comes before the edit, and EndEdit commits the cell so the value is in the row
        ' rather than only in the editing control.
        frm.UnlockToolStripMenuItem.PerformClick()
        frm.dgConds("name2", 0).Value = "edited name"
        frm.dgConds.EndEdit()
        ' another table looked at before closing: the edit is still offered
        frm.ToolStripComboBox1.SelectedItem = "Poles"
        ' A dialog with a Yes button is the save question and gets Yes; any plain message gets OK.
        seen = Answering(Sub(d) Press(d, If(HasYes(d), "Yes", "OK")), Sub() frm.Close())
        Assert.Contains("edited name", File.ReadAllText(PnWDB))

        frm = open()
        frm.ToolStripComboBox1.SelectedItem = "Conductors"
        Assert.Equal("edited name", frm.dgConds("name2", 0).Value)
        frm.Close()
    End Sub

    ''' <summary>
    ''' Checks typing new records into the grid: a refused first entry must leave no empty record, a
    ''' refused value inside a record can be typed again, and a new pole is saved.
    ''' </summary>
    <Fact>
    Public Sub AConductorAndAPoleTypedIntoTheDatabasesWindowAreSaved()
        Dim api = StartApi()
        api.ConductorLibrary()
        Dim frm = Application.OpenForms.OfType(Of frmCondLibrary)().Last()
        Dim seen = Told(Sub()
                            frm.ToolStripComboBox1.SelectedItem = "Conductors"
                            frm.UnlockToolStripMenuItem.PerformClick()
                            TypeRow(frm.dgConds, "code", "KIWI", "name1", "Kiwi")
                            Dim g = frm.dgConds
                            ' a value refused as a new record's first entry makes no record
                            TypeThenPress(g, g.NewRowIndex, "strands", "abc", Keys.Enter)
                            Application.DoEvents()
                            ' a value refused in a new record is typed again, and the record goes on
                            TypeThenPress(g, g.NewRowIndex, "code", "ZBAD", Keys.Tab)
                            TypeThenPress(g, g.CurrentCell.RowIndex, "name1", "Zbad", Keys.Tab)
                            TypeThenPress(g, g.CurrentCell.RowIndex, "strands", "abc", Keys.Tab)
                            TypeThenPress(g, g.CurrentCell.RowIndex, "strands", "12", Keys.Tab)
                            TypeThenPress(g, g.CurrentCell.RowIndex, "strdia_mm", "2.5", Keys.Enter)
                            ' Moving the current cell off the new row commits the ZBAD record
                            ' before the Poles table is shown.
                            g.CurrentCell = g.Rows(1).Cells("name1")
                            frm.ToolStripComboBox1.SelectedItem = "Poles"
                            frm.UnlockToolStripMenuItem.PerformClick()
                            TypeRow(frm.dgConds, "code", "W9-4", "description", "Timber 9 m")
                        End Sub)
        ' Only the first line of each message is compared, by splitting at the line feed, and
        ' exactly one message is expected across all the typing.
        Assert.Equal({"Databases|abc is not a valid value for Int16."}, seen.Select(Function(x) x.Split(vbLf(0))(0)))
        Told(Sub() frm.Close(), Sub(d) Press(d, If(HasYes(d), "Yes", "OK")))
        ' The saved file is read into a fresh DataSet; a CONDUCT table with no null-code row shows
        ' that the refused first entry left no record.
        Dim ds As New DataSet
        ds.ReadXml(PnWDB)
        Assert.Equal("Kiwi", ds.Tables("CONDUCT").Select("code='KIWI'").Single()("name1"))
        Assert.Equal("12:2.5", ds.Tables("CONDUCT").Select("code='ZBAD'").Select(Function(r) $"{r("strands")}:{r("strdia_mm")}").Single())
        Assert.Empty(ds.Tables("CONDUCT").Select("code IS NULL"))
        ' a new pole is round
        Assert.Equal("true", ds.Tables("Structures1").Select("code='W9-4'").Single()("geometry").ToString.ToLower)
    End Sub

    ''' <summary>
    ''' True when any control on the dialog reads Yes once the ampersand mnemonic markers are
    ''' stripped, which tells a Yes/No question from a plain message.
    ''' </summary>
    Private Shared Function HasYes(d As Form) As Boolean
        Return AllControls(d).Any(Function(c) c.Text.Replace("&", "") = "Yes")
    End Function

    <Fact>
    Public Sub SelCondReturnsTheFilteredCodeAndNothingWhenNoneIsPicked()
        Dim api = StartApi()
        ' pick drives frmFindCond: it filters Code = text, applies, selects the first result if
        ' there is one, and presses Use. It then presses Close if the dialog is still visible, so
        ' the SelCond call can return into pickResult.
        Dim pick = Sub(text As String)
                       Answering(Sub(d)
                                     Dim f = CType(d, frmFindCond)
                                     f.cmb1.SelectedItem = "Code"
                                     f.cmb3.SelectedItem = "="
                                     f.TextBox1.Text = text
                                     f.btnApply.PerformClick()
                                     If f.dg1.Rows.Count > 0 Then f.dg1.Rows(0).Selected = True
                                     f.btnUse.PerformClick()
                                     If f.Visible Then f.btnClose.PerformClick()
                                 End Sub, Sub() pickResult = api.SelCond())
                   End Sub
        pick("MOON")
        Assert.Equal("MOON", pickResult)
        pick("NOSUCH")
        Assert.Equal("", pickResult)
    End Sub
    ''' <summary>
    ''' Holds the code returned by the latest SelCond call made through pick.
    ''' </summary>
    Private Shared pickResult As String

    ''' <summary>
    ''' Checks importing a structures settings file: the pole is added once, and importing the same
    ''' file again asks whether to replace it.
    ''' </summary>
    <Fact>
    Public Sub ImportingAv6PoleFileAddsThePoleAndADuplicateAsksToReplace()
        Dim api = StartApi()
        ' Numbered fields of one structure entry. The assertions map 3 to defLength (14), 22 to
        ' limitultimate (10) and 28 to remarks, and keys 26 and 27 are left out.
        Dim v As New Dictionary(Of Integer, String) From {
            {1, "W14-10"}, {2, "Timber 14 m 10 kN"}, {3, "14"}, {4, ""}, {5, "2"}, {6, "2"}, {7, "2"}, {8, "2"}, {9, "12"},
            {10, "wood"}, {11, "950"}, {12, "0"}, {13, "0"}, {14, "210"}, {15, "210"}, {16, "280"}, {17, "280"}, {18, "330"},
            {19, "330"}, {20, "345"}, {21, "345"}, {22, "10"}, {23, "5,10,10"}, {24, "10,10,10"}, {25, "50,50,50"},
            {28, "imported"}, {29, "y"}, {30, "Distribution"}, {31, "90"}, {32, "0"}}
        Dim pnw = Path.Combine(NewTempDir(), "poles.pnw")
        ' The file is a [general] section declaring a settings file with one structure, then a
        ' [structures] section of key=value lines, all separated by line feeds.
        File.WriteAllText(pnw, "[general]" & vbLf & "type=settingsFile" & vbLf & "structures=1" & vbLf & "[structures]" & vbLf &
                          String.Join(vbLf, v.Select(Function(kv) kv.Key & "=" & kv.Value)) & vbLf)
        ' Reads the saved file afresh on each call, so the rows reflect what the import wrote.
        Dim rows = Function() As DataRow()
                       Dim ds As New DataSet
                       ds.ReadXml(PnWDB)
                       Return ds.Tables("Structures1").Select("code='W14-10'")
                   End Function

        Dim seen = Answering(Sub(d) Press(d, "OK"), Sub() api.ImporttoDatabase(pnw))
        Assert.Equal(2, seen.Count)  ' "Import completed", "Data has been saved"
        Dim r = rows()
        Assert.Single(r)
        Assert.Equal(14.0, CDbl(r(0)("defLength")))
        Assert.Equal(10.0, CDbl(r(0)("limitultimate")))
        Assert.Equal("imported", r(0)("remarks"))

        ' On the second import the duplicate question is the dialog with Yes and gets No, so the
        ' existing pole stays and no second row appears.
        seen = Answering(Sub(d) Press(d, If(HasYes(d), "No", "OK")), Sub() api.ImporttoDatabase(pnw))
        Assert.Equal("Import|", seen(0).Substring(0, 7))
        Assert.Equal(3, seen.Count)  ' "replace?", "Import completed", "Data has been saved"
        Assert.Single(rows())
    End Sub

    ''' <summary>
    ''' Checks adding a conductor and a pole through the API, and that a pole naming an unknown
    ''' column is refused.
    ''' </summary>
    <Fact>
    Public Sub AddCondAndAddPoleSaveAndReloadAndAnUnknownColumnIsRefused()
        Dim api = StartApi()
        ' AddCond2DB takes an ordered Collection of 18 values, code first; the conductor count
        ' goes from 7 to 8 while the structures stay at 3.
        Dim cond As New Collection
        For Each x In {"SULTANA", "Sultana", "4/3/3.00 ACSR/GZ", "ACSR", "7", "3", "none", "0.195", "9", "79", "49.5", "0.0000193", "18.4", "False", "0.7", "0.004", "Distribution", "False"}
            cond.Add(x)
        Next
        api.AddCond2DB(cond)
        Assert.True(CondDB.Contains("SULTANA"))
        Assert.Equal(8, CondDB.Count)
        Assert.Equal(3, StructuresDB.Count)

        ' Poles are given by column name, and limitultimate comes back from StructuresDB as the
        ' single 4.0.
        Dim pole As New Dictionary(Of String, String) From {{"code", "W9.5-4"}, {"defLength", "9.5"}, {"defSunk1", "1.55"}, {"defHeight", "7.95"}, {"weightTotal", "380"}, {"limitultimate", "4"}}
        Assert.True(api.AddPole2DB(pole))
        Assert.True(StructuresDB.Contains("W9.5-4"))
        Assert.Equal(4.0F, CType(StructuresDB("W9.5-4"), StructParameters).limitultimate)

        ' ok starts True, so the False must come from AddPole2DB refusing the unknown column,
        ' after a message captioned API.
        Dim bad As New Dictionary(Of String, String) From {{"code", "X"}, {"nosuchcolumn", "1"}}
        Dim ok As Boolean = True
        Dim seen = Answering(Sub(d) Press(d, "OK"), Sub() ok = api.AddPole2DB(bad))
        Assert.False(ok)
        Assert.Contains(seen, Function(s) s.StartsWith("API|"))
    End Sub

    ''' <summary>
    ''' Checks the working set names read from the database, and that WorkingSetList gives Nothing
    ''' once PnWDB points at a missing file.
    ''' </summary>
    <Fact>
    Public Sub WorkingSetListGathersTheSetNamesAndIsNothingWithoutADatabase()
        Dim api = StartApi()
        Assert.Equal({"Distribution", "Subtransmission"}, api.WorkingSetList())
        PnWDB = Path.Combine(NewTempDir(), "none.xml")
        Assert.Null(api.WorkingSetList())
    End Sub

    <Fact>
    Public Sub IceComesFromIceDllAndAnUnknownConductorIsReported()
        Dim api = StartApi()
        api.Loading = "Heavy ice"
        api.PartialIce = 1
        ' The expected values treat 12.5 as a radial coat, so the diameter becomes 11.3 + 25 =
        ' 36.3. The mass adds π(11.3·12.5 + 12.5²) = 934.6 mm² times 900e-6, which is 0.268 +
        ' 0.841 = 1.109.
        Dim c = api.GetCondParams("BANANA")
        Assert.Equal(11.3F + 2 * 12.5F, c.Diam, 2)
        Assert.Equal(0.268 + Math.PI * (11.3 * 12.5 + 12.5 ^ 2) * 900 * 0.000001, c.Mass, 3)
        api.Loading = "None"
        Assert.Equal(11.3F, api.GetCondParams("BANANA").Diam)
        Assert.Equal({"Light ice", "Heavy ice"}, api.IceList())

        ' An unknown code raises a message captioned Load Conductors, and OK keeps it from
        ' blocking.
        Dim seen = Answering(Sub(d) Press(d, "OK"), Sub() api.GetCondParams("NOSUCH"))
        Assert.Contains(seen, Function(s) s.StartsWith("Load Conductors|"))
    End Sub

    <Fact>
    Public Sub TensionTableConvertsBothWaysAndRefusesANonNumber()
        Dim api = StartApi()
        ' table value = 1e6 * m * g / (8 * T): Banana 0.268 kg/m at 5 kN gives 65.7
        Assert.Equal("66", api.kN2Table(5, "BANANA"))
        ' Converting back, 66 gives 1e6 × 0.268 × 9.807 / (8 × 66) = 4977.8 N, or 4.978 kN. That
        ' is short of 5 because 65.7 was rounded up to 66.
        Assert.Equal(4.978F, api.TabletokN("66", "BANANA"), 3)
        Assert.True(api.TableValid("66"))
        ' Non-numeric and negative table entries are both invalid.
        Assert.False(api.TableValid("abc"))
        Assert.False(api.TableValid("-3"))
    End Sub

    <Fact>
    Public Sub SrfReducesLongSpansMoreAndAnUnknownRuleGivesNoReduction()
        Dim api = StartApi()
        ' The list is cast to Array for indexing; entry 0 is None and entry 2 is the rule tested
        ' below.
        Dim rules = CType(api.GetSRF_list(), Array)
        Assert.Equal("None", rules(0))
        Dim rule = CStr(rules(2))
        Dim shortSpan = api.GetSRF(rule, 50), longSpan = api.GetSRF(rule, 400)
        Assert.True(longSpan < shortSpan AndAlso shortSpan < 1)
        Assert.True(api.GetSRF(rule, 400, "tension") > longSpan)  ' the tension curve over a strain section
        ' An unknown rule gives a factor of exactly 1, meaning no reduction.
        Assert.Equal(1.0F, api.GetSRF("no such rule", 400))
    End Sub
End Class
