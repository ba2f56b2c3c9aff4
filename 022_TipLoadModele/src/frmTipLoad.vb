Option Compare Text
Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices
Imports System.IO
Imports CustomControls.clsxTextBox
Imports JR.Utils.GUI.Forms
Imports PnWAPI.Service
Imports PnWAPI.MetaData
Imports PnWAPI.Data
Imports LoadMESform.LoadMESform
Imports PNWReports.pdfReport
Imports PNWReports.PnwCustomControls
Imports PnWCommon2.App
Imports PnWAPI

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmTipLoad
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is always disposed, even if disposing the component
        ' container throws.
        Try
            ' components stays Nothing when the designer adds no non-control components, and
            ' disposing is False on the finalizer path, when other managed objects must not be
            ' touched.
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
    ''' Declared WithEvents so handlers can bind with Handles clauses; renaming one of these
    ''' controls means updating every clause that names it.
    ''' </summary>
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblSunk As System.Windows.Forms.Label
    Friend WithEvents lblLength As System.Windows.Forms.Label
    Friend WithEvents lblHt As System.Windows.Forms.Label
    Friend WithEvents txtID As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgCcts As CustomControls.TableGrid
    Friend WithEvents btnCalc As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtWind2temp As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtWind2 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtWind1temp As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtWind1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtWindPole As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboW2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboW1 As System.Windows.Forms.ComboBox
    Friend WithEvents comboNoW As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtWind2Pole As System.Windows.Forms.TextBox
    Friend WithEvents txtTemp As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents lblStdTemp As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents cmbPoles As System.Windows.Forms.ComboBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents dgLoads As System.Windows.Forms.DataGridView
    Friend WithEvents lblUnits As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txtLength As CustomControls.clsxTextBox
    Friend WithEvents txtSunk As CustomControls.clsxTextBox
    Friend WithEvents txtOrient As CustomControls.clsxTextBox
    Friend WithEvents txtFace As CustomControls.clsxTextBox
    Friend WithEvents txtSide As CustomControls.clsxTextBox
    Friend WithEvents txtAveDiam As CustomControls.clsxTextBox
    Friend WithEvents txtHt As CustomControls.clsxTextBox
    Friend WithEvents HtmlPanel1 As HtmlRenderer.HtmlPanel
    Friend WithEvents plant1 As TabPage
    Friend WithEvents chkPlant As CheckBox
    Friend WithEvents Label31 As Label
    Friend WithEvents Label32 As Label
    Friend WithEvents txtPlantAtt As CustomControls.clsxTextBox
    Friend WithEvents txtPlantDir As CustomControls.clsxTextBox
    Friend WithEvents cmbPlant As ComboBox
    Friend WithEvents FullReportToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CloseToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents txtFlex As CustomControls.clsxTextBox
    Friend WithEvents WindAnglesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FullReportToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents txtComment As CustomControls.clsxTextBox
    Friend WithEvents Label34 As Label
    Friend WithEvents MergeTiploadFileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveDataToProfileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ImportFromExcelToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents chkStay As CheckBox
    Friend WithEvents Label20 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents txtStHt As CustomControls.clsxTextBox
    Friend WithEvents txtStDir As CustomControls.clsxTextBox
    Friend WithEvents txtStGnd As CustomControls.clsxTextBox
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents txtStGnd2 As CustomControls.clsxTextBox
    Friend WithEvents txtStDir2 As CustomControls.clsxTextBox
    Friend WithEvents txtStHt2 As CustomControls.clsxTextBox
    Friend WithEvents chkSt2 As CheckBox
    Friend WithEvents Label23 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents cmbStay1 As ComboBox
    Friend WithEvents Label35 As Label
    Friend WithEvents cmbStay2 As ComboBox
    Friend WithEvents Label36 As Label
    Friend WithEvents plant2 As TabPage
    Friend WithEvents chkPlant2 As CheckBox
    Friend WithEvents Label30 As Label
    Friend WithEvents Label33 As Label
    Friend WithEvents txtPlantAttHt2 As CustomControls.clsxTextBox
    Friend WithEvents txtPlantDir2 As CustomControls.clsxTextBox
    Friend WithEvents cmbPlant2 As ComboBox
    Friend WithEvents txtFixedLoad As CustomControls.clsxTextBox
    Friend WithEvents lblFixed As Label
    Friend WithEvents Logo_name1 As CustomControls.logo_name

    Friend tb As TextBox

    ''' <summary>
    ''' Uses the grid's cell event signature, so handlers get the row and column index of the cell.
    ''' </summary>
    Public Event CellDoubleClick As DataGridViewCellEventHandler

    REM 11/17/2023 added fixed load 
    REM 5/15/2023 split off options for appearance as separate utility
    Const APP_NAME As String = "Tipload Module"

    REM ##################################################################################################
    REM following routines concern the most recently used file menu
    Dim m_FileName As String           'fully qualified file name

    Dim mSavedFileName As String 'shows file currently being edited
    Dim mHTMLpanelText As String        'HTML text filled for each run; for printing: sDescription variable
    Dim mUserCLickedSaveDatatoProfiler As Boolean

    ''' <summary>
    ''' Each cell value in a combo box column has to match one of the column's items, or the grid
    ''' raises its DataError event when the cell is shown.
    ''' </summary>
    Dim ComboCol As DataGridViewComboBoxColumn

    Const CR As String = vbCrLf
    ''' <summary>
    ''' Two line breaks give a blank line, e.g. "A" &amp; CR2 &amp; "B" puts B two lines below A.
    ''' </summary>
    Const CR2 As String = vbCrLf & vbCrLf

    'from TipLoad Components  ##################################################
    REM  the HTML filling procedures are in a separate code file.
    ''' <summary>
    ''' Adding a key a Visual Basic Collection already holds throws an ArgumentException, so every
    ''' name added here must be unique.
    ''' </summary>
    Dim LoadNames As New Collection
    #Region " to change name constants and definitions; currently uses these prefixes: "
    'CN_    for constants, e.g. not instances
    'AR_    for array, must be converted to string at save
#End Region

    REM  reloadProj globals that were constants ## (will actually be filled from database)

    'names shall be in collection so they retrieve automatically: eventually user specified?

#Region "New Entry Control ########################################################"
    REM   like entries in the ATTDET:Store zero as blank unless requested by user
    REM   Since zeros must be present in database and there are no checkboxes for them in legacy trialsdb
    REM   Change them to blank text boxes now.
    REM enteries with string values to store will be populated when needed
#End Region
#Region "Counters for loops:"
    ''' <summary>
    ''' Int16 holds at most 32767, so a row index above that overflows; Option Strict needs an
    ''' explicit conversion from the Integer row indexes the grid returns.
    ''' </summary>
    Dim CurrRow As Int16
    Dim StDir As Single
    Dim StHt As Single
    Dim StAng As Single

    ''' <summary>
    ''' The second stay has its own direction, height and angle, so working with one stay never
    ''' overwrites the other stay's values.
    ''' </summary>
    Dim StDir2 As Single
    Dim StHt2 As Single
    Dim StAng2 As Single


    ''' <summary>
    ''' Same Int16 limit as CurrRow.
    ''' </summary>
    Dim iRow As Int16
    Dim BS1 As New BindingSource

    'REM ## data table of loads
    Dim dt_type As New DataTable
    ''' <summary>
    ''' Same Int16 limit as CurrRow.
    ''' </summary>
    Dim TensionTypecol As Int16
    Dim bRound As Boolean

    REM ###  sttrings to calclate
    Dim cols_headers() As String = cols_Showing2

    ''' <summary>
    ''' A Boolean field starts as False, so the form behaves as if it is not clearing until the flag
    ''' is set.
    ''' </summary>
    Private bJustClearing As Boolean

    Dim plantt As PnWAPI.clsPnWAPI.aPlant

#End Region

    Private checkboxHeader231 As CheckBox

    ' use to change Snodgrass limit between 2 and higher trials.
    Private Const TrialNum As Int16 = 2
    'Snodgrass Change: change limit iteration between 1 and 2 trials
    REM to avoid non-halting loop

    Dim OldHt As Single


End Class
