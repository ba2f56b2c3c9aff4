' Declares the shared state of the profile form: the menu items it reacts to, view and print
' extents, delegate fields of Lcad event types, and imports of GDI's pixel-setting and block-copy
' functions. These fields are class-level, so every part of the partial class frmProfile reads and
' writes the same values. Dispose releases the component container before the base form does its
' own cleanup.
Imports System.Drawing
Imports System.Data.OleDb
Imports System.Math
Imports PNWCommon
Imports PNWCommon.StartupParams
Imports System.Collections.Generic

Imports PnWAPI
Imports PnWAPI.Utility
Imports PnWAPI.Database

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmProfile
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring the items WithEvents lets handler methods in this class bind to their events
    ''' through Handles clauses.
    ''' </summary>
    Friend WithEvents CheckIntercircuitClearancesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProjectNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextCommentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyScreenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RetensionSpanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PDFReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToDXFToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PoleScheduleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConductorScheduleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PolePositionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteAllSegmentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectLoadCasesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SetThirdClearanceLineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearThirdClearanceLineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportDetailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OtherObjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeletePoleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SnapPoleLeftToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SnapPoleRightToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RetensionfromRclickmenu As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Kept as Single, so coordinates stored here lose precision compared with the Double fields
    ''' lastleft through lastbottom.
    ''' </summary>
    Dim MinX As Single
    Dim MaxX As Single
    Dim MinY As Single
    Dim MaxY As Single

    'Fields for MRU
    Private Const APP_NAME As String = "Profile Module"
    Private m_FileName As String

    Dim Clear1 As Single, Clear2 As Single
    Dim ChosenPole As String
    Dim ChosenSeg As String
    Dim CondTableName As String
    Dim DropRemark As Boolean
    Dim lastleft As Double
    Dim lastRight As Double
    Dim lasttop As Double
    Dim lastbottom As Double
    Const TrialLimit As Int16 = 5
    Friend TrialPoleChainage As Single
    Dim Wfrm As Integer
    Dim Hfrm As Integer
    Dim Hmenu As Integer

#Region "Variables to hold references to events"
    ''' <summary>
    ''' Each delegate stored in a field stays reachable for as long as the form exists, not only
    ''' during the call that creates it.
    ''' </summary>
    Dim EventMouseDown As Lcad.F_MOUSEDOWN
    Dim EventMouseDblClick As Lcad.F_MOUSEDBLCLK
    Dim eventmouseup As Lcad.F_MOUSEUP
    Dim EventPaint As Lcad.F_PAINT
    Dim EventAddCommand As Lcad.F_ADDCOMMAND
    Dim EventCmdStart As Lcad.F_CMD_START
    Dim EventCmdFinish As Lcad.F_CMD_FINISH
    Dim EventCmdMouseDown As Lcad.F_CMD_MOUSEDOWN
    Dim EventCmdMouseUp As Lcad.F_CMD_MOUSEUP
    Dim EventCmdMouseMove As Lcad.F_CMD_MOUSEMOVE
    Dim EventCmdString As Lcad.F_CMD_STRING 'Data from keyboard
    Dim eventmvd As Lcad.F_GRIPMOVE 'Grips on an entity are moved.
    Dim eventmoved As Lcad.F_ENTMOVE
    Dim EventZmd As Lcad.F_ZOOM 'the window view has changed
    Dim EventEntadded As Lcad.F_ADDENTITY
#End Region

    Dim hView As Integer
    Public Const PROP_WIDTH As Integer = 200
    Public Const MYCMD_SKETCH As Integer = 30001

    Public ltDash As Integer
    Public ltDash2 As Integer
    ''' <summary>
    ''' Sets one pixel of the given device context; the colour is a packed Integer rather than a
    ''' Color, so a Color value has to be converted before it is passed.
    ''' </summary>
    Public Declare Function SetPixel Lib "gdi32" (ByVal hdc As IntPtr, _
    ByVal X As Integer, ByVal Y As Integer, _
    ByVal crColor As Integer) As Integer

    ''' <summary>
    ''' Copies the nWidth by nHeight block at (nXSrc, nYSrc) in the source context to (nXDest,
    ''' nYDest) in the destination, combining pixels according to dwRop. A failed copy returns False
    ''' instead of raising an exception.
    ''' </summary>
    Private Declare Auto Function BitBlt Lib "gdi32.dll" Alias "BitBlt" (
       ByVal hdcDest As IntPtr,
       ByVal nXDest As Integer,
       ByVal nYDest As Integer,
       ByVal nWidth As Integer,
       ByVal nHeight As Integer,
       ByVal hdcSrc As IntPtr,
       ByVal nXSrc As Integer,
       ByVal nYSrc As Integer,
       ByVal dwRop As Integer) As Boolean
    ''' <summary>
    ''' Raster operation passed as dwRop so that BitBlt copies source pixels onto the destination
    ''' unchanged.
    ''' </summary>
    Private Const SRCCOPY As Int32 = &HCC0020

    'Variables to be used during print
    Private Lef As Single
    Private Bot As Single
    Private Rig As Single
    Private vTop As Single

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes MyBase.Dispose run even when disposing the components throws, so the base
        ' form still releases its own resources.
        Try
            ' Components are released only on an explicit Dispose call. When disposing is False,
            ' as during finalization, they are skipped because other managed objects may already
            ' have been finalized.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs last, after this class's components are gone, so the base form's cleanup never
            ' comes before them.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
