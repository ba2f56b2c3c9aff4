' Holds part of a Windows Forms form's state: a tab page, two labels, a table with a binding
' source, and fields for pole rows. Disposal frees the designer's component container before the
' base form cleans up. Option Compare Text makes string comparisons in this file case-insensitive.
Option Compare Text

Imports PNWCommon
Imports System.Data.SqlClient
Imports CustomControls
Imports PnWCommon2
Imports System.Collections.ObjectModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPoles
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Plant As System.Windows.Forms.TabPage
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label

    Dim dt_stru As New DataTable
    Friend BindS1 As New BindingSource
    Dim ccts() As String
    Dim PoleTypeCol As Short, SummRows As New Collection, PreVal As Single, ConstrList As New Collection, JustClearing As Boolean
    Dim ID_polesummary As String
    Dim FormLoading As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Managed components are released only on an explicit Dispose call, and are skipped
            ' when none were created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sitting in Finally, base disposal still runs if releasing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
