Option Compare Text
Imports System.Xml

Public Class frmCondLibrary
    ''' <summary>
    ''' Holds every library table read from the XML, plus the US wire file table when bUseStress is
    ''' set. All grid edits go into this set, and FormClosing saves it as a whole.
    ''' </summary>
    Private ds As New DataSet
    ''' <summary>
    ''' Becomes True once the grid has been unlocked or an attachment edit has been written back. It
    ''' is not cleared by re-locking, so FormClosing still offers to save those edits.
    ''' </summary>
    Private HasBeenUnlocked As Boolean
    ''' <summary>
    ''' Two lookups over the parallel arrays below. Tbls is keyed by the actual table name and
    ''' returns the display name; Tbls2 does the reverse. VB Collection keys ignore case.
    ''' </summary>
    Private Tbls As New Collection, Tbls2 As New Collection
    ''' <summary>
    ''' Parallel to tables_display: the entry at each index names the same table. The pairing is not
    ''' by name, e.g. display "Poles" binds table "Structures1" and display "Species" binds table
    ''' "Poles".
    ''' </summary>
    Private tables_actual() As String = {"CONDUCT", "Structures1", "Poles", "PoleMountedPlant", "Constructions", "SoilConditions", "wirefiles"}
    Private tables_display() As String = {"Conductors", "Poles", "Species", "Plant", "Constructions", "Soil Conditions", "US wire files"}
    ''' <summary>
    ''' File name joined to the directory of the polesnwiresinipath option to locate the US wire
    ''' file table.
    ''' </summary>
    Private Const StressStrainFilename As String = "wirefilesdata.xml"
    ''' <summary>
    ''' Stays empty unless the stress option loads the US wire file table. It is passed to
    ''' SaveTablestoXML whatever its value.
    ''' </summary>
    Private USfilename As String = ""
    ''' <summary>
    ''' Counts down the rows still to be deleted in a multi-row delete, so the confirmation is asked
    ''' once per batch.
    ''' </summary>
    Private selectedRowCount As Short = 0
    ''' <summary>
    ''' Answer to the delete confirmation, kept between UserDeletingRow calls so every row of one
    ''' batch gets the same answer.
    ''' </summary>
    Private iRet As MsgBoxResult
    ''' <summary>
    ''' Closing is never cancelled here. The save prompt appears only when the data set has pending
    ''' changes and editing was enabled at some point, so changes made while still locked are not
    ''' offered for saving.
    ''' </summary>
    Private Sub frmCondLibrary_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If ds.HasChanges() And HasBeenUnlocked Then
            Select Case MsgBox("Do you want to save changes?", vbYesNo, "Databases")
                Case vbYes
                    SaveTablestoXML(ds, USfilename)
                    MsgBox("Data has been saved. You will need to restart the program" & vbNewLine &
                           "in order to use the updated data", vbInformation, "Databases")
                Case vbNo
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Resetting the text raises TextChanged. LoadaTable ignores the placeholder, so the table
    ''' already shown stays in the grid.
    ''' </summary>
    Private Sub frmCondLibrary_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        ToolStripComboBox1.Text = "Choose Table to display..."
    End Sub
    ''' <summary>
    ''' Reads the library XML into ds, then fills the table chooser. Setting SelectedIndex to 0
    ''' raises TextChanged, but LoadaTable ignores the placeholder text, so the grid stays empty
    ''' until the user picks a table.
    ''' </summary>
    Private Sub frmCondLibrary_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim t As DataTable
        Try
            ' PnWDB is used as the source to read, and the whole XML is loaded in one pass into
            ' ds, one DataTable per element set.
            Using reader As XmlReader = XmlReader.Create(clsPnWAPI.PnWDB, New XmlReaderSettings)
                ds.ReadXml(reader)
            End Using

            ToolStripComboBox1.Items.Add("Choose Table to display...")
            ' Both arrays must be the same length and hold no repeats, or Collection.Add throws on
            ' a duplicate key and loading stops in the catch below.
            For i As Integer = 0 To tables_actual.Length - 1
                Tbls.Add(tables_display(i), tables_actual(i))
                Tbls2.Add(tables_actual(i), tables_display(i))
            Next
            ToolStripComboBox1.SelectedIndex = 0
            ' Only tables that exist in the XML and are known in tables_actual become choices, in
            ' the order the data set holds them. The array Contains here is an exact,
            ' case-sensitive match.
            For Each t In ds.Tables
                If tables_actual.Contains(t.TableName) Then ToolStripComboBox1.Items.Add(Tbls(t.TableName))
            Next
            Icon = mFormIcon()
            SetFonts(Me)
            ' The wire file table is read separately and renamed "wirefiles", so that Tbls2("US
            ' wire files") resolves to it in LoadaTable.
            If bUseStress Then
                ToolStripComboBox1.Items.Add("US wire files")
                USfilename = IO.Path.GetDirectoryName(clsPnWAPI.Options("polesnwiresinipath"))
                USfilename &= "\" & StressStrainFilename
                t = New DataTable
                ' DataTable.ReadXml needs the file to carry its own schema. A failure here reaches
                ' the catch, and the wire file table is not added.
                t.ReadXml(USfilename)
                t.TableName = "wirefiles"
                ds.Tables.Add(t)
            End If
        Catch ex As Exception
            MsgBox("load" & vbNewLine & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Walks the control tree recursively: container types are descended into, and every other
    ''' control gets the message-box font family at its current size. TabPage derives from Panel, so
    ''' pages inside a TabControl are also descended into. Parental is late-bound, so any object
    ''' exposing Controls is accepted.
    ''' </summary>
    Private Sub SetFonts(ByVal Parental As Object)
        Dim sz As Single
        For Each c In Parental.Controls
            If TypeOf c Is GroupBox Or TypeOf c Is Panel Or TypeOf c Is TabControl Then
                SetFonts(c)
            Else
                ' Late-bound access to font throws for controls without such a property; the error
                ' is swallowed so the walk carries on.
                Try
                    sz = c.font.size
                    c.font = New Font(SystemFonts.MessageBoxFont.FontFamily.Name, sz)
                Catch ex As Exception
                End Try
            End If
        Next
    End Sub
    ''' <summary>
    ''' Rebinds the grid to the chosen table and relabels it. Each table has a list of column name
    ''' to header text, entries are hidden that the app keeps but does not show, and boolean fields
    ''' are given checkbox columns. Every table opens read-only, so edits need Unlock again.
    ''' </summary>
    Private Sub LoadaTable()
        Dim h As String
        Dim struName, struName2 As String
        Dim col As DataGridViewCheckBoxColumn, col2 As DataGridViewButtonColumn
        Dim colorig As DataGridViewColumn
        Dim c As Collection
        Dim i As Short
        Try
            h = ToolStripComboBox1.SelectedItem
            ' Exact, case-sensitive match against the display names, so the placeholder or any
            ' other text leaves the grid as it is.
            If tables_display.Contains(h) Then
                c = New Collection
                ' Clearing the source, rows and columns first drops the checkbox and button
                ' columns added for the previous table. Without it they would pile up or point at
                ' fields the new table lacks.
                dgConds.DataSource = Nothing
                dgConds.Rows.Clear()
                dgConds.Columns.Clear()
                dgConds.DataSource = ds.Tables(Tbls2(h))
                dgConds.ReadOnly = True
                UnlockToolStripMenuItem.Text = "Unlock"
                dgConds.AllowUserToDeleteRows = False
                dgConds.AllowUserToAddRows = False
                struName = h
                ' Option Compare Text makes these cases case-insensitive, so "conductors" matches
                ' the display name "Conductors", and "us wire files" matches "US wire files".
                Select Case struName
                    Case "conductors"
                        c.Clear() 'make sure we're not carrying on from earlier
                        ' Both branches map the same stored column names; only the header text and
                        ' units line change. The values themselves are shown as stored and not
                        ' converted here.
                        If clsPnWAPI.Metric Then
                            c.Add("Code", "Code")
                            c.Add("Name 1", "Name1")
                            c.Add("Name 2", "Name2")
                            c.Add("Material", "Material")
                            c.Add("No. Strands", "Strands")
                            c.Add("Strand Diam mm", "StrDia_mm") 'some renaming necessary
                            c.Add("Insulation", "Insulation")
                            c.Add("Mass kg/m", "Mass_kg_m")
                            c.Add("Nom. Diam mm", "NomDia_mm")
                            c.Add("Mod Elast. Gpa", "ModElast_Gpa")
                            c.Add("CSA mm²", "CSA_mm2")
                            c.Add("Exp. Coeff/°C", "ExpCoeff__C") 'text changed
                            c.Add("CBL kN", "CBL_kN") 'text changed
                            c.Add("Favourite", "Favourite")
                            c.Add("Resistance", "Resistance")
                            c.Add("Temp Coeff", "TempCoef")
                            c.Add("Set Name", "setName")
                            c.Add("Stay wire", "stayWire")
                            c.Add("Bundled", "bundled")
                            c.Add("Drag Coefficient", "drag")
                            txtstrip1.Text = "Units: Length:meters; Diameter:mm; Mass:kg; Strength:kN"
                        Else
                            c.Add("Code", "Code")
                            c.Add("Name 1", "Name1")
                            c.Add("Name 2", "Name2")
                            c.Add("Material", "Material")
                            c.Add("No. Strands", "Strands")
                            c.Add("Strand Diam in", "StrDia_mm") 'some renaming necessary
                            c.Add("Insulation", "Insulation")
                            c.Add("Mass lb/1000ft", "Mass_kg_m")
                            c.Add("Nom. Diam in", "NomDia_mm")
                            c.Add("Mod Elast. lbs", "ModElast_Gpa")
                            c.Add("CSA in²", "CSA_mm2")
                            c.Add("Exp. Coeff/°F", "ExpCoeff__C") 'text changed
                            c.Add("RBS lb", "CBL_kN") 'text changed
                            c.Add("Favourite", "Favourite")
                            c.Add("Resistance", "Resistance")
                            c.Add("Temp Coeff", "TempCoef")
                            c.Add("Set Name", "setName")
                            c.Add("Stay wire", "stayWire")
                            c.Add("Bundled", "bundled")
                            c.Add("Drag Coefficient", "drag")
                            txtstrip1.Text = "Units: Length:ft; Diameter:in; Strength:lb"
                        End If
                        ' Every conductor column must have an entry in c, because c(name) throws
                        ' on a missing key. The error ends the method in the outer catch, with the
                        ' later columns left unlabelled.
                        For i = 0 To dgConds.Columns.Count - 1
                            colorig = dgConds.Columns(i)
                            colorig.HeaderText = CStr(c(dgConds.Columns(i).Name))
                            ' Compares the new header text case-insensitively, so "Favourite",
                            ' "Stay wire" and "Bundled" hide the raw columns that are replaced by
                            ' checkboxes below.
                            Select Case colorig.HeaderText
                                Case Is = "favourite", "stay wire", "bundled"
                                    colorig.Visible = False
                            End Select
                        Next i

                        ' The checkbox binds the same field as the hidden raw column and is placed
                        ' one position after it, so it takes the raw column's place on screen.
                        col = New DataGridViewCheckBoxColumn
                        With col
                            .DataPropertyName = "favourite" 'u/s collection
                            .HeaderText = "Favourite"
                            .Width = 70
                            .Name = "fav"
                            .DisplayIndex = dgConds.Columns("favourite").DisplayIndex + 1
                        End With
                        dgConds.Columns.Add(col)
                        col = New DataGridViewCheckBoxColumn
                        With col
                            .DataPropertyName = "staywire" 'u/s collection
                            .HeaderText = "Stay wire"
                            .Width = 70
                            .Name = "stayw"
                            .DisplayIndex = dgConds.Columns("staywire").DisplayIndex + 1
                        End With
                        dgConds.Columns.Add(col)
                        col = New DataGridViewCheckBoxColumn
                        With col
                            .DataPropertyName = "bundled" 'u/s collection
                            .HeaderText = "Bundled"
                            .Width = 70
                            .Name = "bund"
                            .DisplayIndex = dgConds.Columns("bundled").DisplayIndex + 1
                        End With
                        dgConds.Columns.Add(col)

                    Case "poles"
                        c.Clear()
                        c.Add("Code", "code")
                        c.Add("Description", "description")
                        c.Add("Length", "defLength")
                        c.Add("soilType", "soilType")
                        c.Add("Default Sinking", "defSunk1") 'may need to remove these cols
                        c.Add("defSunk2", "defSunk2")
                        c.Add("defSunk3", "defSunk3")
                        c.Add("defSunk4", "defSunk4")
                        c.Add("Default Height", "defHeight")
                        c.Add("Material", "material")
                        c.Add("Weight", "weightTotal")
                        c.Add("widthLong", "widthLong")
                        c.Add("widthTrans", "widthTrans")
                        c.Add("Diameter: tip", "diamTipLong")
                        c.Add("Diameter: tip transverse", "diamTipTrans")
                        c.Add("Diameter: average", "diamAvLong")
                        c.Add("Diameter: ave transverse", "diamAvTrans")
                        c.Add("Diameter: groundline", "diamGLLong")
                        c.Add("Diameter: groundline transverse", "diamGLTrans")
                        c.Add("Diameter: butt", "diamButtLong")
                        c.Add("Diameter: butt transverse", "diamButtTrans")
                        c.Add("Strength: transverse", "limitultimatetrans")
                        c.Add("limitDownload", "limitDownload")
                        c.Add("limitTorsional", "limitTorsional")
                        c.Add("limitUplift", "limitUplift")
                        c.Add("Strength: no wind", "limitnowind")
                        c.Add("Strength: wind 1", "limitwind1")
                        c.Add("Strength: wind 2", "limitwind2")
                        c.Add("Strength: ultimate", "limitultimate")
                        c.Add("Strength: vertical", "limitdownult")
                        c.Add("Favourite", "Favourite")
                        c.Add("Set Name", "setName")
                        c.Add("maxDevAngle", "maxDevAngle")
                        c.Add("Geometry", "geometry") '20170310
                        ' Unlike the conductor branch, columns missing from c keep their own names
                        ' here instead of throwing.
                        For Each colorig In dgConds.Columns
                            If c.Contains(colorig.Name) Then colorig.HeaderText = CStr(c(colorig.Name))
                            Select Case colorig.Name
                                Case Is = "soilType", "defSunk2", "defSunk3", "defSunk4", "limitDownload", "limitTorsional",
                                          "limitUplift", "otherDesc", "maxDevAngle", "favourite",
                                          "geometry", "limitlong", "limittrans" 'not displayed by the app, but we still need to keep them in the database!
                                    colorig.Visible = False
                                Case Is = "widthTrans", "widthlong" 'rectangular pole stuff 20170310
                                    colorig.Visible = False 'only want them if it's a rectangular pole
                            End Select
                        Next
                        col = New DataGridViewCheckBoxColumn
                        With col
                            .DataPropertyName = "favourite" 'u/s collection
                            .HeaderText = "Favourite"
                            .Width = 70
                            .Name = "fav"
                            .DisplayIndex = dgConds.Columns("favourite").DisplayIndex + 1
                        End With
                        dgConds.Columns.Add(col)
                        col = New DataGridViewCheckBoxColumn
                        With col
                            ' "Round pole" is bound to geometry, which RowEnter sets to True for a
                            ' new pole row and RowValidating turns from null to False.
                            .DataPropertyName = "geometry" 'u/s collection
                            .HeaderText = "Round pole"
                            .Width = 70
                            .Name = "round"
                            .DisplayIndex = dgConds.Columns("geometry").DisplayIndex + 1
                        End With
                        dgConds.Columns.Add(col)
                        txtstrip1.Text = "Units: Length:metres; Diameter:mm; Strength:kN"
                    Case "plant"
                        txtstrip1.Text = "Units: Length:metres; Weight:kg"
                        c.Clear()
                        c.Add("Code", "code")
                        c.Add("Weight", "weight")
                        c.Add("Attach Ht", "attachHt")
                        c.Add("Offset", "Offset")
                        c.Add("Orientation", "orientation")
                        c.Add("Area Face", "areaFace")
                        c.Add("Area Side", "areaSide")
                        c.Add("force", "force")
                        c.Add("calcType", "calcType")
                        c.Add("Set Name", "setName") 'note that in some tables, column name is "setname"
                        c.Add("force1", "force1")
                        c.Add("nwforce", "nwforce")
                        c.Add("dforce", "dforce")
                        For Each colorig In dgConds.Columns
                            If c.Contains(colorig.Name) Then colorig.HeaderText = CStr(c(colorig.Name))
                            ' Option Compare Text lets "calctype" match the column keyed
                            ' "calcType" above.
                            Select Case colorig.Name
                                Case Is = "force", "calctype", "force1", "nwforce", "dforce"
                                    colorig.Visible = False 'not displayed by the app, but we still need to keep them in the database!
                            End Select
                        Next
                    Case "species"
                        txtstrip1.Text = "Units: MOR:MPa; Taper:mm/m"
                        c.Clear()
                        c.Add("Code", "code")
                        c.Add("MOR", "MOR")
                        c.Add("Description", "Desc")
                        c.Add("MSF no wind", "MSF_No_W")
                        c.Add("MSF Wind", "MSF_W")
                        c.Add("fc", "fc")
                        c.Add("fb", "fb")
                        c.Add("fs", "fs")
                        c.Add("Density", "gammat")
                        c.Add("Material constant", "rhoc")
                        c.Add("Diam Taper", "diamtaper")
                        c.Add("Mid Taper", "midtaper")
                        For Each colorig In dgConds.Columns
                            If c.Contains(colorig.Name) Then colorig.HeaderText = CStr(c(colorig.Name))
                            Select Case colorig.Name
                                Case Is = ""
                                    colorig.Visible = False 'not displayed by the app, but we still need to keep them in the database!
                            End Select
                        Next

                    Case "constructions"
                        txtstrip1.Text = "Units: lengths:m"
                        c.Clear()
                        c.Add("Code", "code")
                        c.Add("Description", "description")
                        c.Add("Strain construction", "strain")
                        c.Add("Default distance below tip", "refDBT")
                        c.Add("Def. distance below supercct", "refDBSCct")
                        c.Add("Def. attachment height", "refDNomHt")
                        c.Add("Voltage line-line", "nomVoltLL")
                        c.Add("Voltage line-ground", "nomVoltLG")
                        c.Add("Set Name", "setName") 'note that in some tables, column name is "setname"
                        c.Add("Remarks", "remarks")
                        c.Add("Reference file", "filename")
                        For Each colorig In dgConds.Columns
                            If c.Contains(colorig.Name) Then colorig.HeaderText = CStr(c(colorig.Name))
                            Select Case colorig.Name
                                ' strain is relabelled above but still hidden here; the hidden
                                ' fields stay in the table and are saved with it.
                                Case Is = "strain", "insuLength", "insuWeight", "limitMaxWindSpan", "limitMaxWeightSpan", "limitMaxTorsionalForce",
                                        "limitMinDevAngle", "limitMaxDevAngle", "numAttachPts", "attachHt", "attachOutreach", "favourite",
                                        "attachLongDisplace", "limitMaxHorForcePerCond", "limitMaxHorForcePerCond", "limitMaxDownForcePerCond",
                                        "limitMaxDownForcePerCond", "limitMaxUpliftForcePerCond", "refDefault", "suspenInsu" 'not displayed by the app, but we still need to keep them in the database!
                                    colorig.Visible = False

                            End Select
                        Next
                        col = New DataGridViewCheckBoxColumn 'favourites
                        With col
                            .DataPropertyName = "favourite" 'u/s collection
                            .HeaderText = "Favourite"
                            .Width = 70
                            .Name = "fav"
                            .DisplayIndex = dgConds.Columns("favourite").DisplayIndex + 1
                        End With
                        dgConds.Columns.Add(col)
                        col = New DataGridViewCheckBoxColumn 'suspension insulator
                        With col
                            .DataPropertyName = "suspenInsu"
                            .HeaderText = "Suspension Ins."
                            .Width = 70
                            .Name = "suspen"
                            .DisplayIndex = dgConds.Columns("suspenInsu").DisplayIndex + 1
                        End With
                        dgConds.Columns.Add(col)
                        ' The button carries no bound data. Clicks on it are handled in
                        ' dgConds_CellClick, which finds it by the name "button1".
                        col2 = New DataGridViewButtonColumn
                        With col2
                            .HeaderText = "Attachments"
                            .Width = 70
                            .Name = "button1"
                            .DisplayIndex = dgConds.Columns("Description").DisplayIndex + 1
                            .UseColumnTextForButtonValue = True
                            .ToolTipText = "Click to view/edit attachment points"
                        End With
                        dgConds.Columns.Add(col2)
                    Case "Soil Conditions"
                        txtstrip1.Text = "Units: lengths: m; diameter: mm"
                        'other columns (SoilAvInt_MPa & SoilAvDepth) have no data
                        c.Clear()
                        c.Add("Code", "code")
                        c.Add("Description", "Desc")
                        c.Add("k (kPa/m)", "kMax_kPa_m")
                        c.Add("Set name", "setname")
                        For Each colorig In dgConds.Columns
                            If c.Contains(colorig.Name) Then colorig.HeaderText = CStr(c(colorig.Name))
                            Select Case colorig.Name
                                Case Is = ""
                                    colorig.Visible = False 'not displayed by the app, but we still need to keep them in the database!
                            End Select
                        Next
                    Case "us wire files"
                        c.Clear()
                        c.Add("Conductor", "Conductor")
                        c.Add("Conductor Size", "ConductorSize")
                        c.Add("Code", "ConcantenatedConductorName")
                        c.Add("Diameter", "NominalOd_in")
                        c.Add("RTS", "TotalRTS_lbf")
                        c.Add("Weight/kft", "TotalNominalWeight_lbpkft")
                        c.Add("Area Al", "AreaAL_in2")
                        c.Add("Area core", "AreaCore_in2")
                        c.Add("Area total", "TotalArea_in2")
                        c.Add("% Core Area", "PctCoreAreaTotalArea")
                        c.Add("% Al Area", "PctALAreaTotalArea")
                        c.Add("Mod Elast Core", "FinalElasticityCore_psiNet")
                        c.Add("Mod Elast Al", "FinalElasticityAL_psiNet")
                        c.Add("Exp. Coeff Al/°C", "ThermalExpansionAL_F")
                        c.Add("Exp. Coeff Core/°C", "ThermalExpansionCore_F")
                        c.Add("Max Op Temp", "MaxOpTemp_C")
                        c.Add("Rated Op Temp", "RatedOpTemp_C")
                        c.Add("Wire file ref Temp", "WireFileRefTemp_C")
                        c.Add("A0_PSI", "A0_PSI")
                        c.Add("A1_PSI", "A1_PSI")
                        c.Add("A2_PSI", "A2_PSI")
                        c.Add("A3_PSI", "A3_PSI")
                        c.Add("A4_PSI", "A4_PSI")
                        c.Add("B0_PSI", "B0_PSI")
                        c.Add("B1_PSI", "B1_PSI")
                        c.Add("B2_PSI", "B2_PSI")
                        c.Add("B3_PSI", "B3_PSI")
                        c.Add("B4_PSI", "B4_PSI")
                        c.Add("C0_PSI", "C0_PSI")
                        c.Add("C1_PSI", "C1_PSI")
                        c.Add("C2_PSI", "C2_PSI")
                        c.Add("C3_PSI", "C3_PSI")
                        c.Add("C4_PSI", "C4_PSI")
                        c.Add("D0_PSI", "D0_PSI")
                        c.Add("D1_PSI", "D1_PSI")
                        c.Add("D2_PSI", "D2_PSI")
                        c.Add("D3_PSI", "D3_PSI")
                        c.Add("D4_PSI", "D4_PSI")
                        ' Wire files are handled the opposite way from the other tables:
                        ' everything is hidden first, and only columns listed in c are shown
                        ' again.
                        For Each colorig In dgConds.Columns
                            colorig.Visible = False
                            If c.Contains(colorig.Name) Then
                                colorig.HeaderText = CStr(c(colorig.Name))
                                colorig.Visible = True
                            End If
                        Next
                        txtstrip1.Text = "Units: Length:ft; Diameter:in; Strength:lb"
                    Case Else
                End Select

                ' Not every table has a code column, and only the wire file table has
                ' ConcantenatedConductorName. Each freeze is tried on its own so a missing column
                ' is skipped. Freezing a column also freezes every column displayed to its left.
                Try
                    dgConds.Columns("code").Frozen = True
                Catch ex As Exception
                End Try
                Try
                    dgConds.Columns("ConcantenatedConductorName").Frozen = True
                Catch ex As Exception
                End Try
                ' The new table opens locked; edits made while unlocked stay offered for saving.
                HasBeenUnlocked = HasBeenUnlocked AndAlso ds.HasChanges()
            End If
        Catch ex As Exception
            MsgBox("Error in LoadaTable" & vbNewLine & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Toggles between locked and editable. Re-locking only makes the grid read-only again and
    ''' leaves HasBeenUnlocked set, so edits made in between are still offered for saving.
    ''' </summary>
    Private Sub UnlockToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnlockToolStripMenuItem.Click
        Dim PnWPath As clsPnWAPI
        Dim msg As String
        Dim db As String
        Dim myprops As DBpassword.Props
        Try
            If UnlockToolStripMenuItem.Text = "Lock" Then
                UnlockToolStripMenuItem.Text = "Unlock"
                dgConds.ReadOnly = True
                dgConds.AllowUserToDeleteRows = False
                dgConds.AllowUserToAddRows = False
            Else
                PnWPath = New clsPnWAPI
                db = PnWPath.GetPnWOpt("misc", "database")
                ' A database option with a directory part is treated as a network database and
                ' needs the password. A bare file name unlocks without one.
                If Not IO.Path.GetDirectoryName(db) = "" Then 'network database
                    msg = InputBox("Enter database password", "Password")
                    myprops = New DBpassword.Props
                    myprops.DBpath = clsPnWAPI.Options("dbpath")
                    'if password is wrong then console will remain locked
                    If Not String.Equals(msg, myprops.CurrentPassword) Then
                        MsgBox("Invalid password. Database will remain in read only mode",
                               vbInformation, "Database")
                        myprops = Nothing
                        Exit Sub
                    End If
                End If
                UnlockToolStripMenuItem.Text = "Lock"
                dgConds.ReadOnly = False
                HasBeenUnlocked = True
                dgConds.AllowUserToDeleteRows = True
                dgConds.AllowUserToAddRows = True

            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Fires both when the user picks an item and when code sets the text (Load, GotFocus), so
    ''' every path into the grid goes through LoadaTable.
    ''' </summary>
    Private Sub ToolStripComboBox1_TextChanged(sender As Object, e As EventArgs) Handles ToolStripComboBox1.TextChanged
        LoadaTable()
    End Sub

    ''' <summary>
    ''' For Constructions, a click on the Attachments button opens the attachment editor for that
    ''' row. The row's outreach and height are sent joined by "^", and the returned string is
    ''' written back only if it differs.
    ''' </summary>
    Private Sub dgConds_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgConds.CellClick
        Dim submission As String 'a^b^c^c (where a^b= attachment pts, c = attachment height)
        Dim tableName As String
        Dim CellContents() As String
        Dim frmConstr As frmConstructions
        Dim t As Integer 'column index
        Try
            If e.RowIndex < 0 Then Exit Sub 'beginning of the grid
            If e.ColumnIndex < 0 Then Exit Sub 'beginning of the grid
            tableName = ToolStripComboBox1.Text
            ' The table is identified by the chooser text, compared case-insensitively under
            ' Option Compare Text.
            Select Case tableName
                Case Is = "Constructions"
                    t = e.ColumnIndex
                    Select Case t
                        Case Is = dgConds.Columns("button1").Index
                            frmConstr = New frmConstructions
                            frmConstr.IsUnlocked = HasBeenUnlocked
                            frmConstr.ConstrCode = dgConds("code", e.RowIndex).Value
                            frmConstr.aString = dgConds("attachOutreach", e.RowIndex).Value & "^" & dgConds("attachHt", e.RowIndex).Value
                            frmConstr.ShowDialog()
                            submission = frmConstr.ReturnValue
                            ' Element 0 of the returned string goes to attachOutreach and element
                            ' 1 to attachHt. A reply with fewer than two parts throws and ends in
                            ' the message below.
                            CellContents = submission.Split("^"c) 'a[0]. a[1], a[2] 2 & 3 are repeated
                            If Not frmConstr.aString = frmConstr.ReturnValue Then
                                dgConds("attachHt", e.RowIndex).Value = CellContents(1)
                                dgConds("attachOutreach", e.RowIndex).Value = CellContents(0)
                                dgConds.CommitEdit(DataGridViewDataErrorContexts.Commit)
                                ' Marks the data as edited so FormClosing offers to save, even if
                                ' the grid itself was never unlocked.
                                HasBeenUnlocked = True
                            End If
                    End Select
                Case Else

            End Select

        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, "Cellclick")
        End Try
    End Sub
    ''' <summary>
    ''' On the Constructions reference file column, a double-click picks a new file once editing has
    ''' been enabled. Otherwise it opens the stored file with the shell's associated program.
    ''' </summary>
    Private Sub dgConds_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgConds.CellDoubleClick
        Dim tableName As String
        Dim t As Integer 'column index
        Dim FD As OpenFileDialog
        Dim iRet As DialogResult
        Try
            If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub 'beginning of the grid
            tableName = ToolStripComboBox1.Text
            Select Case tableName
                Case Is = "Constructions"
                    t = e.ColumnIndex
                    Select Case t
                        Case Is = dgConds.Columns("filename").Index

                            ' This tests HasBeenUnlocked, not the current lock state, so after
                            ' re-locking a double-click still changes the file name.
                            If HasBeenUnlocked Then 'grab a new filename
                                FD = ofd1
                                FD.CheckFileExists = True
                                FD.FileName = "" 'give FD something to work with
                                iRet = FD.ShowDialog
                                ' Cancel leaves the stored file name untouched; only a non-empty
                                ' chosen path is written to the cell.
                                If Not iRet = DialogResult.Cancel Then
                                    If FD.FileName <> "" Then dgConds("filename", e.RowIndex).Value = FD.FileName
                                End If
                                FD = Nothing
                            Else
                                Process.Start(dgConds("filename", e.RowIndex).Value)
                            End If
                    End Select
                Case Else

            End Select

        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, "Celldoubleclick")
        End Try
    End Sub

    ''' <summary>
    ''' Errors raised for the new-row placeholder are swallowed; those on real rows are shown but do
    ''' not stop the grid.
    ''' </summary>
    Private Sub dgConds_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgConds.DataError
        'to prevent 'check into the database for constraints etc Error on populating conductor spreadsheet each time
        'MsgBox(e.Exception.message) shows that it's associated with a new row
        If Not e.RowIndex = dgConds.NewRowIndex Then MsgBox(e.Exception.Message, vbInformation, "Databases")
    End Sub

    ''' <summary>
    ''' Gives a new pole row a default of round geometry, so its Round pole checkbox starts ticked.
    ''' </summary>
    Private Sub dgConds_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgConds.RowEnter
        Try
            If e.RowIndex = dgConds.NewRowIndex Then
                Select Case ToolStripComboBox1.Text
                    Case Is = "poles"
                        ' Mono raises RowEnter for the new row before it holds its data row, and again once it does.
                        If dgConds.Rows(e.RowIndex).DataBoundItem IsNot Nothing Then dgConds("geometry", e.RowIndex).Value = True 'circular
                End Select
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, "row enter")
        End Try
    End Sub

    ''' <summary>
    ''' Before a row is committed, null values in the boolean fields bundled, favourite and geometry
    ''' become False. The loop checks both the hidden raw column and its checkbox column, since they
    ''' share a field. Stay wire and suspension fields are not defaulted here.
    ''' </summary>
    Private Sub dgConds_RowValidating(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgConds.RowValidating
        Dim co As DataGridViewColumn
        Try
            For Each co In dgConds.Columns
                Select Case co.DataPropertyName
                    Case Is = "bundled", "favourite", "geometry"
                        If IsDBNull(dgConds(co.Name, e.RowIndex).Value) Then dgConds(co.Name, e.RowIndex).Value = False
                End Select
            Next
        Catch ex As Exception
            MsgBox("Error in Validating" & vbNewLine & ex.Message, vbInformation, "Database")
        End Try
    End Sub

    ''' <summary>
    ''' The grid raises this once per selected row. The question is asked only on the first call,
    ''' and its answer is reused for the rest of the batch. For example, with 3 rows selected the
    ''' first call asks and stores 3, then the counter goes 2, 1, 0, so the next delete asks again.
    ''' </summary>
    Private Sub dgConds_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles dgConds.UserDeletingRow
        Try
            If selectedRowCount = 0 Then
                iRet = MsgBox("Are you sure you want to delete these records?", MsgBoxStyle.YesNoCancel, "Database")
                selectedRowCount = dgConds.SelectedRows.Count
            End If
            selectedRowCount -= 1
            Select Case iRet
                ' Cancel and No both keep the row, so either answer keeps every row of the batch.
                Case Is = vbCancel, vbNo
                    e.Cancel = True
                Case Is = vbYes

            End Select
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        SearchDB()
    End Sub
    ''' <summary>
    ''' Builds a filter in frmLibraryFilter over the columns of the table behind the grid, including
    ''' hidden ones, and applies it as a DataView RowFilter. "clear" rebinds the plain table.
    ''' </summary>
    Private Sub SearchDB()
        Dim selected_dataview As DataView
        Dim col As DataColumn
        Dim frmLibFilter As frmLibraryFilter
        Try
            selected_dataview = New DataView
            If IsNothing(dgConds.DataSource) Then Exit Sub
            ' After a first filter the grid is bound to a DataView. That view is reused, so a new
            ' filter replaces the old RowFilter instead of narrowing it further.
            If TypeOf (dgConds.DataSource) Is DataTable Then
                selected_dataview.Table = dgConds.DataSource
            Else
                selected_dataview = dgConds.DataSource
            End If
            frmLibFilter = New frmLibraryFilter

            For Each col In selected_dataview.Table.Columns
                frmLibFilter.cmbFields.Items.Add(col.ColumnName)
            Next
            frmLibFilter.cmbLike.Items.Add("=")
            frmLibFilter.cmbLike.Items.Add("LIKE")
            ' LIKE is preselected as the comparison, and the first column as the field.
            frmLibFilter.cmbLike.SelectedIndex = 1
            frmLibFilter.cmbFields.SelectedIndex = 0 'the first colInd might have a space in it
            frmLibFilter.ShowDialog()
            If frmLibFilter.sFilter = "clear" Then 'user clicked clear
                dgConds.DataSource = selected_dataview.Table
            Else
                ' sFilter must be valid DataView filter syntax. An invalid expression throws and
                ' is reported below, and the grid keeps its previous binding.
                selected_dataview.RowFilter = frmLibFilter.sFilter
                dgConds.DataSource = selected_dataview
            End If
            frmLibFilter.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub


End Class
