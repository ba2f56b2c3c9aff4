Option Compare Text

Imports PnWAPI
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    '************************************************************************
    '           Pole Strength Code based on IEEE 1873
    'Input-output results were checked vs. PLS-POLE v5.2 for wood poles
    ' differences in calculation due to 5-digit accuracy for PLS POLE
    ' tip-load capacity (ftip), max. BM and tip-load values for PLS-POLE
    ' also checked to Quickbeam+ v4.0 and differences in results are found
    ' maximum differences between the two applications, when comparing each calculated force, moment, stress values, etc. between Pole Strength and PLS-POLE were always less than 2%.
    ' Limit state resisting bending moment of +/_ 1%vs. PLS-Pole is
    ' due to unsuported massive pole calculations when top of pole 
    ' attachment start at PLS-POLE GL although minimum lateral support
    ' (MLS) is given by the equation: MLS= 2 x Dgl +0.3048
    ' MLS=0 for Pole Strength but >=0.9144(GL+2 ft=3 ft) for PLS POLE due
    ' to orientation when pole is sunk 6 ft. Suggested to move to the top of the pole.
    'Following program boxes:
    'Position        Program Box Label                  
    'G4              DGL              ground line diam, ft 
    'G5              DS1              straight butt diam, ft
    'I6              DD1              diam 1 ft from groundline, ft
    'L4              DS2              straigt top-of-pole diam, ft
    'L5              DD2              diam 1 ft from top of pole, ft
    'G11             MOR              modulus of runture, lb/ft^2 
    'G7              Z Dist. from G to point of determining capacity
    'I3:M3           DCR              array of diam. change ratios for a specified length
    '************************************************************************

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Radio50Percent As RadioButton
    Friend WithEvents Radio20Percent As RadioButton
    Friend WithEvents PoleDescriptionCombo As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents chkShaved As CheckBox
    Friend WithEvents Label17 As Label
    Friend WithEvents txtCompshave As CustomControls.clsxTextBox
    Friend WithEvents chkSteamed As CheckBox
    Friend WithEvents lblResult2 As Label
    Friend WithEvents lblResult1 As Label
    Friend WithEvents lblVertResult As Label
    Friend WithEvents lblVert As Label
    Friend WithEvents BendingMoment2Label As Label
    Friend WithEvents BendingMoment1Label As Label
    Friend WithEvents RadioButton4 As RadioButton
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents FileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PrintReportToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SavePoleToDatabaseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EXitToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveDataToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents txtDegrad As CustomControls.clsxTextBox
    Friend WithEvents Label23 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents Batch As TabPage
    Friend WithEvents btnProcess3 As Button
    Friend WithEvents btnBr3 As Button
    Friend WithEvents txtFile As TextBox
    Friend WithEvents Label24 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents chkSavePole As CheckBox
    Friend WithEvents MsfTextBox2 As CustomControls.clsxTextBox
    Friend WithEvents Label28 As Label
    Friend WithEvents MsfTextBox1 As CustomControls.clsxTextBox
    Friend WithEvents Label29 As Label
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents chkSubtract As CheckBox
    Friend WithEvents txtWindPr As CustomControls.clsxTextBox
    Friend WithEvents Label27 As Label
    Friend WithEvents PTallowance As CustomControls.clsxTextBox
    Friend WithEvents Label26 As Label
    Friend WithEvents txtAveDiam As CustomControls.clsxTextBox
    Friend WithEvents Label25 As Label
    Friend WithEvents Logo_name1 As CustomControls.logo_name

    ' Dimension variables
    Dim GroundLineDiameter As Single  'groundline diam, ft
    Dim Solid1Size As Single       'solid wall 1 at ground line, m
    Dim Decay1Size As Single       'decay band 1 at ground line, m
    Dim Solid2Size As Single       'solid wall 2 at ground line, m
    Dim Decay2Size As Single       'decay band 2 at ground line, m
    Dim ModulusOfRupture As Single 'modulus of rupture, Pa
    Dim Dnom_mid As Single         'diam at inflection HAVE
    Dim GroundLineSectionModulus As Single  'ground line plastic modulus, ft^3/
    Dim ShearReinforcementArea As Single    'stress area for shear, ft^2/
    Dim SectionModulus As Single            'section modulus at ground line, m^3
    Dim LeverArm As Single             'lever arm between tip load and plastic section
    Dim z As Single                'distance from ground line to point of determining capacity
    ''' <summary>
    ''' Field initializers run as the form is constructed, so every form instance gets its own API
    ''' object before InitializeComponent runs.
    ''' </summary>
    Dim api As New clsPnWAPI       'API object

    Dim phi As Single
    Dim k1_LC1 As Single     'HAVE capacity reduction factor
    Dim k1_LC2 As Single     'HAVE
    ''' <summary>
    ''' Unlike the other factors, this one is Friend, so code elsewhere in the assembly can read and
    ''' set it.
    ''' </summary>
    Friend k12 As Single      'TEMP
    Dim kd As Single          'duration factor
    Dim k20 As Single         'partial safety factor for material variability
    Dim k21_bend As Single    'partial safety factor for structural analysis model
    Dim k21_comp As Single    'partial safety factor for structural analysis model
    Dim k22 As Single         'partial safety factor for load variability
    Dim SelfWeight As Single  'self weight of the pole, kN
    Dim CompressionLoad As Single 'factored compression load, kN
    ''' <summary>
    ''' VB array bounds are upper indices, so this holds 5 x 3 x 4 = 60 values, indexed 0-4, 0-2 and
    ''' 0-3. Any loop over it must stop at those bounds, not at the element counts.
    ''' </summary>
    Dim kd_array(4, 2, 3) As Single

    'factored resistances per unit of section
    Dim GroundLineArea As Single               'cross-sectional area at section
    ''' <summary>
    ''' Each factored value is kept as an LC1/LC2 pair, stored side by side in separate fields.
    ''' </summary>
    Dim PhiNcLoadCase1 As Single        'factored axial capacity at section,kip
    Dim PhiNcLoadCase2 As Single
    Dim PhiMLoadCase1 As Single         'factored Limit State resisting bending moment at the section (kip- ft)
    Dim PhiMLoadCase2 As Single
    Dim phiVtip_LC1 As Single      'factored unsupported shear cap. at tip of pole, kip
    Dim phiVtip_LC2 As Single
    Dim phiTLC1 As Single          'factored Limit State resisting torque at the section
    Dim phiTLC2 As Single

    'factored stress
    Dim MomentLoadCase1 As Single           'critical limit state bending moment at the section (kip-ft)
    Dim MomentLoadCase2 As Single
    Dim v1 As Single               'critical limit state shear force at the ground (kip-ft)
    Dim T1 As Single               'critical limit state torque at the groundline kip

    Dim Ft_BC_LC1_max As Single    'max. WSD groud line load based on bending capacity
    Dim Ft_BC_LC2_max As Single
    Dim Ft_ST_LC1_max As Single    'max. WSD groud line load based on torque capacity
    Dim Ft_ST_LC2_max As Single
    Dim Ftip_cap_LC1 As Single     'max. WSD tip load based on tip-load capacity
    Dim Ftip_cap_LC2 As Single

    ''' <summary>
    ''' Results from all functions are appended here for display, so it has to be reset between
    ''' poles or earlier text carries over.
    ''' </summary>
    Dim sCalcs As String           'string to get final results from all functions for display
    ''' <summary>
    ''' One flag is shared by both calculation paths, so it must be set before the calculation whose
    ''' branch depends on it. It starts False.
    ''' </summary>
    Dim LScalc As Boolean = False  'to identify whether limit state or safety factor calcs is executing

    Dim Dmax_butt As Single        '###S added
    Dim Dmin_tip As Single         '###S added

    Dim aSpec As clsPnWAPI.aSpecies    'species attributes object
    ''' <summary>
    ''' Dictionary keys compare with the default ordinal comparer, so they stay case-sensitive even
    ''' though Option Compare Text makes the = and Like operators in this file case-insensitive.
    ''' </summary>
    Dim ThePole As New Dictionary(Of String, String)
    ''' <summary>
    ''' These fields are Public so callers outside the form can pass in the batch and database files
    ''' and read back the state.
    ''' </summary>
    Public BatchExcelFile As String
    Public v6DBfile As String
    ''' <summary>
    ''' Stays False until set, so a caller that checks it before a batch run sees False.
    ''' </summary>
    Public BatchFinished As Boolean
    Public SaveToColl As Boolean

    ''' <summary>
    ''' A VB Collection is 1-based and its string keys are case-insensitive, unlike the Dictionary
    ''' above. Adding a duplicate key raises an error instead of overwriting.
    ''' </summary>
    Dim aColl As New Collection

#Region "UnitConversion"
    '********************************************************************** 
    '                           Common Constants
    '**********************************************************************
    Const G As Single = 9.80665
    ''' <summary>
    ''' PI is Single, so expressions mixing it with these Single fields stay at roughly 7
    ''' significant digits, unlike Math.PI, which is Double.
    ''' </summary>
    Const PI As Single = 3.1415927
#End Region

    ''' <summary>
    ''' InitializeComponent creates and wires every WithEvents control below. Until it runs they are
    ''' Nothing, so nothing may touch them earlier.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is still disposed if disposing the designer
        ' components throws.
        Try
            ' components stays Nothing when the designer created no non-visual components, so it
            ' is checked before use.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
