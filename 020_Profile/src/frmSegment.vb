' Holds the designer-declared controls and the form-level state for a Windows Forms dialog that
' also raises property-change notifications. Option Compare Text makes every string comparison in
' this class case-insensitive, so "=", "<" and Like ignore letter case. The constructor calls
' InitializeComponent, and it must run before any control field is read, because the WithEvents
' fields start as Nothing. Dispose releases the component container and then always hands off to
' the base form.
Option Compare Text

Imports PdfSharp
Imports PNWCommon
Imports PNWReports
Imports MigraDoc.DocumentObjectModel
Imports MigraDoc.Rendering
Imports clsCTConn
Imports System.Data.OleDb
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmSegment
    Inherits System.Windows.Forms.Form
    Implements INotifyPropertyChanged

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure MyBase.Dispose still runs even if disposing the component
        ' container throws.
        Try
            ' When disposing is False the call comes from finalization, so managed objects such as
            ' the container are left alone. The container is also skipped when it was never
            ' created and is still Nothing.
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
    ''' Declaring the controls WithEvents lets Handles clauses attach to them. Assigning a new
    ''' object to one of these fields moves its handlers to that object.
    ''' </summary>
    Friend WithEvents BindingNavigator1 As System.Windows.Forms.BindingNavigator
    Friend WithEvents BindingNavigatorAddNewItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorCountItem As System.Windows.Forms.ToolStripLabel
    Friend WithEvents BindingNavigatorDeleteItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveFirstItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMovePreviousItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorPositionItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents BindingNavigatorSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorMoveNextItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveLastItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator2 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' The _optBelow and _txtOptBelow controls are Private rather than Friend, so only this class
    ''' can reach them. Their numeric suffixes run 0 to 4 for the radio buttons and 0 to 3 for the
    ''' text boxes.
    ''' </summary>
    Private WithEvents _optBelow_4 As System.Windows.Forms.RadioButton
    Private WithEvents _optBelow_3 As System.Windows.Forms.RadioButton
    Private WithEvents _optBelow_0 As System.Windows.Forms.RadioButton
    Private WithEvents _optBelow_1 As System.Windows.Forms.RadioButton
    Private WithEvents _optBelow_2 As System.Windows.Forms.RadioButton
    Private WithEvents _txtOptBelow_1 As System.Windows.Forms.TextBox
    Private WithEvents _txtOptBelow_2 As System.Windows.Forms.TextBox
    Private WithEvents _txtOptBelow_3 As System.Windows.Forms.TextBox
    Friend WithEvents lblDBLCct As System.Windows.Forms.Label
    Friend WithEvents lblList As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Color1 As System.Windows.Forms.ColorDialog
    Friend WithEvents BindS1 As System.Windows.Forms.BindingSource
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents txtHts As System.Windows.Forms.TextBox
    Friend WithEvents txtTemps As System.Windows.Forms.TextBox
    Friend WithEvents dgPoles As System.Windows.Forms.DataGridView
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents radInd As System.Windows.Forms.RadioButton
    Friend WithEvents radSpec As System.Windows.Forms.RadioButton
    Friend WithEvents radMES As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dgTemps As System.Windows.Forms.DataGridView
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblName2 As System.Windows.Forms.Label
    Friend WithEvents cmbSegs As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtTensUnits As System.Windows.Forms.TextBox
    Friend WithEvents txtMEStype As System.Windows.Forms.TextBox
    Friend WithEvents lblTemps As System.Windows.Forms.Label
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmbFns As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents btnConstr As System.Windows.Forms.Button
    ''' <summary>
    ''' This box is a CustomControls.clsxTextBox rather than a standard TextBox, unlike the other
    ''' _txtOptBelow boxes.
    ''' </summary>
    Private WithEvents _txtOptBelow_0 As CustomControls.clsxTextBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents btnCalcMES As System.Windows.Forms.Button
    Friend WithEvents cmbTens As System.Windows.Forms.ComboBox
    Friend WithEvents btnSetLimits As System.Windows.Forms.Button
    Friend WithEvents txtSpecMES As CustomControls.clsxTextBox
    Friend WithEvents chkUseConstr As CheckBox
    Friend WithEvents cmbVoltage As ComboBox
    Friend WithEvents lblDesc As Label

    ''' <summary>
    ''' Listeners subscribe through the INotifyPropertyChanged interface. Raising this event with a
    ''' property name tells bindings to re-read that value.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' An Int16 count can hold at most 32767 before overflowing.
    ''' </summary>
    Dim isegCnt As Int16
    ''' <summary>
    ''' An AutoCompleteStringCollection can serve as a control's autocomplete list. The VB
    ''' Collection beside it uses 1-based indexes and optional string keys.
    ''' </summary>
    Dim CondSource As New AutoCompleteStringCollection
    Dim CondNames As New Collection
    Dim bUserChanged As Boolean
    Dim PolesString As String
    Dim HtsString As String
    Dim bCBL As Boolean
    Dim bkN As Boolean
    Dim knlb As String

    ''' <summary>
    ''' The four colors are reached by index 0 to 3, so any index of 4 or more raises
    ''' IndexOutOfRangeException.
    ''' </summary>
    Dim cols() As System.Drawing.Color = {System.Drawing.Color.Red, System.Drawing.Color.Green, System.Drawing.Color.Blue, System.Drawing.Color.Yellow} 'previous selection colors for individual segment listbox selection

    Dim MakingNew As Boolean
    Dim NewSegLabel As String

    Dim CurrentSeg As String
    Dim initialStrsection As String

    ''' <summary>
    ''' These DataView fields stay Nothing until code assigns them, so they must be set before use.
    ''' </summary>
    Dim dvPoles As DataView
    Dim dvTemps As DataView
    Dim Binds1justmoving As Boolean

    ''' <summary>
    ''' This Single holds about seven significant digits of precision.
    ''' </summary>
    Dim sMES As Single

    ''' <summary>
    ''' InitializeComponent builds the controls and wires their events, so code that touches a
    ''' control belongs after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
