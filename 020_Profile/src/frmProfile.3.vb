' Draws and sets up the profile chart for this form, and builds the in-memory tables that hold its
' data. CreateDwg creates the drawing window and drawing handles, which DrawGrid then uses. The
' drawing control's zoom and erase events are ignored while JustDrawing is set, so the form's own
' redraws do not change the stored view or the erase handling. DrawGrid draws axes and tick labels
' into a block on screen, and DrawGrid_DXF writes a fuller grid to the DXF export. CreateDBTables
' defines the columns of every table in ds_Prof, and DrawGrid and DrawGrid_DXF read back from
' dt_gnd and dt_profpoles. Option Compare Text makes string comparisons here case-insensitive,
' which the column-name Select Case blocks depend on.
Option Compare Text

Imports Profile.Utility
Imports Profile.DBTables
Imports ProfileObjects
Imports Profile.Drawing_Utils
Imports Profile.modDrawing_Utils
Imports Profile.Common_Variables
Imports DXFLibrary
Imports Profile.modArrow
Imports Profile.modProfile
Imports LoadMESform
Imports Profile.clsCTConn
Imports Profile.modCCT
Imports Profile.modMain
Imports Profile.modProfileMain
Imports PnWAPI
Imports PNWCommon.clsQuabeNoData
Imports PNWCommon
Imports Profile.UtilitySetting
Imports Profile.UserSettings
Imports Profile.quabenoAPI
Imports Profile.Tensions
Imports Profile.Tensions.TensionData
Imports Profile.StringUtilities
Imports Profile.quabenoAPI.Methods
Imports Profile.MathUtilities

Partial Public Class frmProfile
    Inherits System.Windows.Forms.Form


#Region "Main Dwg"

    ''' <summary>
    ''' Records the visible extents after a zoom so the view can be restored later. Zooms caused by
    ''' the form's own drawing are skipped, so only the user's view is kept.
    ''' </summary>
    Private Sub ProcZmd(ByVal hLcWnd As Int32, ByVal Left As Double, ByVal Bottom As Double, ByVal Right As Double, ByVal Top As Double, ByVal PixelSize As Double)

        If JustDrawing = True Then Return
        lastleft = Left
        lastRight = Right
        lasttop = Top
        lastbottom = Bottom

    End Sub

    ''' <summary>
    ''' Handles the drawing control's erase event by passing return code 1 back to it. While
    ''' JustDrawing is set the handler exits at once and sets no return code.
    ''' </summary>
    Private Sub ProcEntErase(ByVal hdl As Int32)

        Try

            If JustDrawing = True Then Exit Sub


            Lcad.EventReturnCode(1)

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Information, "Delete entity")

        End Try

    End Sub

    ''' <summary>
    ''' Called when a ground row changes. It marks the form active and then redraws the whole
    ''' picture.
    ''' </summary>
    Private Sub GndRowChanged()
        FormActive = True
        DrawPic(Nothing, "")
    End Sub


    ''' <summary>
    ''' Must run before any drawing code, because it sets hLcWnd and hLcDrw. The window is first
    ''' created as a child of the form below the menu strip. It is then resized to the client area
    ''' minus the menu strip height and the width of lblInfo, so it does not cover either.
    ''' </summary>
    Public Sub CreateDwg()

        hLcWnd = Lcad.CreateWindow(Me.Handle, 3, 0, Me.MenuStrip1.Height, 100, 100)
        Lcad.GetClientSize(Me.Handle, Wfrm, Hfrm)
        Lcad.WndResize(hLcWnd, 0, Me.MenuStrip1.Height, Wfrm - lblInfo.Width, Hfrm - Me.MenuStrip1.Height)
        Lcad.WndRedraw(hLcWnd)

        'Create Draw Obj
        hLcDrw = Lcad.CreateDrawing()


    End Sub


    ''' <summary>
    ''' Builds the on-screen axes into hBLock and stores the extents in the form-level MinX, MaxX,
    ''' MinY and MaxY fields. errstage records how far the method got, so the error message shows
    ''' which step failed.
    ''' </summary>
    Private Sub DrawGrid()

        Dim errstage As Short
        Dim rws() As DataRow
        Dim cnt As Long
        Try
            errstage = 0
            ' Sets a handle property of the drawing to LGrid before any grid geometry is added.
            Lcad.PropPutHandle(hLcDrw, 511, LGrid)


            errstage = 1
            ' The extents need at least two ground rows. With one row or none, a default frame of
            ' chainage 0 to 200 and level 0 to 15 is used. Each Select returns the row or rows
            ' holding the extreme value, and the first one is taken.
            If dt_gnd.Rows.Count > 1 Then
                rws = dt_gnd.Select("chainage=Min(chainage)")
                MinX = rws(0)("chainage")
                rws = dt_gnd.Select("chainage=Max(chainage)")
                MaxX = rws(0)("chainage")
                rws = dt_gnd.Select("level=Min(level)")
                MinY = rws(0)("level")
                rws = dt_gnd.Select("level=Max(level)")
                MaxY = rws(0)("level")
            Else
                MinX = 0
                MaxX = 200
                MinY = 0
                MaxY = 15
            End If

            errstage = 2
            ' For these ground types the chart starts at chainage 0 and the level range is
            ' stretched to include 0. For example, levels 3 to 12 become 0 to 12, and levels -4 to
            ' -1 become -4 to 0.
            If gndType = PartType.SECTIONCHECK Or gndType = PartType.ATGND Then

                MinX = 0
                If MinY > 0 Then MinY = 0
                If MaxY < 0 Then MaxY = 0

            End If


            errstage = 3
            ' Adds headroom for the tallest pole: MaxY grows by 1.1 times the largest heightag.
            ' For example, a ground maximum of 12 with a 10 m pole gives 23. Any error here is
            ' swallowed, so the grid is still drawn without the headroom.
            Try
                Dim rwspoles() As DataRow = dt_profpoles.Select("heightag=max(heightag)")

                If rwspoles.Count > 0 Then
                    MaxY = MaxY + rwspoles(0)("heightag") * 1.1
                End If
                errstage = 33

            Catch ex As Exception
                'Don't worry
            End Try


            errstage = 4
            ' Horizontal axis at the lowest level. Levels are multiplied by the vertical scale Vs,
            ' and the axis runs 20 chainage units past the last point.
            Lcad.BlockAddLine(hBLock, MinX, MinY * Vs, MaxX + 20, MinY * Vs)

            ' Vertical line (the axis)
            Lcad.BlockAddLine(hBLock, MinX, MinY * Vs, MinX, MaxY * Vs)


            '----horizontal label markers
            errstage = 5
            ' cnt is a Long, so the Double bounds are converted to whole numbers. Ticks fall every
            ' 50 chainage units from MinX. For MinX 0 and MaxX 180 the end is 200, giving ticks at
            ' 0, 50, 100, 150 and 200.
            For cnt = MinX To (MaxX + 20) Step 50

                ' Each tick is 2 units long below the axis, and its label sits 2.5 units below the
                ' axis.
                Lcad.BlockAddLine(hBLock, cnt, MinY * Vs, cnt, (MinY * Vs) - 2)
                Lcad.BlockAddText2(hBLock, CStr(cnt), cnt, ((MinY * Vs) - 2.5), 7, 2, 1, 0, 0)
            Next

            '-----vertical label markers
            errstage = 6
            ' Level ticks fall every 5 level units. They are placed at the scaled height cnt * Vs
            ' but labelled with the unscaled level.
            For cnt = MinY To MaxY Step 5
                Lcad.BlockAddLine(hBLock, MinX, cnt * Vs, MinX - 2, cnt * Vs)
                Lcad.BlockAddText2(hBLock, CStr(cnt), MinX - 2.5, cnt * Vs, 5, 2, 1, 0, 0)
            Next

            errstage = 7


        Catch ex As Exception
            ErrMess("DrawGrid;" & errstage, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the grid to the DXF export and returns the chart's bottom-left corner in unscaled
    ''' chart units. Its local extent variables hide the form fields of the same names, so the
    ''' on-screen extents are left unchanged. On error it reports the problem and returns Nothing.
    ''' </summary>
    Private Function DrawGrid_DXF() As Point
        Try
            ' Returns the bottom left hand corner of the chart

            Dim MinX As Single
            Dim MaxX As Single
            Dim MinY As Single
            Dim MaxY As Single
            Dim cnt As Long
            Dim rw() As DataRow

            If dt_gnd.Rows.Count > 1 Then
                rw = dt_gnd.Select("chainage=Min(chainage)")
                MinX = rw(0)("chainage")
                rw = dt_gnd.Select("chainage=Max(chainage)")
                ' The 20-unit overrun is added to MaxX here, so the tick loop below needs no extra
                ' allowance.
                MaxX = rw(0)("chainage") + 20
                rw = dt_gnd.Select("level=Min(level)")
                MinY = rw(0)("level")
                rw = dt_gnd.Select("level=Max(level)")
                MaxY = rw(0)("level")
            Else
                MinX = 0
                MaxX = 200
                MinY = 0
                MaxY = 20
            End If


            ' Unlike DrawGrid, the top of the chart comes from PolesDet: each pole's ground level
            ' plus its height above ground, plus 2. For example, a pole on ground level 8 with a
            ' height of 11 gives a MaxY of 21, if the ground itself reaches no higher.
            Dim Y2 As Single = MaxY

            For Each pole As PoleDetails In PolesDet
                If (pole.gndLevel + pole.HtAG) > Y2 Then Y2 = (pole.gndLevel + pole.HtAG)
            Next

            MaxY = Y2 + 2
            ' Only MinX is reset for these ground types here. The level range is not forced to
            ' include 0.
            Select Case gndType
                Case PartType.SECTIONCHECK, PartType.ATGND
                    MinX = 0
            End Select


            'Horizontal numeric marker
            '-----------------------------

            'Line
            DXFFile.DXFLine(MinX, MinY * Vs_DXF, "0", MaxX, MinY * Vs_DXF, "0", "-1", "GRID", "")

            ' Vertical line (the axis)
            DXFFile.DXFLine(MinX, MinY * Vs_DXF, "0", MinX, MaxY * Vs_DXF, "0", "-1", "GRID", "")

            '----horizontal label markers
            For cnt = MinX To MaxX Step 50
                ' Each vertical line runs from just below the axis to the top of the chart, so it
                ' forms a full grid line rather than a short tick.
                DXFFile.DXFLine(cnt, MinY * Vs_DXF - 2, "0", cnt, MaxY * Vs_DXF, "0", "-1", "GRID", "")
                DXFFile.DXFText(cnt, MinY * Vs_DXF - 2.5, "0", "2", cnt, "-1", "", "GRID", "1", "3", "0")
            Next

            '-----vertical label markers
            For cnt = MinY To MaxY Step 5
                ' Horizontal grid lines run from just left of the axis to MaxX, every 5 level
                ' units, scaled by Vs_DXF.
                DXFFile.DXFLine(MinX - 2, cnt * Vs_DXF, "0", MaxX, cnt * Vs_DXF, "0", "-1", "GRID", "")
                DXFFile.DXFText(MinX - 2.5, cnt * Vs_DXF, "0", "2", cnt, "-1", "", "GRID", "2", "2", "0")

            Next

            ' Gives the corner in unscaled units. Callers apply Vs_DXF to the Y value themselves
            ' if they need drawing coordinates.
            Return New Point(MinX, MinY)
        Catch ex As Exception
            ErrMess("DrawGrid_DXF", ex)
            DrawGrid_DXF = Nothing
        End Try
    End Function


#End Region

    ''' <summary>
    ''' Builds the empty schema of every table in ds_Prof. The order of creation matters, because
    ''' CondTableName is derived from how many tables exist when dt_conds is added. If any step
    ''' throws, the tables built so far stay in the DataSet.
    ''' </summary>
    Private Sub CreateDBTables()

        Try


            Dim dtCols As DataColumn() = { _
                    New DataColumn("Distance", GetType(System.Single)), _
                    New DataColumn("Slope", GetType(System.Single)), _
                    New DataColumn("Chainage", GetType(System.Single)), _
                    New DataColumn("Level", GetType(System.Single)), _
                    New DataColumn("Clearance1", GetType(System.Single)), _
                    New DataColumn("Clearance2", GetType(System.Single)),
                    New DataColumn("Easting", GetType(System.Double)),
                    New DataColumn("Northing", GetType(System.Double)),
                    New DataColumn("Comment", GetType(System.String))}

            dt_gnd = New DataTable
            For Each col As DataColumn In dtCols
                dt_gnd.Columns.Add(col)
            Next
            ds_Prof.Tables.Add(dt_gnd)

            dtCols = {
                    New DataColumn("ID", GetType(String)),
                    New DataColumn("Distance", GetType(System.Single)),
                    New DataColumn("HeightAG", GetType(System.Single)),
                    New DataColumn("Length", GetType(System.Single)),
                    New DataColumn("Sunk", GetType(System.Single)),
                    New DataColumn("Easting", GetType(System.Double)),
                    New DataColumn("Northing", GetType(System.Double)),
                    New DataColumn("structure", GetType(System.String)),
                    New DataColumn("strOrient", GetType(System.Single)),
                    New DataColumn("foundationCode", GetType(System.String)),
                    New DataColumn("soilCode", GetType(System.String)),
                    New DataColumn("glDiameter", GetType(System.Single)),
                    New DataColumn("poleMountPlant", GetType(System.String)),
                    New DataColumn("numConstructions", GetType(System.Int64)),
                    New DataColumn("constrCode", GetType(System.String)),
                    New DataColumn("attachHt", GetType(System.String)),
                    New DataColumn("constrOrient", GetType(System.String)),
                    New DataColumn("constrVoltage", GetType(System.String)),
                    New DataColumn("remarks", GetType(System.String)),
                    New DataColumn("plantAttachHt", GetType(System.Single)),
                    New DataColumn("plantOrient", GetType(System.Single)),
                    New DataColumn("colour", GetType(System.Int64)),
                    New DataColumn("dwghdl", GetType(System.Int32)),
                    New DataColumn("photo", GetType(System.String)),
                    New DataColumn("stayed", GetType(System.Boolean)),
                    New DataColumn("staydir", GetType(System.Single)),
                    New DataColumn("stayht", GetType(System.Single)),
                    New DataColumn("stayangle", GetType(System.Single)),
                    New DataColumn("diam", GetType(System.Single)),
                    New DataColumn("externalTiploadCalc", GetType(System.Boolean))}

            ' Option Compare Text lets the lower-case cases match "ID" and "externalTiploadCalc".
            ' Stay values therefore default to 0, the flags default to False, and pole IDs must be
            ' unique.
            dt_profpoles = New DataTable
            For Each col As DataColumn In dtCols
                Select Case col.ColumnName
                    Case "stayht", "stayangle", "staydir"
                        col.DefaultValue = 0
                    Case "stayed", "externaltiploadcalc"
                        col.DefaultValue = False
                    Case "id"
                        col.Unique = True
                End Select
                dt_profpoles.Columns.Add(col)
            Next
            ds_Prof.Tables.Add(dt_profpoles)

            dtCols = {
                    New DataColumn("ID", GetType(System.Int32)),
                    New DataColumn("poles", GetType(System.String)),
                    New DataColumn("NumPoles", GetType(System.Int32)),
                    New DataColumn("StrainType", GetType(System.Int32)),
                    New DataColumn("MES", GetType(System.Single)),
                    New DataColumn("StrainSect", GetType(System.String)),
                    New DataColumn("Conductor", GetType(System.String)),
                    New DataColumn("CBL", GetType(System.Single)),
                    New DataColumn("kN", GetType(System.Single)),
                    New DataColumn("Table", GetType(System.String)),
                    New DataColumn("Conditions", GetType(System.String)),
                    New DataColumn("NumConditions", GetType(System.Int16)),
                    New DataColumn("AttachDetails", GetType(System.String)),
                    New DataColumn("Attach1", GetType(System.Single)),
                    New DataColumn("Attach2", GetType(System.Single)),
                    New DataColumn("Wind1", GetType(System.Single)),
                    New DataColumn("Wind2", GetType(System.Single)),
                    New DataColumn("Modify", GetType(System.Single)),
                    New DataColumn("SagType", GetType(System.Single)),
                    New DataColumn("SagValue", GetType(System.Single)),
                    New DataColumn("numconds", GetType(System.Single)),
                    New DataColumn("useConstr", GetType(Boolean)) With {.DefaultValue = False},
                    New DataColumn("condMappings", GetType(System.String)),
                    New DataColumn("Wind3", GetType(System.Single)),
                    New DataColumn("atthts", GetType(System.String)),
                    New DataColumn("Tension", GetType(System.String)),
                    New DataColumn("TensionUnits", GetType(System.String)),
                    New DataColumn("MEStype", GetType(System.Int16))
                    }

            ' Holds strain sections. Unique is set on strainsect after the table is built, so
            ' adding a second row with an existing strain section raises a constraint error.
            dt_segments = New DataTable
            For Each col As DataColumn In dtCols
                dt_segments.Columns.Add(col)
            Next
            ds_Prof.Tables.Add(dt_segments)
            dt_segments.Columns("strainsect").Unique = True

            dtCols = {
                    New DataColumn("Code", GetType(System.String)),
                    New DataColumn("Name1", GetType(System.String)),
                    New DataColumn("Name2", GetType(System.String)),
                    New DataColumn("Material", GetType(System.String)),
                    New DataColumn("Strands", GetType(System.Single)),
                    New DataColumn("StrDia_mm", GetType(System.Single)),
                    New DataColumn("Insulation", GetType(System.String)),
                    New DataColumn("Mass_kg_m", GetType(System.Single)),
                    New DataColumn("NomDia_mm", GetType(System.Single)),
                    New DataColumn("ModElast_Gpa", GetType(System.Single)),
                    New DataColumn("CSA_mm2", GetType(System.Single)),
                    New DataColumn("ExpCoeff__C", GetType(System.Single)),
                    New DataColumn("CBL_kN", GetType(System.Single)),
                    New DataColumn("Favourite", GetType(System.String)),
                    New DataColumn("Resistance", GetType(System.Single)),
                    New DataColumn("TempCoef", GetType(System.Single)),
                    New DataColumn("setName", GetType(System.String)),
                    New DataColumn("stayWire", GetType(System.String))}

            dt_conds = New DataTable
            For Each col As DataColumn In dtCols
                dt_conds.Columns.Add(col)
            Next
            ds_Prof.Tables.Add(dt_conds)

            ' dt_conds has no name, so the DataSet gives each unnamed table a name in order:
            ' Table1, Table2, and so on. Being the fourth unnamed table, dt_conds becomes
            ' "Table4". Adding or naming a table ahead of it would change this result.
            CondTableName = "Table" & ds_Prof.Tables.Count.ToString

            dtCols = {
                    New DataColumn("Name", GetType(System.String)),
                    New DataColumn("LeftPole", GetType(System.String)),
                    New DataColumn("LeftAttHt", GetType(System.Single)),
                    New DataColumn("RightPole", GetType(System.String)),
                    New DataColumn("RightAttHt", GetType(System.Single)),
                    New DataColumn("Conductor", GetType(System.String)),
                    New DataColumn("Sag", GetType(System.Single)),
                    New DataColumn("Span", GetType(System.Single)),
                    New DataColumn("Temp", GetType(System.Single)),
                    New DataColumn("MES", GetType(System.Single)),
                    New DataColumn("%CBL", GetType(Single)),
                    New DataColumn("Std Tens", GetType(Single)),
                    New DataColumn("Table", GetType(System.String)),
                    New DataColumn("UniID", GetType(System.Int64)),
                    New DataColumn("StrSect", GetType(System.String)),
                    New DataColumn("Colour", GetType(System.Int64)),
                    New DataColumn("Ice", GetType(System.Int32)),
                    New DataColumn("ActWindTen", GetType(System.Single)),
                    New DataColumn("ActNoWindTen", GetType(System.Single)),
                    New DataColumn("TransForce", GetType(System.Single)),
                    New DataColumn("ID", GetType(System.Single)),
                    New DataColumn("isSegment", GetType(System.Boolean)),
                    New DataColumn("Wind1", GetType(System.Single)),
                    New DataColumn("Wind2", GetType(System.Single)),
                    New DataColumn("SagType", GetType(System.Int64)),
                    New DataColumn("SagValue", GetType(System.Single)),
                    New DataColumn("Wind3", GetType(System.Single)),
                    New DataColumn("Cons", GetType(System.String))}

            ' One row per span of a circuit. It includes the end poles, the attachment heights,
            ' the sag and tension results, and the colour used to draw it.
            dt_CCTs = New DataTable
            For Each col As DataColumn In dtCols
                dt_CCTs.Columns.Add(col)
            Next
            ds_Prof.Tables.Add(dt_CCTs)

            ' The segment tables are added at this point, after the circuit table and before the
            ' construction table.
            CreateSegTables()

            dtCols = {
                    New DataColumn("unique", GetType(System.Int16)),
                    New DataColumn("code", GetType(System.String)),
                    New DataColumn("attht", GetType(System.Single)),
                    New DataColumn("pole", GetType(System.String)),
                    New DataColumn("segment", GetType(System.String)),
                    New DataColumn("label", GetType(System.String)),
                    New DataColumn("voltage", GetType(System.Single)),
                    New DataColumn("descr", GetType(System.String)),
                    New DataColumn("attachHt", GetType(System.String)),
                    New DataColumn("attachOutreach", GetType(System.String)),
                    New DataColumn("attachOrder", GetType(System.String))}

            dt_constr = New DataTable
            For Each col As DataColumn In dtCols
                dt_constr.Columns.Add(col)
            Next
            ' unique is an Int16 auto-increment key, so each construction row gets the next number
            ' without the caller setting it.
            dt_constr.Columns("unique").AutoIncrement = True
            ds_Prof.Tables.Add(dt_constr)

            dtCols = {
                    New DataColumn("id", GetType(System.Int16)),
                    New DataColumn("text", GetType(System.String)),
                    New DataColumn("x", GetType(System.Single)),
                    New DataColumn("y", GetType(System.Single)),
                    New DataColumn("wrapwidth", GetType(System.Single)),
                    New DataColumn("align", GetType(System.Int32)),
                    New DataColumn("rotangle", GetType(System.Single)),
                    New DataColumn("H", GetType(System.Single)),
                    New DataColumn("wscale", GetType(System.Single))}

            ' Free-text remarks placed on the drawing, with their position, wrap width, alignment,
            ' rotation, height and width scale.
            dt_remarks = New DataTable
            For Each col As DataColumn In dtCols
                dt_remarks.Columns.Add(col)
            Next
            ds_Prof.Tables.Add(dt_remarks)

            dtCols = {
                    New DataColumn("lpole", GetType(System.String)),
                    New DataColumn("rpole", GetType(System.String)),
                    New DataColumn("segment", GetType(System.String)),
                    New DataColumn("temp", GetType(System.Single)),
                    New DataColumn("Xrel", GetType(System.Single)),
                    New DataColumn("Yrel", GetType(System.Single))}
            ' Positions of circuit labels, stored as offsets (Xrel, Yrel) for a span between two
            ' poles, a segment and a temperature.
            dt_cctLabels = New DataTable
            For Each col As DataColumn In dtCols
                dt_cctLabels.Columns.Add(col)
            Next
            ds_Prof.Tables.Add(dt_cctLabels)

            dtCols = {
                    New DataColumn("ID", GetType(System.String)),
                    New DataColumn("Distance", GetType(System.Single)),
                    New DataColumn("HeightAG", GetType(System.Single))}
            dt_profobject = New DataTable
            For Each col As DataColumn In dtCols

                ' As with the poles table, Option Compare Text makes "id" match the "ID" column,
                ' so object IDs must be unique.
                Select Case col.ColumnName
                    Case "id"
                        col.Unique = True

                End Select


                dt_profobject.Columns.Add(col)
            Next
            ds_Prof.Tables.Add(dt_profobject)


        Catch ex As Exception


            ' Only the message is shown. The caller carries on with whichever tables were created
            ' before the failure.
            MsgBox(ex.Message, , "CreateDB")

        End Try


    End Sub

End Class
