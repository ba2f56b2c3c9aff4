Imports System.Globalization
Imports System.Reflection
Imports PnWAPI

''' <summary>The ground-profile import plug-ins (009, 012, 016, 017), loaded and called as 020's LoadGnd does.</summary>
Public Class GroundImportTests

    ''' <summary>Loads out/dll by file, finds the type implementing PnWAPI.Interfaces.GroundImport and calls
    ''' GndImp; a file dialog is given <paramref name="file"/>, any other window gets the named text boxes
    ''' set and radio buttons checked, then OK. <paramref name="seen"/> gets each message box as "title|text".</summary>
    Private Shared Function Import(dll As String, file As String, seen As List(Of String), Optional fields As Dictionary(Of String, String) = Nothing) As Collection
        ' The plug-in DLL is loaded from the folder of this test assembly, so it has to sit beside
        ' it.
        Dim asm = Assembly.LoadFile(Path.Combine(Path.GetDirectoryName(GetType(GroundImportTests).Assembly.Location), dll))
        ' The first type that has an interface with this full name is taken; the match is by name,
        ' not by type identity.
        Dim t = asm.GetTypes().First(Function(x) x.GetInterfaces().Any(Function(i) i.FullName = "PnWAPI.Interfaces.GroundImport"))
        Dim plugin = Activator.CreateInstance(t)
        Dim result As Object = Nothing
        ' Cleared first, so after each call seen holds only the messages raised by that call.
        seen.Clear()
        Answering(Sub(d)
                      ' Only a plain ComboBox, not a derived type, with the editable DropDown
                      ' style counts as the file name box.
                      Dim name = AllControls(d).OfType(Of ComboBox)().FirstOrDefault(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
                      ' A window with an Open button and such a box is treated as the file dialog;
                      ' it gets the path and Open, and skips the field handling below.
                      If AllControls(d).Any(Function(c) TypeOf c Is Button AndAlso c.Text.Replace("&", "") = "Open") AndAlso name IsNot Nothing Then
                          name.Text = file
                          Press(d, "Open")
                          Return
                      End If
                      ' Windows without message text are not recorded, but they still get their
                      ' fields set and OK pressed.
                      If MessageText(d) IsNot Nothing Then seen.Add(d.Text & "|" & MessageText(d))
                      For Each c In AllControls(d).Where(Function(x) fields IsNot Nothing AndAlso fields.ContainsKey(x.Name))
                          ' For a radio button the dictionary value is ignored; being named is
                          ' enough to check it.
                          If TypeOf c Is RadioButton Then CType(c, RadioButton).Checked = True Else c.Text = fields(c.Name)
                      Next
                      Press(d, "OK")
                  End Sub, Sub() result = t.GetMethod("GndImp").Invoke(plugin, Nothing))
        ' A Nothing result stays Nothing, which the refusal checks assert on.
        Return DirectCast(result, Collection)
    End Function

    ''' <summary>The named columns of each row, comma-separated, rows joined by "|".</summary>
    Private Shared Function Rows(dt As DataTable, ParamArray cols() As String) As String
        ' Single and Double values print with up to three decimals in the invariant culture, so
        ' 10.5357 gives 10.536 and 9.0 gives 9; any other value uses ToString.
        Return String.Join("|", dt.Rows.Cast(Of DataRow)().Select(Function(r) String.Join(",", cols.Select(Function(c) If(TypeOf r(c) Is Single OrElse TypeOf r(c) Is Double, CDbl(r(c)).ToString("0.###", CultureInfo.InvariantCulture), r(c).ToString())))))
    End Function

    ''' <summary>An ASCII DXF of the given version: entities as "TYPE|layer|code|value|code|value...".</summary>
    Private Shared Function Dxf(file As String, ver As String, ParamArray ents() As String) As String
        ' Each group code and its value sit on their own lines; the header carries only $ACADVER,
        ' the version the refusal tests vary.
        Dim sb As New Text.StringBuilder("0" & vbCrLf & "SECTION" & vbCrLf & "2" & vbCrLf & "HEADER" & vbCrLf & "9" & vbCrLf & "$ACADVER" & vbCrLf & "1" & vbCrLf & ver & vbCrLf & "0" & vbCrLf & "ENDSEC" & vbCrLf & "0" & vbCrLf & "SECTION" & vbCrLf & "2" & vbCrLf & "ENTITIES" & vbCrLf)
        For Each e In ents
            Dim p = e.Split("|"c)
            ' Every entity opens with group 0 for its type and group 8 for its layer; the
            ' remaining fields are written as given, alternating code and value.
            sb.Append("0" & vbCrLf & p(0) & vbCrLf & "8" & vbCrLf & p(1) & vbCrLf)
            For i = 2 To p.Length - 1
                sb.Append(p(i) & vbCrLf)
            Next
        Next
        ' This closing tail is exactly the text that the truncation steps later remove.
        IO.File.WriteAllText(file, sb.Append("0" & vbCrLf & "ENDSEC" & vbCrLf & "0" & vbCrLf & "EOF" & vbCrLf).ToString())
        Return file
    End Function

    Private Shared Sub Put(c As Collection, key As String, v As Object)
        ' Collection.Add throws on a key that is already present, and these library collections
        ' are shared between tests, so an existing entry is dropped first.
        If c.Contains(key) Then c.Remove(key)
        c.Add(v, key)
    End Sub

    <Fact>
    Public Sub MiviViaReadsGroundPolesConstructionsAndSegmentsAndRefusesAWorkbookWithoutGroundline()
        ' These are the library entries the sheet names: STR11 gives P2 its defaults of 9.5 high
        ' and 1.5 sunk, and CON1 and CON2 give attachment heights and voltages.
        Put(clsPnWAPI.StructuresDB_orig, "STR11", New clsPnWAPI.StructParameters With {.code = "STR11", .defLength = 11, .defHeight = 9.5, .defSunk1 = 1.5})
        Put(clsPnWAPI.ConstrDB, "CON1", New clsPnWAPI.aConstr With {.code = "CON1", .attachHt = "9.5", .attachOutreach = "0.6", .nomVoltLL = 11})
        Put(clsPnWAPI.ConstrDB, "CON2", New clsPnWAPI.aConstr With {.code = "CON2", .attachHt = "8", .attachOutreach = "0", .nomVoltLL = 0.4})
        Put(clsPnWAPI.CondDB, "COND1", New clsPnWAPI.CondParameters)
        Dim dir = NewTempDir(), seen As New List(Of String)
        ' The fourth groundline row has no coordinates, and the segments sheet lists the three
        ' poles of one strain section after its conductor row.
        Dim f = Workbook(Path.Combine(dir, "route.xlsx"),
            "groundline", {"E|N|Z|ID|Struct|Rem|Ht|Sunk|Constr|AttHt|Out|Orient",
                           "100|200|50.5|P1|STR11|||1.8|CON1|9.5", "103|204|51", "103|210|52|P2|STR11||||CON1|9.5",
                           "||||||||CON2|8", "109|218|53|P3|STR11|||2|CON1|9.5"},
            "segments", {"Cond|N|CBL|kN|Table|Temps|Pole|Constr|AttHt", "COND1|3|20|||5,15,50|P1|CON1|9.5",
                         "||||||P2|CON1|9.5", "||||||P3|CON1|9.5"})
        Dim c = Import("import_miviVia.dll", f, seen)
        Assert.Empty(seen)
        ' Six tables come back, indexed from 1: ground, poles, strain sections, attachments,
        ' temperatures and constructions.
        Assert.Equal(6, c.Count)
        ' chainage = running plan distance: 5, then 6, then 10
        Assert.Equal("0,50.5,100,200|5,51,103,204|11,52,103,210|21,53,109,218", Rows(c(1), "Chainage", "Level", "Easting", "Northing"))
        ' height above ground = library length - sinking depth, or the library's defaults without one
        Assert.Equal("P1,0,9.2,11,1.8|P2,11,9.5,11,1.5|P3,21,9,11,2", Rows(c(2), "ID", "Distance", "HeightAG", "Length", "Sunk"))
        ' MES of spans 11 and 10 = sqrt((11^3 + 10^3) / 21)
        Assert.Equal("SS1,COND1,3,20,%CBL,10.536", Rows(c(3), "StrainSect", "Conductor", "numconds", "Tension", "TensionUnits", "MES"))
        ' Each pole gets one attachment row from the segments sheet, with CON1 at 9.5 and the
        ' pole's chainage.
        Assert.Equal("P1,0,9.5,CON1 (0)|P2,11,9.5,CON1 (1)|P3,21,9.5,CON1 (3)", Rows(c(4), "id", "chain", "attht", "constr"))
        ' The Temps cell 5,15,50 is split into one labelled row per temperature.
        Assert.Equal("Temp1,5|Temp2,15|Temp3,50", Rows(c(5), "label", "temp"))
        ' the row without coordinates adds its construction to the pole above
        Assert.Equal("P1,CON1,9.5,11|P2,CON1,9.5,11|P2,CON2,8,0.4|P3,CON1,9.5,11", Rows(c(6), "pole", "code", "attht", "voltage"))

        ' This workbook's only sheet is not named groundline.
        f = Workbook(Path.Combine(dir, "nogl.xlsx"), "Sheet1", {"E|N|Z", "1|2|3"})
        ' The import returns Nothing rather than a partial collection and reports the reason in a
        ' message box.
        Assert.Null(Import("import_miviVia.dll", f, seen))
        Assert.Contains(seen, Function(s) s.StartsWith("Importing|Error loading groundline"))
    End Sub

    <Fact>
    Public Sub ImportENEReadsAWorkbookATabFileAndADxfAndRefusesANewerDxf()
        Put(clsPnWAPI.CondDB, "COND1", New clsPnWAPI.CondParameters)
        Dim dir = NewTempDir(), seen As New List(Of String)
        ' Pole rows give a height with a length, a height with a sunk depth, or a height alone;
        ' there are no construction columns.
        Dim f = Workbook(Path.Combine(dir, "ene.xlsx"),
            "groundline", {"E|N|Z|ID|Ht|Len|Sunk", "100|200|50|P1|9|10.5", "103|204|51|P2|8||2", "103|210|52|P3|10"},
            "segments", {"Cond|N|CBL|kN|Table|Temps|Pole|AttHt", "COND1|3|25|||10,20|P1|9", "||||||P2|8", "||||||P3|9.5"})
        Dim c = Import("import_ENE_excel.dll", f, seen)
        Assert.Empty(seen)
        ' The result is the same set of tables as the MiviVia import, without the constructions
        ' table.
        Assert.Equal(5, c.Count)
        ' (100,200) to (103,204) is 5, then 6 more to (103,210), giving 11.
        Assert.Equal("0,50|5,51|11,52", Rows(c(1), "Chainage", "Level"))
        ' sunk = length - height; length = height + sunk; neither: not sunk
        Assert.Equal("P1,0,9,10.5,1.5|P2,5,8,10,2|P3,11,10,10,0", Rows(c(2), "ID", "Distance", "HeightAG", "Length", "Sunk"))
        ' The two spans, 5 and 6, give MES sqrt((125 + 216) / 11) = sqrt(31) = 5.568.
        Assert.Equal("SS1,COND1,3,25,%CBL,5.568", Rows(c(3), "StrainSect", "Conductor", "numconds", "Tension", "TensionUnits", "MES"))
        ' Attachment heights come straight from the AttHt column, at each pole's chainage.
        Assert.Equal("P1,0,9|P2,5,8|P3,11,9.5", Rows(c(4), "id", "chain", "attht"))
        Assert.Equal("Temp1,10|Temp2,20", Rows(c(5), "label", "temp"))

        f = Path.Combine(dir, "points.txt")
        ' This is a tab-separated text file with a header row; its last point has no pole fields.
        File.WriteAllText(f, String.Join(vbCrLf, "X" & vbTab & "Y" & vbTab & "Z" & vbTab & "ID" & vbTab & "Ht" & vbTab & "Len",
                                         "0" & vbTab & "0" & vbTab & "10" & vbTab & "P1" & vbTab & "9" & vbTab & "11",
                                         "30" & vbTab & "40" & vbTab & "12" & vbTab & "P2" & vbTab & "10" & vbTab & "",
                                         "30" & vbTab & "100" & vbTab & "11") & vbCrLf)
        ' The same plug-in reads whichever kind of file it is given, here the text file.
        c = Import("import_ENE_excel.dll", f, seen)
        ' Chainage comes from plan X and Y: (0,0) to (30,40) is 50, then 60 more to (30,100),
        ' giving 110.
        Assert.Equal("0,10|50,12|110,11", Rows(c(1), "Chainage", "Level"))
        ' Only rows with an ID become poles: P1 has sunk 11 - 9 = 2, and P2's empty length gives
        ' length 10 and sunk 0.
        Assert.Equal("P1,0,9,11,2|P2,50,10,10,0", Rows(c(2), "ID", "Distance", "HeightAG", "Length", "Sunk"))

        ' an R12 3-D polyline on layer pnwground (any case): its vertices only (its own point is 0,0,0), plan chainage, level from z
        f = Dxf(Path.Combine(dir, "gnd.dxf"), "AC1009", "POLYLINE|PNWGROUND|66|1|10|0.0|20|0.0|30|0.0|70|8",
                "VERTEX|PNWGROUND|10|500.0|20|300.0|30|20.0", "VERTEX|PNWGROUND|10|506.0|20|308.0|30|21.5",
                "VERTEX|PNWGROUND|10|506.0|20|320.0|30|19.0", "VERTEX|other|10|0|20|0|30|0", "SEQEND|PNWGROUND")
        c = Import("import_ENE_excel.dll", f, seen)
        ' The vertex on layer other is skipped; (500,300) to (506,308) is 10, then 12 more to
        ' (506,320), giving 22.
        Assert.Equal("0,20,500,300|10,21.5,506,308|22,19,506,320", Rows(c(1), "Chainage", "Level", "Easting", "Northing"))
        ' the same drawing saved as 2000 (AC1015), and cut short before its ENDSEC
        File.WriteAllText(f, File.ReadAllText(f).Replace("AC1009", "AC1015"))
        Assert.Equal("0,20|10,21.5|22,19", Rows(Import("import_ENE_excel.dll", f, seen)(1), "Chainage", "Level"))
        ' With the ENDSEC and EOF tail removed, the same three points are still read.
        File.WriteAllText(f, File.ReadAllText(f).Replace("0" & vbCrLf & "ENDSEC" & vbCrLf & "0" & vbCrLf & "EOF" & vbCrLf, ""))
        Assert.Equal("0,20|10,21.5|22,19", Rows(Import("import_ENE_excel.dll", f, seen)(1), "Chainage", "Level"))

        ' AC1027 is refused, while AC1009 and AC1015 above were read.
        Assert.Null(Import("import_ENE_excel.dll", Dxf(Path.Combine(dir, "new.dxf"), "AC1027", "VERTEX|pnwground|10|1|20|1|30|1"), seen))
        Assert.Contains(seen, Function(s) s.StartsWith("Import DXF|Not a valid DXF version"))
    End Sub

    <Fact>
    Public Sub GndDxfReadsGroundPolylinesAndPolesFromTheSettingsDialogAndRefusesANewerDxf()
        Dim dir = NewTempDir(), seen As New List(Of String)
        ' The ground is two LWPOLYLINEs that share the point (1500,104), plus an R12 POLYLINE; the
        ' poles are vertical LINEs with TEXT labels, and there is one sloping line.
        Dim f = Dxf(Path.Combine(dir, "profile.dxf"), "AC1015",
                    "LWPOLYLINE|Ground|90|3|70|0|10|1000.0|20|100.0|10|1200.0|20|110.0|10|1500.0|20|104.0",
                    "LWPOLYLINE|Ground|90|2|70|0|10|1500.0|20|104.0|10|1800.0|20|96.0",
                    "POLYLINE|Ground|66|1|10|0.0|20|0.0|30|0.0", "VERTEX|Ground|10|2000.0|20|100.0|30|0.0", "SEQEND|Ground",
                    "TEXT|Poles|10|1000.0|20|130.0|40|2.5|1|P1", "TEXT|Poles|10|1500.0|20|130.0|40|2.5|1|P2",
                    "LINE|Poles|10|1000.0|20|100.0|11|1000.0|21|124.0", "LINE|Poles|10|1500.0|20|104.0|11|1500.0|21|126.0",
                    "LINE|Poles|10|1800.0|20|96.0|11|1800.0|21|116.0", "LINE|Poles|10|1100.0|20|100.0|11|1200.0|21|120.0")
        ' The layer names here are lower case while the drawing's are capitalised, so the layer
        ' match ignores case.
        Dim settings As New Dictionary(Of String, String) From {{"txtFile", f}, {"txtGndLayer", "ground"}, {"txtPoleLayer", "poles"}, {"txtRelX", "10"}, {"txtRelY", "2"}}
        ' No file dialog appears; the path reaches the plug-in through txtFile in the settings
        ' window.
        Dim c = Import("import_gndDXF.dll", Nothing, seen, settings)
        ' Pole heights are line lengths divided by 2: 124 - 100 = 24 gives 12, 22 gives 11 and 20
        ' gives 10; the line from (1100,100) to (1200,120) is not vertical and is dropped.
        Assert.Equal(3, c.Count)
        ' relative to the first ground point, x / 10 and y / 2; the second polyline repeats the joint; an R12 polyline gives its vertices
        Assert.Equal("0,0|20,5|50,2|50,2|80,-2|100,0", Rows(c(1), "Chainage", "Level"))
        ' vertical lines only; a pole takes the label at its x, else Auto + its number
        Assert.Equal("P1,0,12|P2,50,11|Auto3,80,10", Rows(c(2), "ID", "Distance", "HeightAG"))
        ' cut short before its ENDSEC: read to the end of the file
        File.WriteAllText(f, File.ReadAllText(f).Replace("0" & vbCrLf & "ENDSEC" & vbCrLf & "0" & vbCrLf & "EOF" & vbCrLf, ""))
        Assert.Equal("0,0|20,5|50,2|50,2|80,-2|100,0", Rows(Import("import_gndDXF.dll", Nothing, seen, settings)(1), "Chainage", "Level"))

        ' This plug-in also refuses the newer version, given through the same settings.
        settings("txtFile") = Dxf(Path.Combine(dir, "new.dxf"), "AC1027", "LINE|Ground|10|0|20|0|11|1|21|1")
        Assert.Null(Import("import_gndDXF.dll", Nothing, seen, settings))
        Assert.Contains(seen, Function(s) s.StartsWith("Import DXF|Not a valid DXF version"))
    End Sub

    <Fact>
    Public Sub ImportDBIReadsReadingsWithEachInclinationReferenceAndRefusesAnInclinationOutOfRange()
        Dim dir = NewTempDir(), seen As New List(Of String)
        ' from horizontal, each reading from the previous point: chainage grows by the slope distance
        Dim f = Workbook(Path.Combine(dir, "dbi.xlsx"), "groundline", {"Dist|Bearing|Incl|ID|Ht|Len|Sunk", "10|90|30|P1|9|11", "20|0|0", "5|370|-10|P2|8||1.5"})
        ' The radio buttons are named only so that they get checked: traverse readings, with
        ' inclination from horizontal.
        Dim c = Import("import_DBI.dll", f, seen, New Dictionary(Of String, String) From {{"rbTraverse", ""}, {"rbHorizontal", ""}})
        Assert.Equal(3, c.Count)
        ' 10 at 30 degrees up gives level 10 sin 30 = 5 and plan distance 8.66; bearing 90 moves
        ' northing, 0 moves easting and 370 acts as 10, so 5 at -10 adds -0.87 level, 4.85 easting
        ' and 0.86 northing.
        Assert.Equal("0,0,0,0|10,5,0,8.66|30,5,20,8.66|35,4.13,24.85,9.52", Rows(c(1), "Chainage", "Level", "Easting", "Northing"))
        ' P1 sits on the second point at chainage 10 with sunk 11 - 9 = 2; P2 has length 8 + 1.5 =
        ' 9.5.
        Assert.Equal("P1,10,9,11,2|P2,35,8,9.5,1.5", Rows(c(2), "ID", "Distance", "HeightAG", "Length", "Sunk"))

        ' from vertical (90 = level), all from one station at the first point: chainage is the 3-D distance between points
        f = Workbook(Path.Combine(dir, "dbi2.xlsx"), "groundline", {"Dist|Bearing|Incl", "10|90|120", "20|0|90", "5|10|80"})
        ' Here every reading is taken from the origin.
        c = Import("import_DBI.dll", f, seen, New Dictionary(Of String, String) From {{"rbOneStation", ""}, {"rbVertical", ""}})
        ' 120 from vertical gives the same point as 30 from horizontal above; (0,8.66,5) to
        ' (20,0,0) is sqrt(500) = 22.36, giving 32.36, and the last reading, 5 at 80, lies 0.87
        ' below the station.
        Assert.Equal("0,0,0,0|10,5,0,8.66|32.36,0,20,0|47.56,-0.87,4.85,0.86", Rows(c(1), "Chainage", "Level", "Easting", "Northing"))

        ' Read as from horizontal, the second sheet's inclination of 120 is out of range, so
        ' nothing is returned.
        Assert.Null(Import("import_DBI.dll", f, seen, New Dictionary(Of String, String) From {{"rbHorizontal", ""}}))
        Assert.Contains(seen, Function(s) s.StartsWith("Importing|Inclination angle must be between -90 and 90 degrees"))
    End Sub
End Class
