' Lets the user browse the conductor property table in a read-only grid, narrow it with a
' substring filter on a chosen column, and pick one row. Load binds a DataView sorted by
' concatenated name and maps each combo label to its column through a Collection. Filter and Reset
' change only the view's RowFilter. Use stores the chosen name in SelectedCond and closes the
' form.
Imports PNWCommon.Util
Public Class frmCondSearch
    Private dv As New DataView
    Public SelectedCond As String
    ''' <summary>
    ''' Maps each combo-box label to its DataTable column name, keyed by the label.
    ''' </summary>
    Dim cll As New Collection
    Private Sub frmCondSearch_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Icon = api.FormIcon
            SetFonts(Me)

            ' The view gets its table before the grid binds to it: Mono's grid shows no rows otherwise.
            dv.Table = conductorPopertyDataTable
            dgv1.DataSource = dv
            dv.Sort = "ConcantenatedConductorName"
            dgv1.ReadOnly = True
            With cmbFields
                .Items.Add("Material")
                .Items.Add("Conductor Name")
            End With
            ' Add takes the value first and the key second, so the label "Material" looks up the
            ' column "Conductor".
            cll.Add("Conductor", "Material")
            cll.Add("ConcantenatedConductorName", "Conductor Name")
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub btnFilter_Click(sender As Object, e As EventArgs) Handles btnFilter.Click
        Try

            ' Builds, for example, Conductor like '*AC*' from the column Conductor and the text
            ' AC. Doubling single quotes keeps a typed quote inside the literal. With no field
            ' chosen, the lookup throws and the filter stays as it was.
            dv.RowFilter = cll(cmbFields.Text) & " like '*" & TextBox1.Text.Replace("'", "''") & "*'"

        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        ' Clearing RowFilter shows every row again and keeps the sort.
        dv.RowFilter = Nothing
    End Sub

    Private Sub btnUse_Click(sender As Object, e As EventArgs) Handles btnUse.Click
        Try
            Dim rows = dgv1.SelectedRows
            ' With no row selected, indexing throws, the catch swallows it, and the form stays
            ' open with SelectedCond unchanged.
            SelectedCond = rows(0).Cells("ConcantenatedConductorName").Value
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub
End Class
