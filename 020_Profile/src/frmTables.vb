' Lets the user browse the program's data tables in a single grid. Each menu item binds
' DataGridView1 to a different table and then calls BkColour to mark that menu as the one showing.
' Loading only applies the shared fonts and icon, so the grid stays empty until a menu is clicked.
Option Compare Text
Imports PNWCommon

Public Class frmTables
    Private Sub GroundlineToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroundlineToolStripMenuItem.Click
        ' Setting DataSource replaces the grid's columns and rows with those of the chosen table.
        Me.DataGridView1.DataSource = dt_gnd
        BkColour(Me.GroundlineToolStripMenuItem)
    End Sub

    Private Sub PolesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PolesToolStripMenuItem.Click
        Me.DataGridView1.DataSource = dt_profpoles
        BkColour(Me.PolesToolStripMenuItem)
    End Sub

    Private Sub SegmentsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SegmentsToolStripMenuItem.Click
        Me.DataGridView1.DataSource = dt_segments
        BkColour(Me.SegmentsToolStripMenuItem)
    End Sub

    Private Sub SegtempsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SegtempsToolStripMenuItem.Click
        Me.DataGridView1.DataSource = dt_seg_temps
        BkColour(Me.SegtempsToolStripMenuItem)
    End Sub

    Private Sub SegAttptsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SegAttptsToolStripMenuItem.Click
        Me.DataGridView1.DataSource = dt_seg_attpt
        BkColour(Me.SegAttptsToolStripMenuItem)
    End Sub

    Private Sub PoleconstruToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PoleconstruToolStripMenuItem.Click
        Me.DataGridView1.DataSource = dt_constr
        BkColour(Me.PoleconstruToolStripMenuItem)
    End Sub

    Private Sub frmTables_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PNWCommon.Util.SetFonts(Me)
        Me.Icon = CType(api.FormIcon, Icon)
    End Sub

    ''' <summary>
    ''' Colours the chosen top-level menu BlueViolet and resets the others to the form's default
    ''' back colour, so the highlight follows the table currently bound.
    ''' </summary>
    Private Sub BkColour(aMenu As ToolStripMenuItem)
        Try
            aMenu.BackColor = Color.BlueViolet
            For Each menu As ToolStripMenuItem In Me.MenuStrip1.Items
                ' Menus are matched by Name, compared without regard to case under Option Compare
                ' Text. Each strip item is cast to ToolStripMenuItem, and any exception is
                ' discarded with no message, leaving the remaining colours unchanged.
                If menu.Name <> aMenu.Name Then menu.BackColor = Me.DefaultBackColor
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CctLabelsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CctLabelsToolStripMenuItem.Click
        Me.DataGridView1.DataSource = dt_cctLabels
        BkColour(Me.CctLabelsToolStripMenuItem)
    End Sub
End Class
