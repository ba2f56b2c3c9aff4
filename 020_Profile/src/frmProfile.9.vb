' Saves and loads profile projects as XML, and opens older project files through a separate
' loader. SaveFile first rebuilds dt_conds from the distinct conductors used in dt_segments. It
' then writes every table in ds_Prof, plus the ExternalTiploads and SegXML contents as CDATA,
' under one profile_project root. OpenFile clears the form, picks a path and hands ".pnwx" files
' to OpenXML and anything else to Openv6. OpenXML reverses the save: it refills the tables and
' both collections, then registers any saved conductor missing from api.CondDB_orig.
Option Compare Text
Imports System.Xml
Imports r8ch2 = System.Double
Imports r4ch2 = System.Single
Imports r4ch1 = System.Single
Imports r8ch1 = System.Double
Imports System.Runtime.InteropServices
Imports PNWCommon.modVarious
Imports PnWAPI
Imports PnWAPI.clsPnWAPI

Partial Public Class frmProfile
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With an empty aFile the path comes from a dialog, the project is retitled and the path joins
    ''' the MRU list; with a given path the file is written directly, with no title change and no
    ''' MRU entry.
    ''' </summary>
    Public Sub SaveFile(Optional aFile As String = "")
        'This saves the project ONLY. 

        Dim n As String
        Dim dt As DataTable
        Dim dv As DataView
        Dim ScndTable As DataTable
        Dim xDoc As New XmlDocument
        Dim xEl, xELrowtabs, xELrowtabcolumn, xELrowtabrow As XmlElement
        ' The options INI is read only to record which option set was active when the file was
        ' saved.
        Dim f As New PNWCommon.IniReader(options("optionsinipath"))

        Try

            If aFile.Length <= 0 Then
                With SaveFileDialog1
                    .Filter = "*.pnwx|*.pnwx"
                    If ProjTitle.Length > 0 Then
                        .FileName = ProjTitle & ".pnwx"
                    Else
                        .FileName = ""
                    End If

                    If .ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                        Exit Sub
                    End If
                    n = .FileName
                    ' Retitling happens before writing, so the title attribute carries the chosen
                    ' name, e.g. "C:\x\Line7.pnwx" gives "Line7".
                    SetProjectTitle(n)
                End With
            Else
                n = aFile
            End If

            ' ToTable with distinct=True yields one row per conductor code, so a conductor shared
            ' by many segments is stored once.
            dv = New DataView(dt_segments)
            ScndTable = dv.ToTable(True, {"conductor"})

            ' Clearing first drops conductors no longer used by any segment; codes absent from
            ' CondsDB are skipped and get no row.
            dt_conds.Rows.Clear()
            For Each dr As DataRow In ScndTable.Rows
                If Not IsDBNull(dr("conductor")) Then
                    Dim v As String = dr("conductor")
                    Dim dr_c As DataRow = dt_conds.NewRow
                    If CondsDB.Contains(v) Then
                        Dim p As clsPnWAPI.CondParameters = CondsDB(v)

                        dr_c("Code") = p.Code
                        dr_c("Name1") = p.Name1
                        dr_c("Name2") = p.Name2
                        dr_c("Material") = p.Material
                        dr_c("Insulation") = p.Insulation
                        dr_c("Mass_kg_m") = p.Mass
                        dr_c("NomDia_mm") = p.Diam
                        dr_c("ModElast_Gpa") = p.ModElast
                        dr_c("CSA_mm2") = p.CSA
                        dr_c("ExpCoeff__C") = p.ExpCoeff
                        dr_c("CBL_kN") = p.CBL
                        dr_c("Resistance") = p.Resistance
                        dr_c("TempCoef") = p.TempCoeff
                        dr_c("setName") = p.SetName
                        dr_c("stayWire") = p.Staywire
                        dt_conds.Rows.Add(dr_c)
                    End If
                End If
            Next dr


            'Save Profile

            xEl = xDoc.CreateElement("profile_project")
            ' Now is converted to text in the current culture.
            xEl.SetAttribute("saved", Now)

            Dim curopt = f.ReadString("misc", "currentoptionsfile", "")
            xEl.SetAttribute("currentoption", curopt)

            xEl.SetAttribute("title", ProjTitle)
            xEl.SetAttribute("created_by", System.Environment.UserName)

            xEl.SetAttribute("ground_type", gndType)
            xEl.SetAttribute("version", options("version_full"))
            ' Each table becomes an element named after the table, holding one element per row
            ' (also named after the table), each with one child element per column.
            For Each dt In ds_Prof.Tables
                xELrowtabs = xDoc.CreateElement(dt.TableName)
                For Each dr In dt.Rows
                    xELrowtabrow = xDoc.CreateElement(dt.TableName)
                    For c As Short = 0 To dt.Columns.Count - 1
                        Dim cname As String = dt.Columns.Item(c).ColumnName
                        ' Spaces and "%" are not allowed in XML element names, so "Max %CBL" is
                        ' written as "Max_CBL"; OpenXML turns "_" back into a space and "CBL" into
                        ' "%CBL", which restores only names that had no underscore of their own.
                        cname = cname.Replace(" ", "_")
                        cname = cname.Replace("%", "")
                        xELrowtabcolumn = xDoc.CreateElement(cname)
                        ' A failed cell conversion shows its message and still leaves the column
                        ' element in the row.
                        Try
                            xELrowtabcolumn.InnerText = dr.Item(c) & ""
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try
                        Try
                            xELrowtabrow.AppendChild(xELrowtabcolumn)

                        Catch ex As Exception
                            MsgBox(ex.Message)

                        End Try
                    Next
                    Try
                        xELrowtabs.AppendChild(xELrowtabrow)
                    Catch ex As Exception
                        MsgBox(ex.Message)

                    End Try
                Next dr
                Try
                    xEl.AppendChild(xELrowtabs)
                Catch ex As Exception
                    MsgBox(ex.Message)

                End Try
            Next dt

            ' ExternalTiploads is read from index 1; each entry becomes "pole_<id>", the prefix
            ' OpenXML uses to send it back to ExternalTiploads.
            For c As Short = 1 To ExternalTiploads.Count
                xELrowtabs = xDoc.CreateElement("pole_" & ExternalTiploads.Item(c).id.ToString)
                Dim t As String = ExternalTiploads.Item(c).filecontents.ToString
                Dim tt = xDoc.CreateCDataSection(t)
                xELrowtabs.AppendChild(tt)
                xEl.AppendChild(xELrowtabs)
            Next
            ' SegXML ids are used as element names as they stand, so they must be valid XML names;
            ' OpenXML files any root child that is neither a table nor "pole_" here.
            For c As Short = 1 To SegXML.Count
                xELrowtabs = xDoc.CreateElement(SegXML.Item(c).id.ToString)
                Dim t As String = SegXML.Item(c).filecontents.ToString
                Dim tt = xDoc.CreateCDataSection(t)
                xELrowtabs.AppendChild(tt)
                xEl.AppendChild(xELrowtabs)
            Next

            Try
                xDoc.AppendChild(xEl)
            Catch ex As Exception
                MsgBox(ex.Message)

            End Try
            ' XmlDocument.Save overwrites an existing file.
            xDoc.Save(n)

            If aFile.Length <= 0 Then m_MruList.Add(n)
        Catch ex As Exception
            ' Any failure in the steps above ends the save here, so the file may not have been
            ' written.
            MsgBox("Error in Save" & vbCrLf & ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Save")

        End Try
    End Sub


    Private Sub OpenToolStripMenuItem_Click(sender As System.Object, e As EventArgs) Handles OpenToolStripMenuItem.Click
        ' Trial mode blocks opening projects from the menu.
        If Not TrialMode Then
            OpenFile()
        Else
            MsgBox("This function is not available in Trial mode", MsgBoxStyle.Information, "Trial")
        End If


    End Sub

    ''' <summary>
    ''' ClearTheLot runs before the dialog, so cancelling still leaves an empty project.
    ''' </summary>
    Public Sub OpenFile(Optional ByRef aFile As String = "")
        'Choose the directory and load the data

        Dim n As String


        Try

            ClearTheLot()
            If aFile = "" Then
                With OpenFileDialog1
                    .Filter = "*.pnw,*.pnwx|*.pnw;*.pnwx"
                    .FileName = ""
                    If .ShowDialog = Windows.Forms.DialogResult.Cancel Then
                        Exit Sub
                    End If
                    n = .FileName
                End With
            Else
                n = aFile
            End If

            SetProjectTitle(n)

            ' Option Compare Text makes this comparison case-insensitive, so ".PNWX" loads as XML;
            ' every other extension, including ".pnw", goes to Openv6.
            If System.IO.Path.GetExtension(n) = ".pnwx" Then
                OpenXML(n)
            Else

                Openv6(n)
            End If

        Catch ex As Exception
            ErrMess("Open", ex)

        End Try


    End Sub

    ''' <summary>
    ''' A non-empty UseThis overrides the file name; OpenXML passes the saved title attribute here.
    ''' </summary>
    Private Sub SetProjectTitle(sFile As String, Optional UseThis As String = "")
        If UseThis.Length > 0 Then
            ProjTitle = UseThis
        Else
            ProjTitle = IO.Path.GetFileNameWithoutExtension(sFile)
        End If
        Me.Text = "Profile module :: " & ProjTitle
    End Sub

    ''' <summary>
    ''' DataSet.ReadXml fills ds_Prof straight from the file, without restoring the title, ground
    ''' type or the XML collections.
    ''' </summary>
    Private Sub OpenXML1(sFile As String)
        'Choose the directory and load the data

        Try

            ds_Prof.Clear()
            ds_Prof.ReadXml(sFile)


            m_MruList.Add(sFile)


            DrawPic(Nothing, "")


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Open v7 file")

        End Try


    End Sub

    Private Sub OpenXML(sFile As String)
        'Choose the directory and load the data

        Try
            Dim f As New PNWCommon.IniReader(options("optionsinipath"))

            SetProjectTitle(sFile)
            ' DataSet.Clear removes rows but keeps the schema, so tables can still be found by
            ' name below.
            ds_Prof.Clear()


            Dim ptName As String
            Dim dr, drDB As DataRow
            Dim dt As DataTable
            Dim xroot As Xml.XmlNode
            Dim xnodelist As XmlNodeList
            Dim xdoc As New XmlDocument
            Dim xnode As XmlNode, xroocolnode, xRowcolNode As XmlNode
            xdoc.Load(sFile)
            xnodelist = xdoc.SelectNodes("/profile_project")

            For Each xroot In xnodelist
                Try
                    ' GetNamedItem returns Nothing for a missing attribute, and the following
                    ' .Value throws; the empty catch keeps the current gndType in that case.
                    gndType = xroot.Attributes.GetNamedItem("ground_type").Value
                Catch ex As Exception
                End Try
                Try
                    Dim t As String = xroot.Attributes.GetNamedItem("title").Value
                    If t.Length > 0 Then SetProjectTitle(sFile, t)
                Catch ex As Exception

                End Try
                ' This attribute has no local handler, so a file without it aborts the whole open
                ' through the outer catch.
                Dim s = xroot.Attributes.GetNamedItem("currentoption").Value
                Dim t1 As String = f.ReadString("misc", "currentoptionsfile", "")
                ' The warning appears only when the file names a non-empty option set that differs
                ' from the one in the INI; the comparison ignores case.
                If s <> t1 And s.Length > 0 Then
                    MsgBox("This file was saved using option set " & s & _
                           "." & vbCrLf & "You may need to load this option set and reopen the " _
                           & "profile file", MsgBoxStyle.Information, "Profile")

                End If
                For Each xroocolnode In xroot.ChildNodes

                    If xroocolnode.Name.Contains("Table") Then
                        ' The table must already exist in ds_Prof; otherwise dt is Nothing,
                        ' Rows.Add fails and the outer catch ends the load.
                        dt = ds_Prof.Tables(xroocolnode.Name)
                        For Each xRowcolNode In xroocolnode.ChildNodes
                            ' The row is added before its fields are set, so it stays even if
                            ' every field fails.
                            dr = dt.Rows.Add()
                            For c As Int32 = 0 To xRowcolNode.ChildNodes.Count - 1
                                ptName = xRowcolNode.ChildNodes.Item(c).Name
                                ' Conductor table names are kept as saved, because they contain
                                ' underscores but had no spaces or "%" replaced, e.g. "Mass_kg_m".
                                If xroocolnode.Name <> CondTableName Then
                                    ptName = ptName.Replace("_", " ")
                                    ptName = ptName.Replace("CBL", "%CBL")
                                End If
                                Try

                                    ' Unknown columns and values that the column type cannot take
                                    ' are skipped, leaving that field at its default.
                                    dr.Item(ptName) = xRowcolNode.ChildNodes.Item(c).InnerText
                                Catch ex As Exception

                                End Try

                            Next c


                        Next

                    Else
                        If xroocolnode.Name.Contains("pole_") Then
                            ' The first child is the CDATA section written by SaveFile, and
                            ' InnerText returns its text.
                            xnode = xroocolnode.ChildNodes.Item(0)
                            Dim t As New XMLfilecontents
                            t.ID = xroocolnode.Name.Replace("pole_", "")
                            t.filecontents = xnode.InnerText
                            ' Collection.Add throws on a key that is already present.
                            ExternalTiploads.Add(t, xroocolnode.Name.Replace("pole_", ""))
                        Else
                            xnode = xroocolnode.ChildNodes.Item(0)
                            Dim t As New XMLfilecontents
                            t.ID = xroocolnode.Name

                            t.filecontents = xnode.InnerText
                            SegXML.Add(t, xroocolnode.Name)
                        End If


                    End If
                Next

            Next xroot
            xdoc = Nothing

            m_MruList.Add(sFile)
            'Add conductors in profile file to conductor database

            For Each dr In dt_conds.Rows
                If Not api.CondDB_orig.Contains(dr("code")) Then
                    MsgBox("Adding conductor " & dr("code") & " for use in" & vbCrLf & _
                           "this instance of Poles 'n' Wires", MsgBoxStyle.Information, "Open profile project")
                    Dim pp As New PnWAPI.clsPnWAPI.CondParameters
                    ' The api.CondDB entry gets values passed through the api conversion
                    ' functions, while the entry built below keeps the values as stored.
                    pp.CSA = api.Convin22mm2(dr("csa_mm2"))
                    pp.ExpCoeff = api.ConvperF2perC(dr("expcoeff__C"))
                    pp.ModElast = api.Convpsi2pa(dr("modelast_Gpa"))
                    pp.Mass = api.Convlbsp10002kgpm(dr("mass_kg_m"))
                    pp.InitMass = pp.Mass
                    pp.Diam = api.Convin2mm(dr("nomdia_mm"))
                    pp.InitDiam = pp.Diam
                    pp.CBL = api.Convlbs2kN(dr("CBL_kn"))
                    pp.Code = dr("code")
                    pp.Name1 = dr("name1")
                    pp.Drag = 1
                    ' A null or empty staywire field counts as False; Drag is always set to 1.
                    If Not IsDBNull(dr("staywire")) AndAlso dr("staywire").ToString.Length > 0 Then
                        pp.Staywire = dr("staywire")
                    Else
                        pp.Staywire = False
                    End If


                    api.CondDB.Add(pp, dr("code"))

                    ' CondParameters in CondDB_orig are different - with no class.  Should be removed if possible.
                    pp = New PnWAPI.clsPnWAPI.CondParameters
                    ' A fresh object is built, so the CondDB_orig/CondsDB entry does not share
                    ' state with the converted api.CondDB one.
                    pp.CSA = CSng(dr("csa_mm2"))
                    pp.ExpCoeff = CSng(dr("expcoeff__C"))
                    pp.ModElast = dr("modelast_Gpa")
                    pp.Mass = dr("mass_kg_m")
                    pp.InitMass = pp.Mass
                    pp.Diam = dr("nomdia_mm")
                    pp.InitDiam = pp.Diam
                    pp.CBL = dr("CBL_kn")
                    pp.Code = dr("code")
                    pp.Name1 = dr("name1")
                    pp.Drag = 1
                    If Not IsDBNull(dr("staywire")) AndAlso dr("staywire").ToString.Length > 0 Then
                        pp.Staywire = dr("staywire")
                    Else
                        pp.Staywire = False
                    End If
                    api.CondDB_orig.Add(pp, pp.Code)
                    CondsDB.Add(pp, pp.Code)

                End If

            Next dr

            ' The profile is redrawn only after all tables and conductors are in place.
            DrawPic(Nothing, "")


        Catch ex As Exception
            MsgBox("Error in Open" & vbCrLf & ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Open profile")

        End Try

    End Sub

End Class
