' Builds a plan view of the profile data in an embedded Lcad window, showing a ground line, axis
' ticks, pole circles with labels and cross ticks, and a pair of blowout curves for each span.
' Load creates the window and drawing, then DrawPic resets the drawing and runs the steps in a
' fixed order: grid, ground, poles, then blowouts. Each step reads modProfile tables and fills
' dictEnt with entity-handle-to-text entries, which the mouse-move handler shows in lblInfo. DXF
' export sets DoDXF and reruns DrawPic, so the same steps also write to DXFFile, which DrawPic
' closes. Option Compare Text makes string comparisons here case-insensitive, including the Select
' Case on tension units and the option value test.
Option Compare Text
Imports System.IO
Imports System.Runtime.InteropServices
Imports PNWCommon
Imports PNWCommon.Util
Public Class frmPlanView
    ''' <summary>
    ''' Window and drawing handles are created once in CreateDwg and released in FormClosed; every
    ''' other step depends on them.
    ''' </summary>
    Dim hLcWnd2 As Integer
    Dim hLcDrw2 As Integer
    ''' <summary>
    ''' The block handle is fetched again on every ResetDwg because DrwNew rebuilds the drawing, and
    ''' all entities are added through it.
    ''' </summary>
    Dim hBlock2 As Integer
    ''' <summary>
    ''' The layer handles are recreated on each ResetDwg. ProcMouseMove2 compares an entity's
    ''' property 3013 handle against them to decide which text to show.
    ''' </summary>
    Dim lgnd2 As Integer
    Dim Lpole2 As Integer
    Dim lPts2 As Integer
    Dim LGrid2 As Integer
    Dim lNotes2 As Integer
    Dim Lccts2 As Integer
    ''' <summary>
    ''' Maps an entity handle to the text shown on hover. It is cleared at the start of DrawPic
    ''' because every entity is recreated. Dictionary.Add throws on a repeated handle.
    ''' </summary>
    Dim dictEnt As New Dictionary(Of Integer, String)
    ''' <summary>
    ''' Holds one PlCon for each pole, keyed by pole ID. Collection.Add throws on a repeated key, so
    ''' a repeated pole ID stops DrawPoles in its Catch.
    ''' </summary>
    Dim PolesConstr As New Collection
    ''' <summary>
    ''' Holds the far ends of the two 4-unit ticks that DrawPoles draws on either side of a pole:
    ''' E1/N1 for one tick and E2/N2 for the opposite tick.
    ''' </summary>
    Private Structure PlCon
        Dim E1 As Double
        Dim N1 As Double
        Dim E2 As Double
        Dim N2 As Double
    End Structure
    ''' <summary>
    ''' True only while CreateDXF reruns DrawPic. The drawing steps check it to decide whether to
    ''' also write DXF records.
    ''' </summary>
    Dim DoDXF As Boolean = False
    Dim DXFfilename As String
    Dim Wfrm, Hfrm, Hmenu As Integer

    Public Declare Function SetPixel Lib "gdi32" (ByVal hdc As IntPtr, _
   ByVal x As Integer, ByVal y As Integer, ByVal crColor As Integer) As Integer
    ''' <summary>
    ''' The delegates passed to Lcad are kept in fields so they stay reachable while native code may
    ''' call them.
    ''' </summary>
    Private EventMouseDown As Lcad.F_MOUSEDOWN
    Private eventmouseup As Lcad.F_MOUSEUP
    Private EventPaint As Lcad.F_PAINT
    Private EventAddCommand As Lcad.F_ADDCOMMAND
    Private EventCmdStart As Lcad.F_CMD_START
    Private EventCmdFinish As Lcad.F_CMD_FINISH
    Private EventCmdMouseDown As Lcad.F_CMD_MOUSEDOWN
    Private EventCmdMouseUp As Lcad.F_CMD_MOUSEUP
    Private EventCmdMouseMove As Lcad.F_CMD_MOUSEMOVE
    Private EventCmdString As Lcad.F_CMD_STRING
    Private eventmvd As Lcad.F_GRIPMOVE
    Private eventmoved As Lcad.F_ENTMOVE
    Private EventMouseMove2 As Lcad.F_MOUSEMOVE

    Private EventEntadded As Lcad.F_ADDENTITY

    Private EventMouseDown2 As Lcad.F_MOUSEDOWN

    ''' <summary>
    ''' Puts this form's mouse-move handler back when the form regains focus, so hover text works
    ''' again.
    ''' </summary>
    Private Sub frmPlanView_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        Lcad.OnEventMouseMove(EventMouseMove2)
    End Sub

    Private Sub frmplanview_Leave(sender As Object, e As EventArgs) Handles Me.Leave
        ' Leaving the form registers EventMouseMove in place of this form's handler.
        Lcad.OnEventMouseMove(EventMouseMove)

    End Sub

    ''' <summary>
    ''' Frees the drawing before the window that displays it.
    ''' </summary>
    Private Sub frmplanview_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Lcad.DeleteDrawing(hLcDrw2)
        Lcad.DeleteWindow(hLcWnd2)
    End Sub
    ''' <summary>
    ''' Reused for different view handles: property 538 in ResetDwg and property 517 in DrawPic.
    ''' </summary>
    Dim hView As Integer
    Public Const PROP_WIDTH As Integer = 200
    Public Const MYCMD_SKETCH As Integer = 30001
    ''' <summary>
    ''' Handlers are registered first. CreateDwg must run before ResetDwg and DrawPic because both
    ''' use hLcWnd2 and hLcDrw2. DrawPic calls ResetDwg again itself, so the drawing ends up reset
    ''' twice on load.
    ''' </summary>
    Private Sub frmplanview_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try

            SetFonts(Me)
            Me.Icon = modProfile.api.FormIcon
            EventMouseMove2 = New Lcad.F_MOUSEMOVE(AddressOf ProcMouseMove2)
            Lcad.OnEventMouseMove(EventMouseMove2)
            EventMouseDown2 = New Lcad.F_MOUSEDOWN(AddressOf ProcMouseDown2)
            Lcad.OnEventMouseDown(EventMouseDown2)

            CreateDwg()
            ResetDwg()
            DrawPic()

            Lcad.WndExeCommand(hLcWnd2, 403, 0)

        Catch ex As Exception
            MsgBox("Error in Load" & vbCrLf & ex.Message, MsgBoxStyle.Information, "Plan view")
        End Try
    End Sub

    ''' <summary>
    ''' Every mouse-down in the Lcad window gets return code 1.
    ''' </summary>
    Private Sub ProcMouseDown2()
        Lcad.EventReturnCode(1)

    End Sub

    ''' <summary>
    ''' Hit-tests the entity under window pixel (Xwin, Ywin). Its property 3013 handle picks the
    ''' case: for the poles, notes or circuits layers, the text stored in dictEnt is shown. On other
    ''' layers, or with no entity, lblInfo keeps its last text.
    ''' </summary>
    Private Sub ProcMouseMove2(ByVal hLcWnd As Integer, ByVal Button As Integer, ByVal Flags As Integer, _
                                             ByVal Xwin As Integer, ByVal Ywin As Integer, ByVal X As Double, ByVal Y As Double)
        Try
            Dim hLcEntExist As Integer
            Dim PropVal, hLcEnt As Integer
            Dim PoleID As String

            Dim entityX, entityY As Integer
            Dim ent3 As Integer
            Dim PnW_id1, Pnw_id2 As String

            ' A zero handle means nothing is under the cursor, and VB treats any non-zero handle
            ' as True.
            hLcEntExist = Lcad.WndGetEntByPoint(hLcWnd2, Xwin, Ywin)
            If hLcEntExist Then
                hLcEnt = Lcad.PropGetHandle(hLcEntExist, 3013)
                Select Case hLcEnt
                    Case Lpole2, lNotes2
                        ' Pole circles and their labels are both keyed in dictEnt with the same
                        ' text, so hovering either shows the pole's details.
                        If dictEnt.Keys.Contains(hLcEntExist) Then
                            PoleID = dictEnt.Item(hLcEntExist)
                        End If
                        lblInfo.Text = PoleID
                    Case Lccts2
                        If dictEnt.Keys.Contains(hLcEntExist) Then
                            PoleID = dictEnt.Item(hLcEntExist)
                        End If
                        lblInfo.Text = PoleID
                    Case Else
                End Select
            Else

            End If

        Catch ex As Exception
            ' Any error raises a message box on this mouse move.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "MouseMove")
        End Try
    End Sub

    ''' <summary>
    ''' The window starts at 100x100 and is resized at once to the client area minus lblInfo's
    ''' width, leaving a strip on the right for the label.
    ''' </summary>
    Sub CreateDwg()
        Dim Lret As Integer
        hLcWnd2 = Lcad.CreateWindow(Me.Handle, 3, 0, 0, 100, 100)
        Lret = Lcad.GetClientSize(Me.Handle, Wfrm, Hfrm)
        Lcad.WndResize(hLcWnd2, 0, 0, Wfrm - lblInfo.Width, Hfrm)
        Lcad.WndRedraw(hLcWnd2)

        'create drawing
        '**************
        hLcDrw2 = Lcad.CreateDrawing

    End Sub

    Private Sub ResetDwg()
        Dim dum As Integer
        ' DrwNew clears the drawing, so every handle fetched below must be read again after it.
        Lcad.DrwNew(hLcDrw2, "", hLcWnd2)

        hView = Lcad.PropGetHandle(hLcDrw2, 538)
        Lcad.PropPutBool(hView, 1381, 0)

        Lcad.WndExeCommand(hLcWnd2, 403, 0)

        hBlock2 = Lcad.PropGetHandle(hLcDrw2, 539)

        dum = RGB(255, 255, 255)
        ' Layer colours: ground red, poles and pts blue, grid and circuits green, notes white.
        lgnd2 = Lcad.DrwAddLayer(hLcDrw2, "ground", "red", 0, 5)
        Lpole2 = Lcad.DrwAddLayer(hLcDrw2, "poles", "blue", 0, 30)
        lPts2 = Lcad.DrwAddLayer(hLcDrw2, "pts", "blue", 0, 30)
        LGrid2 = Lcad.DrwAddLayer(hLcDrw2, "grid", "green", 0, 5)
        lNotes2 = Lcad.DrwAddLayer(hLcDrw2, "notes", "white", 0, 5)
        Lccts2 = Lcad.DrwAddLayer(hLcDrw2, "circuits", "green", 0, 5)
        ' Sets drawing property 501 to "ByLayer", so entities added afterwards take their colour
        ' from the layer.
        Lcad.PropPutStr(hLcDrw2, 501, "ByLayer")

        ' The dash pattern "5,-3" is 5 units drawn and 3 units gap. DrawGnd applies it to the
        ' ground polyline.
        ltDash = Lcad.DrwAddLinetype(hLcDrw2, "dashed", "5,-3")

        ' Option value "2" overrides three drawing colour properties. Any other value keeps the
        ' defaults.
        If modProfile.api.GetPnWOpt("profiler", "background", "1") = "2" Then
            Lcad.PropPutInt(hLcDrw2, 414, RGB(255, 255, 255))
            Lcad.PropPutInt(hLcDrw2, 416, RGB(0, 0, 0))
            Lcad.PropPutInt(hLcDrw2, 418, RGB(255, 0, 0))
        End If
    End Sub
    Public ltDash As Integer
    ''' <summary>
    ''' Saves the current view rectangle before the rebuild and restores it after regeneration, so a
    ''' redraw, such as during DXF export, keeps the user's zoom.
    ''' </summary>
    Private Sub DrawPic()
        Try

            hView = Lcad.PropGetHandle(hLcDrw2, 517)
            Lef = Lcad.PropGetFloat(hView, 1369)
            Bot = Lcad.PropGetFloat(hView, 1370)
            Rig = Lcad.PropGetFloat(hView, 1371)
            vTop = Lcad.PropGetFloat(hView, 1372)

            ' Both maps are cleared before the rebuild because the entity handles and keys they
            ' hold belong to the previous drawing.
            dictEnt.Clear()
            PolesConstr.Clear()
            ResetDwg()
            ' Order matters for DXF output: the entities are written in this sequence between
            ' Create and Close.
            DrawGrid()
            DrawGnd()
            DrawPoles()
            DrawBlowout()

            Lcad.DrwRegenViews(hLcDrw2, 0)
            hView = Lcad.PropGetHandle(hLcDrw2, 517)
            Lcad.ViewSetRect2(hView, Lef, Bot, Rig, vTop)
            Lcad.ViewRegen(hView, 0)
            ' The DXF file is closed on both the success path and the error path.
            If DoDXF Then
                DXFFile.Close()
                MsgBox("DXF file created", MsgBoxStyle.Information, "DXF Export")
            End If
        Catch ex As Exception
            If DoDXF Then DXFFile.Close()
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Planview DrawPic")
        End Try
    End Sub
    ''' <summary>
    ''' Axis extents come from dt_gnd's easting and northing minimum and maximum. With one row or
    ''' none, a 0–200 square is used. Each axis is drawn 20 units (offset) past its maximum.
    ''' </summary>
    Private Sub DrawGrid()
        Try
            Dim i As Long
            Dim rc As DataRow()
            Dim xmin, ymin, xmax, ymax As Single
            Dim offset As Single

            offset = 20
            Lcad.PropPutHandle(hLcDrw2, 511, LGrid2)
            If dt_gnd.Rows.Count > 1 Then
                ' The filter "easting=Min(easting)" returns the row or rows holding the minimum,
                ' and the first match supplies the value.
                rc = dt_gnd.Select("easting=Min(easting)")
                xmin = rc(0).Item("easting")
                rc = dt_gnd.Select("easting=Max(easting)")
                xmax = rc(0).Item("easting")

                rc = dt_gnd.Select("northing=Min(northing)")
                ymin = rc(0).Item("northing")
                rc = dt_gnd.Select("northing=Max(northing)")
                ymax = rc(0).Item("northing")
            Else
                xmin = 0
                xmax = 200
                ymin = 0
                ymax = 200
            End If
            Lcad.BlockAddLine(hBlock2, xmin, ymin, xmax + offset, ymin)
            Lcad.BlockAddLine(hBlock2, xmin, ymin, xmin, ymax + offset)

            ' Because i is a Long, a Single xmin is rounded first. For example, xmin = 1003.4 and
            ' xmax = 1120 give labels at 1003, 1053 and 1103, since the loop ends at 1140.
            For i = xmin To xmax + offset Step 50
                Lcad.BlockAddLine(hBlock2, i, ymin, i, ymin)
                Lcad.BlockAddText2(hBlock2, i, i, ymin, 7, 2, 1, 0, 0)
            Next
            For i = ymin To ymax + offset Step 50
                Lcad.BlockAddLine(hBlock2, xmin, i, xmin, i)
                Lcad.BlockAddText2(hBlock2, i, xmin, i, 5, 2, 1, 0, 0)
            Next

        Catch EX As Exception
            ErrMess("Planview DrawGrid", EX)
        End Try

    End Sub

    ''' <summary>
    ''' Draws the ground as one dashed polyline through the dt_gnd rows sorted by chainage, skipping
    ''' rows whose chainage is empty. The DXF parameter only suppresses the Lcad calls; DXF records
    ''' depend on DoDXF.
    ''' </summary>
    Private Sub DrawGnd(Optional ByVal DXF As Boolean = False)
        Try
            Dim hLcPl As Integer
            Dim srows() As DataRow
            Dim ls As Integer
            Dim nv As Integer = 0
            Dim pE As String = "", pN As String = ""
            If Not DXF Then Lcad.PropPutHandle(hLcDrw2, 511, lgnd2)
            If modProfile.dt_gnd.Rows.Count > 0 Then
                If DXF = False Then hLcPl = Lcad.BlockAddPolyline(hBlock2, 0, 0, 0)
                srows = modProfile.dt_gnd.Select(Nothing, "chainage")

                For ls = 0 To srows.Count - 1
                    If srows(ls).Item("chainage").ToString.Length <> 0 Then
                        If Not DXF Then Lcad.PlineAddVer(hLcPl, 0, srows(ls).Item("easting"), srows(ls).Item("northing"))
                        If DoDXF Then
                            ' DXF vertices are written one row late. For points A, B and C, the
                            ' calls are 1(0,0), 2(A), 2(B) and finally 3(C), written after the
                            ' loop.
                            If nv = 0 Then DXFFile.DXFPoly(1, "0", "0", "0", "-1", "0", "-1", "-1") Else DXFFile.DXFPoly(2, pE, pN, "0", "-1", "0", "-1", "-1")
                            pE = srows(ls).Item("easting").ToString : pN = srows(ls).Item("northing").ToString : nv += 1
                        End If
                    End If
                Next
                ' The closing record is written only when at least one vertex was seen.
                If DoDXF AndAlso nv > 0 Then DXFFile.DXFPoly(3, pE, pN, "0", "-1", "0", "-1", "-1")
                Lcad.PropPutHandle(hLcPl, 3014, ltDash)

            End If
        Catch ex As Exception
            MsgBox("Error in drawgnd" & vbCrLf & ex.Message, MsgBoxStyle.Information, "Plan View")
        End Try
    End Sub
    ''' <summary>
    ''' For each dt_profpoles row with a non-empty id, draws a radius-2 circle and a yellow label
    ''' offset by (+4, +4). Both entities are mapped in dictEnt to the pole's details text. When the
    ''' pole has dt_constr rows and there is more than one pole, it also draws two 4-unit ticks
    ''' square to the line toward the next pole.
    ''' </summary>
    Private Sub DrawPoles()
        Dim PoleRows() As DataRow
        Dim hLcPl, hltr, hblt As Integer
        Dim E1, N1, E2, N2, LStrain, sbear As Double
        Dim PoleID, str1 As String
        Dim PL As PlCon
        Dim ipole, nexr As Integer
        Dim bear As Single
        Dim pd As PoleDetails
        Dim pChainage, dist, gl As Single
        Try
            Lcad.PropPutHandle(hLcDrw2, 511, Lpole2)
            If modProfile.dt_profpoles.Rows.Count > 0 Then
                For nexr = 0 To modProfile.dt_profpoles.Rows.Count - 1
                    pd = New PoleDetails
                    pd.PoleID = modProfile.dt_profpoles.Rows(nexr).Item("id")
                    If pd.PoleID Is Nothing OrElse pd.PoleID.Length = 0 Then
                    Else
                        pChainage = CSng(modProfile.dt_profpoles.Rows(nexr).Item("distance"))
                        pd.Ch = pChainage
                        ' The ground level at the pole's chainage is stored in PoleDetails and not
                        ' used in the drawing.
                        gl = CSng(modProfile.GLHeight(pChainage))
                        pd.gndLevel = gl
                        pd.HtAG = CSng(modProfile.dt_profpoles.Rows(nexr).Item("heightag"))
                        pd.Stayed = CBool(modProfile.dt_profpoles.Rows(nexr).Item("stayed"))
                        E1 = modProfile.dt_profpoles.Rows(nexr).Item("easting")
                        N1 = modProfile.dt_profpoles.Rows(nexr).Item("northing")
                        If DoDXF Then
                            DXFFile.DXFCircle(E1.ToString, N1.ToString, "0", "2", "-1", "0")
                            DXFFile.DXFText((E1 + 3).ToString, N1.ToString, "0", "3", pd.PoleID, "-1", "", "0", 0, 0, "0")
                        End If

                        Lcad.PropPutHandle(hLcDrw2, 511, Lpole2)
                        ipole = Lcad.BlockAddCircle(hBlock2, E1, N1, 2, -1)
                        str1 = "Pole ID: " & pd.PoleID & vbCrLf &
                            "Chainage: " & pd.Ch & vbCrLf &
                            "Ht above ground: " & pd.HtAG & vbCrLf &
                            "Easting: " & Math.Round(E1, 2) & vbCrLf &
                            "Northing: " & Math.Round(N1, 2)

                        dictEnt.Add(ipole, str1)

                        PoleRows = dt_constr.Select("pole='" & pd.PoleID & "'")
                        ' The neighbouring pole sets the line direction: the next row, or the
                        ' previous row for the last pole.
                        If PoleRows.Count > 0 AndAlso modProfile.dt_profpoles.Rows.Count > 1 Then
                            If nexr < modProfile.dt_profpoles.Rows.Count - 1 Then
                                E2 = modProfile.dt_profpoles.Rows(nexr + 1).Item("easting")
                                N2 = modProfile.dt_profpoles.Rows(nexr + 1).Item("northing")
                            Else
                                E2 = modProfile.dt_profpoles.Rows(nexr - 1).Item("easting")
                                N2 = modProfile.dt_profpoles.Rows(nexr - 1).Item("northing")
                            End If
                            ' Adding π/2 turns the line direction square to it. For example, a
                            ' pole at (0,0) with the next pole at (10,0) gives Atan(0) + π/2 =
                            ' π/2, so the ticks end at (0,4) and (0,−4).
                            bear = Math.Atan((N2 - N1) / (E2 - E1)) + (0.5 * Math.PI)
                            PL = New PlCon
                            E2 = E1 + 4 * Math.Cos(bear)
                            N2 = N1 + 4 * Math.Sin(bear)
                            ipole = Lcad.BlockAddLine(hBlock2, E1, N1, E2, N2)
                            PL.E1 = E2 : PL.N1 = N2
                            E2 = E1 + 4 * Math.Cos(bear + Math.PI)
                            N2 = N1 + 4 * Math.Sin(bear + Math.PI)
                            '****************************************
                            ipole = Lcad.BlockAddLine(hBlock2, E1, N1, E2, N2)
                            PL.E2 = E2 : PL.N2 = N2
                            PolesConstr.Add(PL, pd.PoleID)
                        End If
                        ' Labels go on the notes layer, so hovering them reaches the same dictEnt
                        ' text as the circle.
                        Lcad.PropPutHandle(hLcDrw2, 511, lNotes2)
                        ipole = Lcad.BlockAddText2(hBlock2, pd.PoleID, E1 + 4, N1 + 4, 7, 3, 1, 0, 0)
                        Lcad.PropPutStr(ipole, 3003, "yellow")
                        dictEnt.Add(ipole, str1)

                        '********************************
                    End If
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "DrawPoles")
        End Try
    End Sub
    ''' <summary>
    ''' Draws two curves for one span from pole lID to pole rID, one on each side of the straight
    ''' line between them. At each whole unit lx along the span, ProfilePoint gives the sideways
    ''' offset for the given maximum Blowout. The point is placed at distance √(lx²+offset²) from
    ''' the start, at an angle turned by ±atan(−offset/lx) from the span direction. The sign is set
    ''' by linetype, −1 then +1.
    ''' </summary>
    Private Sub Blowout1cct(ByVal lID As String, ByVal rID As String, ByVal Blowout As Single)
        Try

            Dim L1, L2, L3, sbear As Double
            Dim bear As Single
            Dim hLcPl As Integer
            Dim str1, str2 As String
            Dim rows() As DataRow
            Dim pl1, pl2, A, PtBlowout As Double
            Dim lx, resAngle, dE, dN, inix, iniy, x1, y1, x2, y2, bEast, bNorth, facing() As Double
            Dim linetype As Short
            ' rows(0) throws if the pole id has no row, and the Catch reports it as a blowout plot
            ' error.
            rows = modProfile.dt_profpoles.Select("id='" & lID & "'")

            pl1 = CDbl(rows(0).Item("easting"))
            pl2 = CDbl(rows(0).Item("northing"))
            rows = modProfile.dt_profpoles.Select("id='" & rID & "'")

            L1 = CDbl(rows(0).Item("easting"))
            L2 = CDbl(rows(0).Item("northing"))

            bear = Math.Atan((L2 - pl2) / (L1 - pl1))
            bear = bear + Math.PI / 2

            For linetype = -1 To 1 Step 2
                inix = pl1
                iniy = pl2

                x2 = L1
                y2 = L2
                x1 = pl1
                y1 = pl2
                resAngle = Math.Atan((y2 - y1) / (x2 - x1))
                ' Atan only returns −π/2..π/2, so π is added when the span runs west. For example,
                ' (0,0) to (−10,0) gives 0 + π, pointing west.
                If x2 < x1 Then resAngle = resAngle + Math.PI

                dN = Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)

                dE = 0
                bEast = x1
                bNorth = y1
                hLcPl = Lcad.BlockAddPolyline(hBlock2, 0, 0, 0)
                If DoDXF Then DXFFile.DXFPoly(1, x1.ToString, y1.ToString, "0", "-1", "0", "-1", "-1")
                ' If the span is shorter than 1 unit, the loop does not run and the polyline holds
                ' only the end vertex added after it.
                For lx = 1 To Int(dN)
                    PtBlowout = modProfile.ProfilePoint(0, 0, dN, 0, lx, Blowout)
                    L3 = Math.Sqrt(lx ^ 2 + PtBlowout ^ 2)

                    sbear = Math.Atan(-PtBlowout / lx)
                    A = resAngle - sbear * linetype
                    ' The vertex added on each pass is the one computed on the previous pass, so
                    ' the first vertex is the span start. The DXF vertex record is skipped for lx
                    ' = 1 because the start point was already written with code 1.
                    If DoDXF AndAlso lx > 1 Then DXFFile.DXFPoly(2, bEast.ToString, bNorth.ToString, "0", "-1", "CCTS", "-1", "-1")
                    Lcad.PlineAddVer(hLcPl, 0, bEast, bNorth)
                    bEast = Math.Round(inix + L3 * Math.Cos(A), 2)
                    bNorth = Math.Round(iniy + L3 * Math.Sin(A), 2)
                Next
                Lcad.PlineAddVer(hLcPl, 0, x2, y2)
                str2 = "Max blowout: " & (Math.Round(Blowout, 2))

                ' Both side curves map to the same "Max blowout" text, rounded to 2 places.
                dictEnt.Add(hLcPl, str2)
                If DoDXF Then DXFFile.DXFPoly(3, x2.ToString, y2.ToString, "0", "-1", "0", "-1", "-1")
            Next
        Catch ex As Exception
            MsgBox("Error in blowout plot" & vbCrLf & ex.Message, MsgBoxStyle.Information, "Plan view")
        End Try
    End Sub

    ''' <summary>
    ''' For every segment with positive tension whose conductor is in CondsDB, computes a value from
    ''' CalcBlowout for each span between consecutive included attachment points of its strain
    ''' section, ordered by chain. Then it draws each distinct pole pair once, using the largest
    ''' value found for that pair.
    ''' </summary>
    Private Sub DrawBlowout()
        'check if cct is in Library 
        Try

            Dim col As New Collection
            Dim tr As DataRow
            Dim constrRows() As DataRow

            Dim lt As DataTable = New DataTable()
            lt.TableName = "blowouts"
            lt.Columns.Add("pole1")
            lt.Columns.Add("pole2")
            lt.Columns.Add("blowout", GetType(Single))
            lt.Columns.Add("Lconstr")
            lt.Columns.Add("Rconstr")
            Dim rowblo, SegRow As DataRow
            Dim nseg, nspan, nconstr As Short
            Dim HorzLoad, Blowout As Single
            Dim [ctype] As String
            Dim segtens, basetens As Single
            Dim extforce, baseblowout As Single
            Dim BaseCBL, MES As Single
            Dim seglen, lx, sx, pl1, pl2 As Single
            Dim ci As New PnWAPI.clsPnWAPI.CondParameters
            'check segment is under tension
            Lcad.PropPutHandle(hLcDrw2, 511, Lccts2)
            ' The value passed as BaseCBL is read from the "blowtemp" option under "sagten".
            BaseCBL = modProfile.api.GetPnWOpt("sagten", "blowtemp")
            baseblowout = modProfile.api.GetPnWOpt("windloads", "cond_blow")
            For nseg = 0 To modProfile.dt_segments.Rows.Count - 1
                SegRow = modProfile.dt_segments.Rows(nseg)
                If SegRow("tension") > 0 Then
                    [ctype] = SegRow.Item("conductor")
                    If modProfile.CondsDB.Contains([ctype]) Then
                        ci = modProfile.CondsDB([ctype])
                        MES = SegRow.Item("mes")
                        Select Case SegRow.Item("tensionunits")
                            Case "%CBL"
                                ' Tension given as %CBL is scaled by the conductor's CBL. For
                                ' example, 20 with a CBL of 50000 gives 10000.
                                segtens = SegRow.Item("tension") / 100 * ci.CBL
                            Case "tension"
                                segtens = SegRow.Item("tension")
                            Case "Table"

                        End Select
                        constrRows = modProfile.dt_seg_attpt.Select("strsection='" & SegRow.Item("strainsect") & "' AND " & "include=true", "chain")
                        For nspan = 0 To constrRows.Count - 2
                            seglen = GetSpanLen(constrRows(nspan).Item("id"), constrRows(nspan + 1).Item("id"), False)
                            lx = constrRows(nspan).Item("attht")
                            sx = constrRows(nspan + 1).Item("attht")
                            pl2 = GLHeight(constrRows(nspan).Item("chain"))
                            pl1 = GLHeight(constrRows(nspan + 1).Item("chain"))
                            ' Passes the difference between the two attachment heights (ground
                            ' level plus attachment height at each end) as the first argument to
                            ' CalcBlowout.
                            Blowout = pl2 + lx - (pl1 + sx)
                            ' MES −1 uses the span length as extforce. MES −2 and values of 0 or
                            ' more pass MES through unchanged.
                            Select Case MES
                                Case -2
                                    extforce = MES
                                Case -1
                                    extforce = seglen
                                Case Is >= 0
                                    extforce = MES
                            End Select

                            HorzLoad = modProfile.api.CalcBlowout(Blowout, seglen, BaseCBL, segtens, extforce, [ctype], baseblowout)
                            rowblo = lt.NewRow
                            rowblo("pole1") = constrRows(nspan).Item("id")
                            rowblo("pole2") = constrRows(nspan + 1).Item("id")
                            rowblo("blowout") = HorzLoad
                            lt.Rows.Add(rowblo)
                        Next
                    Else
                        ' An unknown conductor produces a message and contributes no spans, and
                        ' the loop carries on with the next segment.
                        MsgBox([ctype] + " is not in the database. Segment will be skipped", MsgBoxStyle.Information, "Draw blowout")
                    End If
                End If

            Next
            If lt.Rows.Count > 0 Then


                Dim view As New DataView()

                Dim distinctValues As New DataTable()

                view.Table = lt
                distinctValues = view.ToTable(True, "pole1", "pole2")

                For Each tr In distinctValues.Rows

                    ' Pairs can repeat across segments. Sorting by blowout descending makes row 0
                    ' the largest: for values 1.2 and 0.8 for the same pair, 1.2 is drawn.
                    constrRows = lt.Select("pole1='" & tr.Item("pole1") & "' AND pole2='" & tr.Item("pole2") & "'", "blowout DESC")
                    Blowout1cct(tr.Item("pole1"), tr.Item("pole2"), constrRows(0).Item("blowout"))
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' The view rectangle saved and restored by DrawPic.
    ''' </summary>
    Dim Lef, Bot, Rig, vTop As Single
    ''' <summary>
    ''' Keeps the Lcad window filling the client area left of lblInfo. The label is pinned to the
    ''' right edge and is 30 pixels shorter than the client height.
    ''' </summary>
    Private Sub frmplanview_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Dim Lret As Integer
        Lret = Lcad.GetClientSize(Me.Handle, Wfrm, Hfrm)
        Lcad.WndResize(hLcWnd2, 0, 0, Wfrm - lblInfo.Width, Hfrm)
        Lcad.WndRedraw(hLcWnd2)
        lblInfo.Height = Hfrm - 30
        lblInfo.Left = Wfrm - lblInfo.Width
    End Sub
    Private Sub btnDXF_Click(sender As Object, e As EventArgs) Handles btnDXF.Click
        CreateDXF()
    End Sub
    ''' <summary>
    ''' DoDXF is set before the dialog. When a file name is chosen and DXFFile.Create succeeds,
    ''' DrawPic reruns every drawing step with DXF output on and closes the file; DoDXF is then
    ''' cleared.
    ''' </summary>
    Private Sub CreateDXF()
        Try

            DoDXF = True
            With SaveFileDialog1
                .FileName = ""
                .Filter = "DXF file|*.dxf"
                .DefaultExt = "*.dxf"
                .ShowDialog()
                If Not .FileName = "" Then
                    DXFfilename = .FileName
                    If DXFFile.Create(DXFfilename) Then
                        DrawPic()
                    Else
                        MsgBox("Error creating DXF file", MsgBoxStyle.Information, "DXF export")
                    End If
                    DoDXF = False
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodInfo.GetCurrentMethod().Name)
        End Try
    End Sub

End Class
