' Option Compare Text makes every string comparison in this file case-insensitive. The partial
' form class holds the designer's disposal logic, extra control fields added beside the designer
' ones, and the data state that the rest of the form works with. This state includes data tables,
' a lookup dictionary, file paths and the maximum loads. The constructor builds the controls
' through InitializeComponent.
Option Compare Text

Imports System.Drawing.Printing
Imports clsCTConn.CTCalcs
Imports System.Xml
Imports SagCalcOneInstalation
Imports MigraDoc.DocumentObjectModel
Imports MigraDoc.Rendering
Imports MigraDoc.RtfRendering
Imports MigraDoc.RtfRendering.Elements
Imports PnWAPI
Imports PnWAPI.ConnectTool
Imports PnWAPI.Interchange
Imports clsCTConn.CTCalcs.Records
Imports JalriMex

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSagTenUS
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form dispose even if disposing the component container
        ' throws.
        Try
            ' The container is released only on an explicit Dispose (disposing True), not from
            ' finalization, when managed objects may already be gone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in the other parts of this partial class attach to these
    ''' controls' events.
    ''' </summary>
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents radAfter As System.Windows.Forms.RadioButton
    Friend WithEvents radBefore As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents radkAll As System.Windows.Forms.RadioButton
    Friend WithEvents radkMess As System.Windows.Forms.RadioButton
    Friend WithEvents txtIceDens As CustomControls.clsxTextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents radsag10_4 As System.Windows.Forms.RadioButton
    Friend WithEvents radsag10_2 As System.Windows.Forms.RadioButton
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents dgvResults2 As System.Windows.Forms.DataGridView
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents ProjectNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtProjname As System.Windows.Forms.ToolStripTextBox

    ''' <summary>
    ''' This field is public so the calling form can set it before this form loads.
    ''' </summary>
    Public loadingfile As String 'Helper to call specific loading file when deciding from the Main form
    Private ds As New DataSet
    Private dv As New DataView
    Private dtMat As New DataTable
    Private crp As Single
    Private dtMisc As New DataTable
    Private DefLoadFile As String = ""
    Private Const StressStrainFilename As String = "wirefilesdata.xml"
    Private dbFile As String = ""
    ''' <summary>
    ''' The path sits under the machine-wide common application data folder, so all users share it,
    ''' and it is joined with a Windows backslash.
    ''' </summary>
    Private datapath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\SylaVia\polesnwires"

    Private dDict As New Dictionary(Of String, Object)
    '
    '   Max Loads to save to PnW
    '
    Private MaxLoadTemp As Single
    Private MaxLoadWind As Single
    Private MaxLoadIce As Single
    Private MaxLoadk As Single

    ''' <summary>
    ''' The field initializers above run before InitializeComponent, so those tables and the
    ''' dictionary already exist when the controls are created.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
