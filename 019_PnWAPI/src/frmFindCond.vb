' Shows conductor records from clsPnWAPI.CondDB_orig in a read-only grid, sorted by code, and lets
' the user pick one. On load the records are copied into a DataTable, limited to the configured
' default working set if there is one, and bound to the grid through the shared DataView dv. Apply
' turns the cmb1/cmb3/TextBox1 choices into a RowFilter on dv, and Reset clears it. Use writes the
' chosen code to SelectedCond and closes the form; SelectedCond is cleared on load, so closing any
' other way leaves it empty.
Option Compare Text
Option Explicit On
Public Class frmFindCond
    ''' <summary>
    ''' Walks the control tree recursively. GroupBox, Panel and TabControl are only descended into;
    ''' every other control keeps its font size but takes the system message-box font family.
    ''' Controls without a usable font are skipped by the empty Catch.
    ''' </summary>
    Private Sub SetFonts(Parental As Object)
        For Each o In Parental.Controls
            If TypeOf o Is GroupBox Or TypeOf o Is Panel Or TypeOf o Is TabControl Then
                Call SetFonts(o)
            Else
                Try
                    Dim sz As Single = o.font.size
                    o.font = New Font(System.Drawing.SystemFonts.MessageBoxFont.FontFamily.Name, sz)
                Catch ex As Exception
                End Try
            End If
        Next
    End Sub
    ''' <summary>
    ''' tabl holds the rows built on load, and dv wraps it as the grid's data source, so any
    ''' RowFilter set on dv changes what the grid shows.
    ''' </summary>
    Dim tabl As DataTable
    Dim dv As New DataView()
    Private Sub frmFindCond_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            SelectedCond = ""
            dg1.ReadOnly = True
            dg1.AllowUserToAddRows = False
            dg1.AllowUserToDeleteRows = False

            ' The grid generates its columns from these ten DataColumns, and their names become
            ' the grid column names used for header relabelling and in the filter expressions.
            Dim columns(9) As DataColumn
            columns(0) = New DataColumn("code", GetType(System.String))
            columns(1) = New DataColumn("name1", GetType(System.String))
            columns(2) = New DataColumn("name2", GetType(System.String))
            columns(3) = New DataColumn("Material", GetType(System.String))
            columns(4) = New DataColumn("csa_mm2", GetType(System.Single))
            columns(5) = New DataColumn("expcoeff__C", GetType(System.Single))
            columns(6) = New DataColumn("modelast_Gpa", GetType(System.Single))
            columns(7) = New DataColumn("mass_kg_m", GetType(System.Single))
            columns(8) = New DataColumn("nomdia_mm", GetType(System.Single))
            columns(9) = New DataColumn("CBL_kn", GetType(System.Single))
            ' Maps grid column names (keys) to header text. Collection keys ignore case, so grid
            ' column "CBL_kn" finds key "CBL_kN" and is shown as "CBL kN", or as "RBS lb" in
            ' imperial mode. Only headers are relabelled; the values themselves are not converted.
            Dim heads As New Microsoft.VisualBasic.Collection
            If clsPnWAPI.Metric Then
                heads.Add("Code", "Code")
                heads.Add("Name 1", "Name1")
                heads.Add("Name 2", "Name2")
                heads.Add("Material", "Material")
                heads.Add("No. Strands", "Strands")
                heads.Add("Strand Diam mm", "StrDia_mm")
                heads.Add("Insulation", "Insulation")
                heads.Add("Mass kg/m", "Mass_kg_m")
                heads.Add("Nom. Diam mm", "NomDia_mm")
                heads.Add("Mod Elast. Gpa", "ModElast_Gpa")
                heads.Add("CSA mm²", "CSA_mm2")
                heads.Add("Exp. Coeff/°C", "ExpCoeff__C")
                heads.Add("CBL kN", "CBL_kN")
                heads.Add("Favourite", "Favourite")
                heads.Add("Resistance", "Resistance")
                heads.Add("Temp Coeff", "TempCoef")
                heads.Add("Set Name", "setName")
                heads.Add("Stay wire", "stayWire")
                heads.Add("Bundled", "bundled")
                heads.Add("Drag Coefficient", "drag")
            Else
                heads.Add("Code", "Code")
                heads.Add("Name 1", "Name1")
                heads.Add("Name 2", "Name2")
                heads.Add("Material", "Material")
                heads.Add("No. Strands", "Strands")
                heads.Add("Strand Diam in", "StrDia_mm")
                heads.Add("Insulation", "Insulation")
                heads.Add("Mass lb/1000ft", "Mass_kg_m")
                heads.Add("Nom. Diam in", "NomDia_mm")
                heads.Add("Mod Elast. lbs", "ModElast_Gpa")
                heads.Add("CSA in²", "CSA_mm2")
                heads.Add("Exp. Coeff/°F", "ExpCoeff__C")
                heads.Add("RBS lb", "CBL_kN")
                heads.Add("Favourite", "Favourite")
                heads.Add("Resistance", "Resistance")
                heads.Add("Temp Coeff", "TempCoef")
                heads.Add("Set Name", "setName")
                heads.Add("Stay wire", "stayWire")
                heads.Add("Bundled", "bundled")
                heads.Add("Drag Coefficient", "drag")
            End If
            tabl = New DataTable
            tabl.TableName = "conds"
            For Each col As DataColumn In columns
                tabl.Columns.Add(col)
            Next
            Dim [cOBJ] As New clsPnWAPI
            ' If no working set is configured, defset is empty and every record is loaded.
            Dim defset As String = [cOBJ].GetPnWOpt("misc", "defworkingset", "")
            Dim row As DataRow
            For Each ac As clsPnWAPI.CondParameters In clsPnWAPI.CondDB_orig
                ' Option Compare Text makes this set-name match ignore case.
                If defset = "" Or ac.SetName = defset Then
                    row = tabl.NewRow()
                    row("csa_mm2") = ac.CSA
                    row("expcoeff__C") = ac.ExpCoeff
                    row("modelast_Gpa") = ac.ModElast
                    row("mass_kg_m") = ac.Mass
                    row("nomdia_mm") = ac.Diam
                    row("CBL_kn") = ac.CBL
                    row("code") = ac.Code
                    row("name1") = ac.Name1
                    row("name2") = ac.Name2
                    ' "material" still finds the "Material" column because DataRow name lookup
                    ' ignores case when the name is unambiguous.
                    row("material") = ac.Material
                    tabl.Rows.Add(row)
                End If
            Next
            dv.Table = tabl
            ' The DataView keeps the rows sorted by code, with or without a filter.
            dv.Sort = "code"
            dg1.DataSource = dv

            ' This loop relies on the grid having already created its columns when DataSource was
            ' set.
            For Each dc As DataGridViewColumn In dg1.Columns
                If heads.Contains(dc.Name) Then dc.HeaderText = heads.Item(dc.Name)
            Next
            With cmb3.Items
                .Add("=")
                .Add("LIKE")
            End With
            cmb3.SelectedIndex = 0
            With cmb4.Items
                .Add("=")
                .Add("LIKE")
            End With
            cmb4.SelectedIndex = 0
            cmb1.Items.Add("Code")
            cmb1.Items.Add("Name 1")
            cmb1.Items.Add("Name 2")
            cmb1.Items.Add("Material")
            cmb2.Items.Add("csa_mm2")
            cmb2.Items.Add("expcoeff__C")
            cmb2.Items.Add("modelast_Gpa")
            cmb2.Items.Add("mass_kg_m")
            cmb2.Items.Add("nomdia_mm")
            cmb2.Items.Add("CBL_kn")
            cmb2.Items.Add("code")
            cmb2.Items.Add("name1")
            cmb1.SelectedIndex = 0
            cmb2.SelectedIndex = 0
            Label4.Text = "After finding the cable you want to use, highlight it by clicking in the left (grey) column, then click Use"

            Call SetFonts(Me)
            Me.Icon = mFormIcon()
        Catch ex As Exception
            MsgBox("Error in load" + vbCrLf + ex.Message, MsgBoxStyle.Information, "Select")
        End Try
    End Sub
    Private Sub NewFilter()
        Try
            ' This Collection maps the cmb1 display text (key) to a table column name (value), the
            ' reverse of the mapping used on load.
            Dim heads As New Microsoft.VisualBasic.Collection
            heads.Add("code", "code")
            heads.Add("Name1", "Name 1")
            heads.Add("Name2", "Name 2")
            heads.Add("Material", "material")

            Dim str As String
            Select Case cmb3.Text
                Case "="
                    ' Single quotes are doubled so the value stays one string literal. For
                    ' example, "Name 1" with "=" and the text O'Brien gives [Name1] = 'O''Brien'.
                    str = "[" + heads(cmb1.Text) + "] = '" + TextBox1.Text.Replace("'", "''") + "'"
                Case "LIKE"
                    ' The * wildcards on both sides make LIKE match the text anywhere in the
                    ' field. For example, "Code" with "LIKE" and the text 7/3 gives [code] LIKE
                    ' '*7/3*'.
                    str = "[" + heads(cmb1.Text) + "] LIKE '*" + TextBox1.Text.Replace("'", "''") + "*'"
                Case Else
            End Select
            ' An invalid expression throws here and is reported by the Catch below; in that case
            ' the existing filter stays in place.
            dv.RowFilter = str
        Catch ex As Exception
            MsgBox("Error in Filter" + vbCrLf + ex.Message, MsgBoxStyle.Information, "Search")
        End Try
    End Sub

    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        Call NewFilter()
    End Sub

    Private Sub btnUse_Click(sender As Object, e As EventArgs) Handles btnUse.Click
        If dg1.SelectedRows.Count > 0 Then
            ' Reads the code cell of the first selected row through the grid's (column name, row
            ' index) indexer. If no row is selected, nothing happens and the form stays open.
            SelectedCond = dg1("code", dg1.SelectedRows.Item(0).Index).Value
            Me.Close()
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        ' Clearing the filter shows all loaded rows again; the combo boxes and the search text
        ' keep their values.
        dv.RowFilter = ""
    End Sub

End Class
