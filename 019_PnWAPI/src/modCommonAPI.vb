' Loads conductor, pole, species, plant, construction and soil data from an XML dataset into keyed
' collections and tables. It also returns conductor and pole records from those collections, with
' the current wind and ice settings applied. LoadDBs fills CondDB, StructuresDB and the other
' collections, ClearCollections empties them before a reload, and mCondParams and PoleParams look
' entries up by code. The module-level fields hold the active span and loading settings, such as
' mLoading, mSRF and the terrain and drag factors, which callers set before ModWindPress or
' mCondParams reads them. Option Compare Text makes every = comparison of strings in this module
' case-insensitive, so a loading of "Heavy" matches an option value of "heavy".
Option Compare Text

Imports Microsoft.VisualBasic.Strings
Imports System.Math
Imports System.Data.OleDb
Imports System.DateTime
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Reflection
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports DBpassword
Imports PnWAPI.clsPnWAPI

' NOTE: PnWAPI is built with Target Framework .NET 4.5.2

Friend Module modCommonAPI

    Friend SaveCalcs As Boolean

    Public Const GG = 9.80665F  'acceleration due to gravity m/s2
    ''' <summary>
    ''' Shared instance through which this module reads SRF values and PnW options; LoadDBs creates
    ''' a separate instance of its own to read the stress-strain option.
    ''' </summary>
    Dim api As New clsPnWAPI
    Friend cn2 As OleDbConnection
    Public cOptions As New Collection
    ''' <summary>
    ''' mDragFactorCond and mTerrainFactor both scale conductor wind pressure in ModWindPress, so
    ''' set them before calling it; an unset Single is 0.
    ''' </summary>
    Public mDragFactorCond As Single
    Public mStressStrainData As New Collection
    Public mTerrainFactor As Single
    Public mDragFactorPole As Single
    ''' <summary>
    ''' Passed unchanged as the first argument of GetSRF in ModWindPress.
    ''' </summary>
    Public mSRF As String
    Public DBName As String
    Public mReductionTension As Short
    Public mReductionSide As Short
    Public mStep As Short
    Public mSecurityCode As String
    Public mWindPressOnPole As Single '  wind pressure on pole min 300 Pa (conductor max 1500Pa)
    Public mWindPressOnConds As Single '  ice & wind cases - applies to wind @ 30 Pa plus ice
    Public mSecurityOK As Boolean
    Public mLoading As String 'in ice dlls (normal, heavy, extra heavy, "" or "none")
    ''' <summary>
    ''' Passed as the fourth argument to the ice DLL's Diameter and Mass methods in mCondParams.
    ''' </summary>
    Friend ThisSpanPartialIce As Single 'percentage of Mass and Diam
    Public mFtfactor As Single ' wire & plant factor
    Public mWnfactor As Single ' aerial object factor
    Public mGsfactor As Single ' structure factor
    Public mGcfactor As Single ' load factor
    Public mWindPressPlant As Single
    Friend SheetName As String
    Public mNumstays As Short
    Friend mStay1_attht, mStay1_angle, mStay1_dir As Single
    Friend mStayWire1 As String = "", mStayWire2 As String = ""
    Friend mStay2_attht, mStay2_angle, mStay2_dir As Single
    Public mTemp As Single
    Friend SelectedCond As String
    Public numCircs As Short
    Public mPoleTop As Single

    ''' <summary>
    ''' Multiplies a base wind pressure by the terrain factor, the conductor drag factor and the SRF
    ''' looked up for this span. Tension selects the "tension" variant of the SRF. For example, an
    ''' original of 500 Pa with mTerrainFactor 1.0 and mDragFactorCond 1.2 gives 600 Pa, which is
    ''' then multiplied by whatever GetSRF returns for mSRF and Spanlen. If either factor is left
    ''' unset at 0, the result is 0.
    ''' </summary>
    Public Function ModWindPress(original As Single, Spanlen As Single, Tension As Boolean) As Single
        Dim w As Single
        w = original * mTerrainFactor * mDragFactorCond
        If Tension Then
            w = w * api.GetSRF(mSRF, Spanlen, "tension", "")
        Else
            w = w * api.GetSRF(mSRF, Spanlen, "", "")
        End If
        Return w
    End Function

    ''' <summary>
    ''' Returns the conductor record for sCode, with diameter and mass replaced by iced values when
    ''' an ice loading is active. When mLoading is blank, "none", or not one of the four configured
    ''' ice labels, the stored record comes back unchanged. An unknown code shows a message and
    ''' returns an empty record. Any exception shows a message and returns cond as far as it had
    ''' been filled.
    ''' </summary>
    Public Function mCondParams(sCode As String) As clsPnWAPI.CondParameters
        Dim cond As clsPnWAPI.CondParameters
        Dim strDLLName As String
        Dim strGOCMethod As String
        Try
            If CondDB.Contains(sCode) Then
                cond = CType(CondDB(sCode), clsPnWAPI.CondParameters)
                ' Check for Loading=""|"none" or an unknown loading
                If mLoading = "" Or LCase(mLoading) = "none" Or IsNothing(mLoading) Or Not LoadingExists() Then
                    Return (cond)
                End If
                ' Conductor has loading
                ' we need to look into the ice DLL
                ' Try to load for "ice.dll"
                strDLLName = My.Application.Info.DirectoryPath & "\ice.dll"
                Dim types() As Type
                Dim exInstance As Object
                Dim t As Type
                Dim mi As System.Reflection.MethodInfo
                Dim myBaseClass As Type
                ' Load the DLL
                Dim IceLoading1 As [Assembly] = [Assembly].LoadFile(strDLLName)
                types = IceLoading1.GetTypes()

                ' Takes the first type whose full name contains IceLoading.IceLoading, ignoring
                ' case. If none matches, strGOCMethod stays Nothing and the GetType call below
                ' throws, which ends in the Catch.
                For Each t In types
                    If InStr(t.FullName, "IceLoading.IceLoading", CompareMethod.Text) > 0 Then
                        strGOCMethod = t.FullName
                        Exit For
                    End If
                Next

                ' The bare diameter and mass are captured before either is overwritten, so both
                ' the Diameter call and the Mass call receive the un-iced values. Passing
                ' cond.Diam to Mass after the update would feed it an already iced diameter.
                Dim diam, mass As Single
                diam = cond.Diam
                mass = cond.Mass
                myBaseClass = IceLoading1.GetType(strGOCMethod)
                ' CreateInstance needs a public parameterless constructor on the ice type.
                exInstance = Activator.CreateInstance(myBaseClass)
                mi = myBaseClass.GetMethod("Diameter")
                ' The argument order is loading name, mass, diameter, then partial-ice value, and
                ' both methods take the same four. Each must return a Single, because DirectCast
                ' accepts no other boxed type.
                Dim cArg(3) As Object

                cArg(0) = mLoading
                cArg(1) = mass
                cArg(2) = diam
                cArg(3) = ThisSpanPartialIce

                Dim diam2 As Single = DirectCast(mi.Invoke(exInstance, cArg), Single)
                cond.Diam = diam2

                ' Mass
                mi = myBaseClass.GetMethod("Mass")
                Dim cArg2(3) As Object

                cArg2(0) = mLoading
                cArg2(1) = mass
                cArg2(2) = diam
                cArg2(3) = ThisSpanPartialIce

                Dim mass2 As Single = DirectCast(mi.Invoke(exInstance, cArg2), Single)
                cond.Mass = mass2

                Return cond

            Else
                MsgBox("Conductor " & sCode & " not found", MsgBoxStyle.Information, "Load Conductors")
            End If
        Catch ex As Exception
            MsgBox("Error in CondParams" & vbCrLf & ex.Message, MsgBoxStyle.Information, "Load Conductors")
        End Try
        Return cond
    End Function

    ''' <summary>
    ''' Compares mLoading with the options sagten/icelabel1 to icelabel4, ignoring case under Option
    ''' Compare Text, and returns True on the first match. If reading the options throws, it answers
    ''' True, so mCondParams goes on to the ice DLL.
    ''' </summary>
    Private Function LoadingExists() As Boolean
        ' Check if mLoading = any of the loading options 1 to 4
        Try
            For i As Short = 1 To 4
                If api.GetPnWOpt("sagten", "icelabel" & i.ToString, "") = mLoading Then Return True
            Next
            Return False
        Catch ex As Exception
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Looks the pole up by code in StructuresDB only, which holds the first of the two records
    ''' LoadDBs builds per pole row, the one converted with the flag True. An unknown code shows a
    ''' message and returns an empty record.
    ''' </summary>
    Public Function PoleParams(ByVal sCode As String) As clsPnWAPI.StructParameters
        Dim pole As clsPnWAPI.StructParameters
        If StructuresDB.Contains(sCode) Then
            pole = CType(StructuresDB(sCode), clsPnWAPI.StructParameters)
        Else
            MsgBox(sCode & " not found")
        End If
        Return pole
    End Function

    ''' <summary>
    ''' Reads an optional column as a string. It returns the cell's text when the column exists and
    ''' the cell is neither DBNull nor empty; otherwise it returns a default chosen by the flags,
    ''' with Numerical taking priority over Bool. Because the return type is String, the defaults
    ''' arrive as "0", "False" or "". For example, a row with no strands column gives "0", which the
    ''' caller's numeric field turns into 0. In the Catch path Bool is ignored, so a Bool request
    ''' gets "" there.
    ''' </summary>
    Private Function OptField(dt0 As DataTable, dr0 As DataRow, sField As String, Optional Numerical As Boolean = False, Optional Bool As Boolean = False) As String
        Try
            If dt0.Columns.Contains(sField) _
                AndAlso Not IsDBNull(dr0(sField)) _
                AndAlso dr0(sField).ToString.Length > 0 Then
                Return dr0(sField).ToString
            Else
                If Numerical Then
                    Return 0
                Else
                    If Bool Then
                        Return False
                    Else
                        Return ""
                    End If
                End If
            End If
        Catch ex As Exception
            If Numerical Then
                Return 0
            Else
                Return ""
            End If
        End Try
    End Function

    ''' <summary>
    ''' Fills the conductor, pole, species, plant and construction collections from the PnWDB XML
    ''' file, or from ds0 when one is given. It returns False on the first section that fails, except
    ''' the cases noted below, which only report and carry on. Call ClearCollections first when
    ''' reloading, or the keys will clash.
    ''' </summary>
    Public Function LoadDBs(Optional ds0 As DataSet = Nothing) As Boolean

        Dim OK As Boolean
        Dim condparam0 As New clsPnWAPI.CondParameters
        Dim StructPara0 As New clsPnWAPI.StructParameters
        Dim speciesPara0 As New clsPnWAPI.aSpecies
        Dim constr0 As New clsPnWAPI.aConstr
        Dim plant0 As New clsPnWAPI.aPlant
        Dim bDiameterMetric As Boolean
        Dim ds As DataSet
        Dim dv As New DataView
        Dim dr0 As DataRow
        Dim reader As XmlReader
        Try
            Try
                ds = New DataSet()
                ' PnWDB is always read, even when ds0 is passed and replaces the result on the
                ' next line, so a missing file ends the load with False either way.
                reader = XmlReader.Create(PnWDB, New XmlReaderSettings())

                ds.ReadXml(reader)
                If ds0 IsNot Nothing Then ds = ds0

                Dim sNow As New clsPnWAPI
                ' The misc/stressstrain option, defaulting to False, decides whether the extra
                ' wire file below is also loaded.
                Dim bStressStrain As Boolean = CType(sNow.GetPnWOpt("misc", "stressstrain", False), Boolean)

                ' read cable database
                If ds.Tables.Contains("conduct") Then

                    ' Rows are read from a copy sorted by code, so the collection fills in code
                    ' order; a row with a blank code is reported and skipped.
                    dv.Table = ds.Tables("conduct")
                    dv.Sort = "code"
                    For Each dr0 In dv.ToTable.Rows
                        If dr0("code").ToString.Trim.Length = 0 Then
                            MsgBox("There is a blank entry in the Conductor database.", MsgBoxStyle.Information, "Load conductors")
                        Else
                            ' Each conductor row yields two records under the same key. CondDB
                            ' gets the values passed through the Conv_ helpers, and CondDB_orig
                            ' gets the raw column values. A repeated code makes Collection.Add
                            ' throw, and the Catch below reports that code and returns False.
                            condparam0 = Nothing
                            condparam0.CSA = Conv_in22mm2(dr0("csa_mm2"))
                            condparam0.ExpCoeff = Conv_perF2perC(dr0("expcoeff__C"))
                            condparam0.ModElast = Conv_psi2pa(dr0("modelast_Gpa"))
                            condparam0.Mass = Conv_lbsp10002kgpm(dr0("mass_kg_m"))
                            condparam0.InitMass = condparam0.Mass
                            condparam0.Diam = Conv_in2mm(dr0("nomdia_mm"), True)
                            condparam0.InitDiam = condparam0.Diam
                            condparam0.CBL = Conv_lbs2kN(dr0("CBL_kn"), True)
                            condparam0.Code = dr0("code")
                            condparam0.Name1 = dr0("name1")
                            condparam0.Name2 = OptField(dr0.Table, dr0, "name2")
                            condparam0.Insulation = OptField(dr0.Table, dr0, "insulation")
                            condparam0.Material = OptField(dr0.Table, dr0, "material")
                            condparam0.NumStrands = OptField(dr0.Table, dr0, "strands", True)
                            condparam0.StrandDiam = OptField(dr0.Table, dr0, "strdia_mm", True)
                            condparam0.Drag = dr0("drag")
                            ' staywire must exist as a column but may be empty, and DBNull or
                            ' empty counts as False. bundled has no such check, so a DBNull there
                            ' fails the cast and ends the load with False.
                            If Not IsDBNull(dr0("staywire")) AndAlso dr0("staywire").ToString.Length > 0 Then
                                condparam0.Staywire = dr0("staywire")
                            Else
                                condparam0.Staywire = False
                            End If
                            condparam0.TempCoeff = OptField(dr0.Table, dr0, "TempCoef", True)
                            condparam0.Resistance = OptField(dr0.Table, dr0, "Resistance", True)
                            condparam0.SetName = OptField(dr0.Table, dr0, "setname", True)
                            condparam0.Bundled = CType(dr0("bundled"), Boolean)
                            Debug.Print("{0} {1}", condparam0.Code, condparam0.Bundled)
                            CondDB.Add(condparam0, dr0("code"))

                            condparam0 = Nothing
                            condparam0.CSA = dr0("csa_mm2")
                            condparam0.ExpCoeff = dr0("expcoeff__C")
                            condparam0.ModElast = dr0("modelast_Gpa")
                            condparam0.Mass = dr0("mass_kg_m")
                            condparam0.InitMass = condparam0.Mass
                            condparam0.Diam = dr0("nomdia_mm")
                            condparam0.InitDiam = condparam0.Diam
                            condparam0.CBL = dr0("CBL_kn")
                            condparam0.Code = dr0("code")
                            condparam0.Name1 = dr0("name1")
                            condparam0.Name2 = OptField(dr0.Table, dr0, "name2")
                            condparam0.Insulation = OptField(dr0.Table, dr0, "insulation")
                            condparam0.Material = OptField(dr0.Table, dr0, "material")
                            condparam0.NumStrands = OptField(dr0.Table, dr0, "strands", True)
                            condparam0.StrandDiam = OptField(dr0.Table, dr0, "strdia_mm", True)
                            condparam0.Drag = dr0("drag")
                            If Not IsDBNull(dr0("staywire")) AndAlso dr0("staywire").ToString.Length > 0 Then
                                condparam0.Staywire = dr0("staywire")
                            Else
                                condparam0.Staywire = False
                            End If
                            condparam0.TempCoeff = OptField(dr0.Table, dr0, "TempCoef", True)
                            condparam0.Resistance = OptField(dr0.Table, dr0, "Resistance", True)
                            condparam0.SetName = OptField(dr0.Table, dr0, "setname", True)
                            condparam0.Bundled = CType(dr0("bundled"), Boolean)
                            CondDB_orig.Add(condparam0, condparam0.Code)

                        End If
                    Next
                Else
                    ' A missing conductor table only warns and carries on. OK is set to True again
                    ' after the species section, so this alone does not make LoadDBs return False.
                    MsgBox("Warning - database file contains no conductor information", MsgBoxStyle.Critical, "API")
                    OK = False
                End If

                ' Stress-strain mode adds conductors from wirefilesdata.xml, read from the folder
                ' of the polesnwiresinipath option. ToTable(True) keeps only rows that are
                ' distinct across all columns. When that drops any rows, the file is rewritten
                ' with its schema and without the duplicates; for example, 12 rows with 2 exact
                ' copies become 10, and the file is saved with 10.
                If bStressStrain = True Then
                    ' conductor database
                    ' assume that they will be referenced to the standard path
                    Dim ds2 As New DataSet
                    Dim strFullWireDBPath As String
                    strFullWireDBPath = Options("polesnwiresinipath")
                    strFullWireDBPath = Path.GetDirectoryName(strFullWireDBPath)
                    ds2.ReadXml(strFullWireDBPath & "\wirefilesdata.xml")
                    Dim dv2 As New DataView
                    dv2.Table = ds2.Tables("conductors")
                    Dim dt As New DataTable
                    dt = dv2.ToTable(True)
                    WireFiles = dt.Copy
                    If WireFiles.Rows.Count < ds2.Tables("conductors").Rows.Count Then
                        WireFiles.WriteXml(strFullWireDBPath & "\wirefilesdata.xml", XmlWriteMode.WriteSchema)
                    End If
                    ' These codes share CondDB with the conduct table. A name already loaded
                    ' there, or two rows with the same name that differ in another column, makes
                    ' Add throw and the load return False. Drag is fixed at 1, and staywire falls
                    ' back to "False" through OptField's Bool flag.
                    For Each dr0 In dt.Rows
                        If dr0("ConcantenatedConductorName").ToString.Trim.Length = 0 Then
                            MsgBox("There is a blank entry in the Conductor database.", MsgBoxStyle.Information, "Load conductors")
                        Else
                            condparam0 = Nothing
                            condparam0.CSA = Conv_in22mm2(dr0("TotalArea_in2"))
                            condparam0.Mass = Conv_lbsp10002kgpm(dr0("TotalNominalWeight_lbpkft"))
                            condparam0.InitMass = condparam0.Mass
                            condparam0.Diam = Conv_in2mm(dr0("NominalOd_in"), True)
                            condparam0.InitDiam = condparam0.Diam
                            condparam0.CBL = Conv_lbs2kN(dr0("TotalRTS_lbf"), True)
                            condparam0.Code = dr0("ConcantenatedConductorName")
                            condparam0.Name1 = dr0("ConcantenatedConductorName")
                            condparam0.Material = OptField(dr0.Table, dr0, "Conductor")
                            condparam0.NumStrands = OptField(dr0.Table, dr0, "strands", True)
                            condparam0.StrandDiam = OptField(dr0.Table, dr0, "strdia_mm", True)
                            condparam0.Drag = 1
                            condparam0.Staywire = OptField(dr0.Table, dr0, "staywire", , True)
                            condparam0.TempCoeff = OptField(dr0.Table, dr0, "CoefThermalResistance_alfa_20C", True)
                            condparam0.Resistance = OptField(dr0.Table, dr0, "Resistance", True)
                            condparam0.SetName = OptField(dr0.Table, dr0, "setname", True)
                            CondDB.Add(condparam0, condparam0.Code)

                            condparam0 = Nothing
                            condparam0.CSA = dr0("TotalArea_in2")
                            condparam0.Mass = dr0("TotalNominalWeight_lbpkft")
                            condparam0.InitMass = condparam0.Mass
                            condparam0.Diam = dr0("NominalOd_in")
                            condparam0.InitDiam = condparam0.Diam
                            condparam0.CBL = dr0("TotalRTS_lbf")
                            condparam0.Code = dr0("ConcantenatedConductorName")
                            condparam0.Name1 = dr0("ConcantenatedConductorName")
                            condparam0.Material = OptField(dr0.Table, dr0, "Conductor")
                            condparam0.NumStrands = OptField(dr0.Table, dr0, "strands", True)
                            condparam0.StrandDiam = OptField(dr0.Table, dr0, "strdia_mm", True)
                            condparam0.Drag = 1
                            condparam0.Staywire = OptField(dr0.Table, dr0, "staywire", , True)
                            condparam0.TempCoeff = OptField(dr0.Table, dr0, "CoefThermalResistance_alfa_20C", True)
                            condparam0.Resistance = OptField(dr0.Table, dr0, "Resistance", True)
                            condparam0.SetName = OptField(dr0.Table, dr0, "setname", True)
                            CondDB_orig.Add(condparam0, condparam0.Code)

                        End If

                    Next
                End If


            Catch f1 As FileNotFoundException
                MsgBox("Database file is not found", MsgBoxStyle.Critical, "Poles 'n' Wires")
                Return False
            Catch Exception As Exception
                OK = False
                MsgBox("Error with conductor " & condparam0.Code & vbCrLf & Exception.Message, MsgBoxStyle.Information, "Load Conductors")
                Return OK
            End Try

            Try
                ' Poles_table keeps an unsorted copy of all pole rows. PolesTableExists is set
                ' only when structures1 has at least one row.
                If ds.Tables.Contains("structures1") Then
                    If ds.Tables("structures1").Rows.Count > 0 Then
                        Poles_table = ds.Tables("structures1").Copy
                        PolesTableExists = True

                        dv.Table = ds.Tables("structures1")
                        dv.Sort = "code"
                        For Each dr0 In dv.ToTable.Rows
                            If dr0("code").ToString.Trim.Length = 0 Then
                                MsgBox("There is a blank entry in the Poles database.", MsgBoxStyle.Information, "Load poles")
                            Else
                                ' Each pole row is converted twice from the same cells. Pass 1
                                ' passes True to the Conv_ helpers and goes to StructuresDB; pass
                                ' 2 passes False and goes to StructuresDB_orig.
                                For kk As Short = 1 To 2
                                    If kk = 1 Then
                                        bDiameterMetric = True
                                    Else
                                        bDiameterMetric = False
                                    End If
                                    StructPara0 = Nothing
                                    ' deflength, defsunk1, defheight, code, weightTotal,
                                    ' limitultimate and geometry must exist as columns, and a
                                    ' missing one ends the load with False. weightTotal and
                                    ' limitultimate fall back to 0 when DBNull, while the columns
                                    ' checked with Columns.Contains may be absent altogether and
                                    ' then give 0 or "".
                                    StructPara0.defLength = Conv_ft2m(dr0("deflength"), bDiameterMetric)
                                    StructPara0.defSunk1 = Conv_ft2m(dr0("defsunk1"), bDiameterMetric)
                                    StructPara0.defHeight = Conv_ft2m(dr0("defheight"), bDiameterMetric)
                                    StructPara0.code = dr0("code")
                                    If Not IsDBNull(dr0("weightTotal")) Then
                                        StructPara0.weightTotal = Conv_lb2kg(dr0("weightTotal"), bDiameterMetric)
                                    Else
                                        StructPara0.weightTotal = 0
                                    End If
                                    If ds.Tables("structures1").Columns.Contains("limitnowind") AndAlso Not IsDBNull(dr0("limitnowind")) Then
                                        StructPara0.limitnowind = Conv_lbs2kN(dr0("limitnowind"), bDiameterMetric)
                                    Else
                                        StructPara0.limitnowind = 0
                                    End If
                                    If ds.Tables("structures1").Columns.Contains("limitwind1") AndAlso Not IsDBNull(dr0("limitwind1")) Then
                                        StructPara0.limitwind1 = Conv_lbs2kN(dr0("limitwind1"), bDiameterMetric)
                                    Else
                                        StructPara0.limitwind1 = 0
                                    End If
                                    If ds.Tables("structures1").Columns.Contains("limitwind2") AndAlso Not IsDBNull(dr0("limitwind2")) Then
                                        StructPara0.limitwind2 = Conv_lbs2kN(dr0("limitwind2"), bDiameterMetric)
                                    Else
                                        StructPara0.limitwind2 = 0
                                    End If
                                    If Not IsDBNull(dr0("limitultimate")) Then
                                        StructPara0.limitultimate = Conv_lbs2kN(dr0("limitultimate"), bDiameterMetric)
                                    Else
                                        StructPara0.limitultimate = 0
                                    End If
                                    If ds.Tables("structures1").Columns.Contains("limitultimatetrans") _
                                        AndAlso Not IsDBNull(dr0("limitultimatetrans")) _
                                        AndAlso dr0("limitultimatetrans").ToString.Length > 0 Then
                                        StructPara0.limitTrans = Conv_lbs2kN(dr0("limitultimatetrans"), bDiameterMetric)
                                    Else
                                        StructPara0.limitTrans = 0
                                    End If
                                    If ds.Tables("structures1").Columns.Contains("limitdownult") _
                                        AndAlso Not IsDBNull(dr0("limitdownult")) _
                                        AndAlso dr0("limitdownult").ToString.Length > 0 Then
                                        StructPara0.limitdownult = Conv_lbs2kN(dr0("limitdownult"), bDiameterMetric)
                                    Else
                                        StructPara0.limitdownult = 0
                                    End If
                                    ' A DBNull geometry counts as True.
                                    If Not IsDBNull(dr0("geometry")) Then
                                        StructPara0.geometry = dr0("geometry")
                                    Else
                                        StructPara0.geometry = True
                                    End If
                                    If ds.Tables("structures1").Columns.Contains("setname") _
                                        AndAlso Not IsDBNull(dr0("setname")) _
                                        AndAlso dr0("setname").ToString.Length > 0 Then
                                        StructPara0.setName = dr0("setname")
                                    Else
                                        StructPara0.setName = ""
                                    End If
                                    ' Each diameter has its own Try, so one bad or missing
                                    ' diameter only prints a debug line and leaves that field at
                                    ' its default. The other diameters and the record itself are
                                    ' still stored.
                                    Try
                                        StructPara0.diamAvLong = Conv_in2mm(dr0("diamavlong"), bDiameterMetric)
                                    Catch ex As Exception
                                        Debug.Print("error for poles {0} {1}", StructPara0.code, ex.Message)
                                    End Try
                                    Try
                                        StructPara0.diamButtLong = Conv_in2mm(dr0("diamButtLong"), bDiameterMetric)
                                    Catch ex As Exception
                                        Debug.Print("error for poles {0} {1}", StructPara0.code, ex.Message)
                                    End Try
                                    Try
                                        StructPara0.diamTipLong = Conv_in2mm(dr0("diamTipLong"), bDiameterMetric)
                                    Catch ex As Exception
                                        Debug.Print("error for poles {0} {1}", StructPara0.code, ex.Message)
                                    End Try
                                    Try
                                        StructPara0.diamGLLong = Conv_in2mm(dr0("diamGLLong"), bDiameterMetric)
                                    Catch ex As Exception
                                        Debug.Print("error for poles {0} {1}", StructPara0.code, ex.Message)
                                    End Try
                                    If kk = 1 Then
                                        StructuresDB.Add(StructPara0, dr0("code"))
                                    Else
                                        StructuresDB_orig.Add(StructPara0, dr0("code"))
                                    End If
                                Next
                            End If
                        Next
                    End If
                End If
            Catch invalidEx As InvalidCastException
                MsgBox(dr0("code") & vbCrLf & "There may be an error in the Poles database. Please check.", MsgBoxStyle.Information, "Load Poles")
                OK = False
            Catch ex As Exception
                OK = False
                MsgBox(ex.Message, MsgBoxStyle.Information, "Load Poles")
                Return OK
            End Try

            Try
                If ds.Tables.Contains("poles") Then
                    If ds.Tables("poles").Rows.Count > 0 Then
                        dv.Table = ds.Tables("poles")
                        dv.Sort = "code"
                        For Each dr0 In dv.ToTable.Rows
                            ' desc, mor, msf no w, msf w and code are required. The later fields
                            ' share one Try, so the first missing one leaves itself and every
                            ' field after it at its default. For example, without fc, the fields
                            ' fc, gammat, midtaper, rhoc and fs keep their defaults while
                            ' diamtaper and fb are set.
                            speciesPara0 = Nothing
                            speciesPara0.Desc = dr0("desc")
                            speciesPara0.MOR = dr0("mor")
                            speciesPara0.MSF_no_wind = dr0("msf no w")
                            speciesPara0.MSF_wind = dr0("msf w")
                            speciesPara0.Code = dr0("code")
                            Try
                                speciesPara0.diamtaper = dr0("diamtaper")
                                speciesPara0.fb = dr0("fb")
                                speciesPara0.fc = dr0("fc")
                                speciesPara0.gammat = dr0("gammat")
                                speciesPara0.midtaper = dr0("midtaper")
                                speciesPara0.rhoc = dr0("rhoc")
                                speciesPara0.fs = dr0("fs")
                            Catch ex As Exception
                                ' probably old database version does not have those fields
                            End Try
                            SpeciesDB.Add(speciesPara0, dr0("code"))
                        Next
                    End If
                End If
                ' OK becomes True here whatever the conductor and pole sections reported, as long
                ' as neither returned early.
                OK = True
            Catch ex As Exception
                OK = False
                MsgBox(ex.Message, MsgBoxStyle.Information, "Load Species")
                Return OK
            End Try

            Try
                If ds.Tables.Contains("polemountedplant") Then
                    If ds.Tables("polemountedplant").Rows.Count > 0 Then
                        dv.Table = ds.Tables("polemountedplant")
                        dv.Sort = "code"
                        For Each dr0 In dv.ToTable.Rows
                            plant0 = Nothing
                            ' Rows with a null or empty code are skipped without a message. weight
                            ' through areaSide are required, and force through setName follow the
                            ' same stop-at-first-missing rule as the species fields.
                            If Not IsDBNull(dr0("code")) AndAlso dr0("code").ToString.Length > 0 Then
                                plant0.code = dr0("code")
                                plant0.weight = dr0("weight")
                                plant0.attachHt = dr0("attachHt")
                                plant0.Offset = dr0("Offset")
                                plant0.orientation = dr0("orientation")
                                plant0.areaFace = dr0("areaFace")
                                plant0.areaSide = dr0("areaSide")
                                Try
                                    plant0.force = dr0("force")
                                    plant0.calcType = dr0("calcType")
                                    plant0.force1 = dr0("force1")
                                    plant0.nwforce = dr0("nwforce")
                                    plant0.dforce = dr0("dforce")
                                    plant0.setName = dr0("setName")
                                Catch ex As Exception
                                    ' probably old db version
                                End Try

                                PlantDB.Add(plant0, dr0("code"))
                            End If
                        Next
                    End If
                End If
            Catch ex As Exception
                OK = False
                MsgBox(ex.Message, MsgBoxStyle.Information, "Load Plant")
                Return OK
            End Try

            Try
                If ds.Tables.Contains("Constructions") Then
                    If ds.Tables("Constructions").Rows.Count > 0 Then
                        dv.Table = ds.Tables("Constructions")
                        dv.Sort = "code"
                        ' Constructions_table holds the rows in code order, matching the order in
                        ' which the collection below is filled.
                        Constructions_table = dv.ToTable.Copy
                        For Each dr0 In dv.ToTable.Rows
                            If Not IsDBNull(dr0("code")) AndAlso dr0("code").ToString.Length > 0 Then
                                constr0 = Nothing
                                constr0.code = dr0("code")
                                constr0.description = OptField(ds.Tables("Constructions"), dr0, "description")
                                constr0.refDefault = OptField(ds.Tables("Constructions"), dr0, "refDefault", True)
                                constr0.refDBT = OptField(ds.Tables("Constructions"), dr0, "refDBT", True)
                                constr0.refDBSCct = OptField(ds.Tables("Constructions"), dr0, "refDBSCct", True)
                                constr0.refDNomHt = OptField(ds.Tables("Constructions"), dr0, "refDNomHt", True)
                                constr0.nomVoltLL = OptField(ds.Tables("Constructions"), dr0, "nomVoltLL", True)
                                constr0.nomVoltLG = OptField(ds.Tables("Constructions"), dr0, "nomVoltLG", True)
                                constr0.attachHt = OptField(ds.Tables("Constructions"), dr0, "attachHt")
                                constr0.attachOutreach = OptField(ds.Tables("Constructions"), dr0, "attachOutreach")
                                constr0.weight = OptField(ds.Tables("Constructions"), dr0, "weight", True)
                                constr0.setName = OptField(ds.Tables("Constructions"), dr0, "setName")
                                constr0.filename = OptField(ds.Tables("Constructions"), dr0, "filename")
                                ' Favourite must exist as a column. Text that Boolean.TryParse
                                ' accepts, such as "true" or "False", is stored as the cell value.
                                ' Otherwise YES or Y, in any case under Option Compare Text, gives
                                ' True, and anything else, including an empty or DBNull cell,
                                ' gives False.
                                Dim fav = dr0("Favourite")
                                Dim favParsed As Object
                                If Boolean.TryParse(fav.ToString, favParsed) Then
                                    constr0.Favourite = dr0("Favourite")
                                Else
                                    If fav.ToString = "YES" Or fav.ToString = "Y" Then
                                        constr0.Favourite = True
                                    Else
                                        constr0.Favourite = False
                                    End If
                                End If

                                ConstrDB.Add(constr0, dr0("code"))
                            End If
                        Next
                    End If
                End If
            Catch ex As Exception
                OK = False
                MsgBox(ex.Message, MsgBoxStyle.Information, "Load Constructions")
                Return OK
            End Try

            Try
                ' Soil types are only kept as a table copy, and a failure here is reported without
                ' changing the result.
                If ds.Tables.Contains("SoilConditions") Then
                    If ds.Tables("SoilConditions").Rows.Count > 0 Then
                        Soil_table = ds.Tables("SoilConditions").Copy
                    End If
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information, "Load Soil types")
            End Try
            OK = True

            ' The reader is closed here, and again in the Finally below for every other path.
            reader.Close()
            Return OK
        Catch ex As Exception
            OK = False
            MsgBox(ex.Message, MsgBoxStyle.Information, "Load databases")
            Return OK
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try

    End Function

    ''' <summary>
    ''' Soil_table, WireFiles and PolesTableExists keep their values. Poles_table and
    ''' Constructions_table lose their rows but keep their columns.
    ''' </summary>
    Public Sub ClearCollections()
        CondDB.Clear()
        CondDB_orig.Clear()
        StructuresDB.Clear()
        StructuresDB_orig.Clear()
        Poles_table.Clear()
        SpeciesDB.Clear()
        PlantDB.Clear()
        Constructions_table.Clear()
        ConstrDB.Clear()
    End Sub

    ''' <summary>
    ''' Returns the icon embedded in the entry assembly under the resource name made of the assembly
    ''' name plus ".pnw7-3.ico". It returns Nothing when that resource is absent or anything fails,
    ''' including when there is no entry assembly. The result is typed Object, so callers cast it to
    ''' Icon.
    ''' </summary>
    Public Function mFormIcon()
        'Load the PnW icon for the form
        Try
            Dim ass As Assembly = Assembly.GetEntryAssembly
            Dim an As String = ass.GetName.Name.ToString
            Dim objStream As Stream
            objStream = ass.GetManifestResourceStream(an + ".pnw7-3.ico")
            If (Not objStream Is Nothing) Then
                Dim ic As New Icon(objStream)
                objStream.Close()
                Return ic
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

End Module
