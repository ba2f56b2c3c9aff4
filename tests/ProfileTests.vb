Imports PnWAPI
Imports PnWAPI.clsPnWAPI
Imports Profile

''' <summary>020 Profile: the profile window as 007 opens it, on a copy of the shipped data.</summary>
Public Class ProfileTests

    ''' <summary>Starts the API as 007 does and opens the profile window as its Profile button does.</summary>
    Private Shared Function Open() As frmProfile
        Dim src = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SylaVia", "polesnwires")
        Dim dir = NewTempDir()
        For Each f In {"pnw.ini", "pnwdb.xml", "options.ini"}
            File.Copy(Path.Combine(src, f), Path.Combine(dir, f))
        Next
        clsPnWAPI.Options("polesnwiresinipath") = Path.Combine(dir, "pnw.ini")
        clsPnWAPI.Options("optionsinipath") = Path.Combine(dir, "options.ini")
        clsPnWAPI.Options("version_full") = "7.test"
        clsPnWAPI.Metric = True
        For Each c In {CondDB, CondDB_orig, clsPnWAPI.StructuresDB, StructuresDB_orig, SpeciesDB, PlantDB, ConstrDB}
            c.Clear()
        Next
        Dim api As New clsPnWAPI("blahblah")
        api.pPnWDB = Path.Combine(dir, "pnwdb.xml")
        api.LoadOpts()
        PNWCommon.ProfOpen = True
        Dim frm As New frmProfile
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>Types one row into a grid's new row, cell by cell, and commits it as a user does.</summary>
    Private Shared Sub TypeRow(dg As DataGridView, values As Dictionary(Of String, Object))
        Dim r = dg.NewRowIndex
        For Each kv In values
            dg.CurrentCell = dg(kv.Key, r)
            dg.BeginEdit(False)
            dg.CurrentCell.Value = kv.Value
            dg.EndEdit()
            r = dg.CurrentCell.RowIndex
        Next
        dg.CurrentCell = dg(dg.CurrentCell.ColumnIndex, dg.NewRowIndex)
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub Explore()
        Dim frm = Open()
        Dim seen = Answering(Sub(d) Press(d, "OK"), Sub() frm.NewToolStripMenuItem.PerformClick())
        Console.WriteLine(String.Join(vbLf, seen))
        seen = Answering(Sub(d) Press(d, "OK"), Sub()
                                                    frm.ManualEntryToolStripMenuItem.PerformClick()
                                                    Dim g = Application.OpenForms.OfType(Of frmGround)().Single()
                                                    Console.WriteLine(String.Join(",", g.dg1.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.Name & ":" & c.Visible)))
                                                    For Each pt In {(0, 10), (100, 12), (200, 8), (300, 9)}
                                                        TypeRow(g.dg1, New Dictionary(Of String, Object) From {{"Chainage", pt.Item1}, {"Level", pt.Item2}})
                                                    Next
                                                End Sub)
        Console.WriteLine(String.Join(vbLf, seen))
        For Each r As DataRow In modProfile.dt_gnd.Rows
            Console.WriteLine(String.Join(";", r.ItemArray))
        Next
        frm.Close()
    End Sub
End Class
