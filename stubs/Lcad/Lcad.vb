' Stand-in for Lcad, the binding to a native Windows 2-D CAD engine that 020_Profile and
' 022_TipLoadModele draw through. The engine can't be had here; this plain managed version has only
' the members those callers use: a CAD window is a child control of the host form, drawings, layers,
' linetypes, the model-space block and its entities are kept in memory behind Integer handles,
' properties are stored and read back by numeric id, entities (lines, polylines, circles, text) are
' painted with GDI+ in world coordinates, zoom commands set the view, and the window's mouse events
' raise the registered callbacks. No file formats, no editing commands.

Public Delegate Sub F_MOUSEMOVE(hLcWnd As Integer, Button As Integer, Flags As Integer, Xwin As Integer, Ywin As Integer, X As Double, Y As Double)
Public Delegate Sub F_MOUSEDOWN(hLcWnd As Integer, Button As Integer, Flags As Integer, Xwin As Integer, Ywin As Integer, X As Double, Y As Double)
Public Delegate Sub F_MOUSEUP(hLcWnd As Integer, Button As Integer, Flags As Integer, Xwin As Integer, Ywin As Integer, X As Double, Y As Double)
Public Delegate Sub F_MOUSEDBLCLK(hLcWnd As Integer, Button As Integer, Flags As Integer, Xwin As Integer, Ywin As Integer, X As Double, Y As Double)
Public Delegate Sub F_ZOOM(hLcWnd As Integer, Left As Double, Bottom As Double, Right As Double, Top As Double, PixelSize As Double)
Public Delegate Sub F_ENTERASE(hEnt As Integer)
''' <summary>Grips: a line has 0 (start), 1 (end), 2 (middle); a polyline one per vertex; a circle
''' and a text one each (centre, insertion point). bDrag is 1 while dragging, 0 on the drop.</summary>
Public Delegate Sub F_GRIPMOVE(hEnt As Integer, iGrip As Integer, ByRef X As Double, ByRef Y As Double, ByRef Angle As Double, bDrag As Integer)
' The callers only declare fields of these types; nothing registers or raises them.
Public Delegate Sub F_PAINT(hLcWnd As Integer)
Public Delegate Sub F_ADDCOMMAND(hLcWnd As Integer)
Public Delegate Sub F_CMD_START(hCmd As Integer)
Public Delegate Sub F_CMD_FINISH(hCmd As Integer)
Public Delegate Sub F_CMD_MOUSEDOWN(hCmd As Integer)
Public Delegate Sub F_CMD_MOUSEUP(hCmd As Integer)
Public Delegate Sub F_CMD_MOUSEMOVE(hCmd As Integer)
Public Delegate Sub F_CMD_STRING(hCmd As Integer, Str As String)
Public Delegate Sub F_ENTMOVE(hEnt As Integer)
Public Delegate Sub F_ADDENTITY(hEnt As Integer)

''' <summary>Window commands for WndExeCommand. Any other code does nothing here.</summary>
Public Enum CmCmds As Integer
    CM_ZOOMEXTENTS = 403
    CM_ZOOMZOOMWINDOW = 421
    CM_ZOOMREALTIMEPAN = 422
End Enum

''' <summary>Property ids with names (the callers use the rest as numbers).</summary>
Public Enum PROP As Integer
    PROP_BgColour = 414
    PROP_Colour = 3003
    PROP_Linetype = 3014
End Enum

Friend Class Obj
    Public Id As Integer
    Public Drw As Drawing
    Public ReadOnly Props As New Dictionary(Of Integer, Object)
End Class

Friend Class Drawing
    Inherits Obj
    Public Wnd As CadWindow
    Public Block As Block, View As Obj
    Public ReadOnly Owned As New List(Of Obj)
    Public NextId As Integer
End Class

Friend Class Block
    Inherits Obj
    Public ReadOnly Ents As New List(Of Ent)
End Class

Friend Class Layer
    Inherits Obj
    Public Name, Colour As String
    Public Linetype, Weight As Integer
End Class

Friend Class Linetype
    Inherits Obj
    Public Pattern As Single()
End Class

Friend Enum EntKind
    Line
    Pline
    Circle
    Text
End Enum

Friend Class Ent
    Inherits Obj
    Public Kind As EntKind
    Public ReadOnly Pts As New List(Of PointD)
    Public R As Double, Filled, Closed, Erased As Boolean
End Class

Friend Structure PointD
    Public X, Y As Double
    Sub New(x As Double, y As Double)
        Me.X = x : Me.Y = y
    End Sub
End Structure

Public Module LcadApi
    ' drawing properties
    Private Const P_BGCOLOUR = 414, P_FGCOLOUR = 416, P_DEFCOLOUR = 501, P_LAYER = 511
    Private Const P_VIEW = 517, P_CURVIEW = 538, P_MODEL = 539
    ' view properties: the world rectangle shown
    Private Const P_LEFT = 1369, P_BOTTOM = 1370, P_RIGHT = 1371, P_TOP = 1372
    ' entity properties
    Private Const P_ID = 3001, P_COLOUR = 3003, P_ENTLAYER = 3013, P_LTYPE = 3014, P_LWEIGHT = 3016
    Private Const P_TEXT = 3402, P_ALIGN = 3405, P_ANGLE = 3413, P_X = 3455, P_Y = 3456
    Private Const P_HEIGHT = 3458, P_WSCALE = 3459, P_WRAP = 3464
    Private Const PICK_PX = 4

    Private ReadOnly Objs As New Dictionary(Of Integer, Obj) From {{0, New Obj}}
    Private ReadOnly Wnds As New Dictionary(Of Integer, CadWindow)
    Private LastHdl As Integer
    Private EvMouseMove As F_MOUSEMOVE, EvMouseDown As F_MOUSEDOWN, EvMouseDblClk As F_MOUSEDBLCLK
    Private EvZoom As F_ZOOM, EvEntErase As F_ENTERASE, EvGripMove As F_GRIPMOVE
    Private RetCode As Integer
    Private ReadOnly Measure As Graphics = Graphics.FromImage(New Bitmap(1, 1))

    ' ---- setup ----

    ''' <summary>Nothing to set up or release in the managed stand-in.</summary>
    Public Sub Initialize()
    End Sub

    Public Sub Uninitialize(bFull As Integer)
    End Sub

    ''' <summary>Adds a CAD window as a child control of the control whose handle is given.</summary>
    Public Function CreateWindow(hParent As IntPtr, Style As Integer, X As Integer, Y As Integer, W As Integer, H As Integer) As Integer
        Dim host = Control.FromHandle(hParent)
        If host Is Nothing Then Return 0
        LastHdl += 1
        ' Style is ignored. The window is a managed child control at (X, Y) in the host. The
        ' handle returned comes from the same counter as drawings, layers and entities.
        Dim wnd As New CadWindow With {.Id = LastHdl, .Bounds = New Rectangle(X, Y, Math.Max(W, 1), Math.Max(H, 1))}
        Wnds(wnd.Id) = wnd
        host.Controls.Add(wnd)
        wnd.BringToFront()
        Return wnd.Id
    End Function

    Public Sub DeleteWindow(hLcWnd As Integer)
        Dim wnd = GetWnd(hLcWnd)
        If wnd Is Nothing Then Return
        If wnd.Drw IsNot Nothing Then wnd.Drw.Wnd = Nothing
        Wnds.Remove(hLcWnd)
        If wnd.Parent IsNot Nothing Then wnd.Parent.Controls.Remove(wnd)
        wnd.Dispose()
    End Sub

    Public Function GetClientSize(hWnd As IntPtr, ByRef W As Integer, ByRef H As Integer) As Integer
        Dim c = Control.FromHandle(hWnd)
        If c Is Nothing Then Return 0
        W = c.ClientSize.Width : H = c.ClientSize.Height
        Return 1
    End Function

    ''' <summary>Moves/sizes the window; the view keeps its centre and scale.</summary>
    Public Sub WndResize(hLcWnd As Integer, X As Integer, Y As Integer, W As Integer, H As Integer)
        Dim wnd = GetWnd(hLcWnd)
        If wnd Is Nothing Then Return
        Dim l, t, ps As Double
        Dim keep = wnd.Drw IsNot Nothing AndAlso ViewOf(wnd, l, t, ps)
        Dim cx = l + ps * wnd.Width / 2, cy = t - ps * wnd.Height / 2
        wnd.SetBounds(X, Y, Math.Max(W, 1), Math.Max(H, 1))
        If keep Then StoreView(wnd.Drw, cx - ps * wnd.Width / 2, cy - ps * wnd.Height / 2, cx + ps * wnd.Width / 2, cy + ps * wnd.Height / 2)
    End Sub

    Public Sub WndRedraw(hLcWnd As Integer)
        Dim wnd = GetWnd(hLcWnd)
        If wnd IsNot Nothing Then wnd.Refresh()
    End Sub

    ' ---- drawings ----

    Public Function CreateDrawing() As Integer
        Dim d As New Drawing
        NewHdl(d)
        ResetDrawing(d)
        Return d.Id
    End Function

    ''' <summary>Starts the drawing afresh (layer "0", model-space block, view) and shows it in the
    ''' window. No file is read.</summary>
    Public Sub DrwNew(hLcDrw As Integer, FileName As String, hLcWnd As Integer)
        Dim d = TryCast(GetObj(hLcDrw), Drawing)
        If d Is Nothing Then Return
        ResetDrawing(d)
        Dim wnd = GetWnd(hLcWnd)
        If wnd Is Nothing Then Return
        If wnd.Drw IsNot Nothing AndAlso wnd.Drw IsNot d Then wnd.Drw.Wnd = Nothing
        If d.Wnd IsNot Nothing AndAlso d.Wnd IsNot wnd Then d.Wnd.Drw = Nothing : d.Wnd.Invalidate()
        wnd.Drw = d : d.Wnd = wnd
        wnd.Invalidate()
    End Sub

    Public Sub DeleteDrawing(hLcDrw As Integer)
        Dim d = TryCast(GetObj(hLcDrw), Drawing)
        If d Is Nothing Then Return
        ResetDrawing(d, False)
        If d.Wnd IsNot Nothing Then d.Wnd.Drw = Nothing : d.Wnd.Invalidate()
        Objs.Remove(hLcDrw)
    End Sub

    Public Function DrwAddLayer(hLcDrw As Integer, Name As String, Colour As String, hLinetype As Integer, LWeight As Integer) As Integer
        Dim d = TryCast(GetObj(hLcDrw), Drawing)
        If d Is Nothing Then Return 0
        Return Own(d, New Layer With {.Name = Name, .Colour = Colour, .Linetype = hLinetype, .Weight = LWeight})
    End Function

    ''' <summary>Pattern: dash lengths in drawing units, negative for gaps, e.g. "5,-3".</summary>
    Public Function DrwAddLinetype(hLcDrw As Integer, Name As String, Pattern As String) As Integer
        Dim d = TryCast(GetObj(hLcDrw), Drawing)
        If d Is Nothing Then Return 0
        ' Each length is taken as its absolute value, so dashes and gaps are told apart only by
        ' position. The pattern must start with a dash and alternate.
        Dim dashes = Pattern.Split(","c).Where(Function(s) s.Trim.Length > 0).Select(Function(s) CSng(Math.Abs(Val(s)))).ToArray
        Return Own(d, New Linetype With {.Pattern = dashes})
    End Function

    Public Function DrwGetEntByID(hLcDrw As Integer, Id As Integer) As Integer
        Dim d = TryCast(GetObj(hLcDrw), Drawing)
        If d Is Nothing Then Return 0
        For Each e In d.Block.Ents
            If PropGetInt(e.Id, P_ID) = Id Then Return e.Id
        Next
        Return 0
    End Function

    Public Sub DrwRegenViews(hLcDrw As Integer, Optional Mode As Integer = 0)
        Dim d = TryCast(GetObj(hLcDrw), Drawing)
        ' Mode is ignored. Entities are painted straight from the in-memory lists on each paint,
        ' so a regeneration here is only a repaint.
        If d IsNot Nothing AndAlso d.Wnd IsNot Nothing Then d.Wnd.Refresh()
    End Sub

    Public Sub ViewRegen(hView As Integer, Mode As Integer)
        Dim v = GetObj(hView)
        If v IsNot Nothing AndAlso v.Drw IsNot Nothing AndAlso v.Drw.Wnd IsNot Nothing Then v.Drw.Wnd.Refresh()
    End Sub

    Public Sub ViewSetRect2(hView As Integer, Left As Double, Bottom As Double, Right As Double, Top As Double)
        Dim v = GetObj(hView)
        If v IsNot Nothing AndAlso v.Drw IsNot Nothing Then SetView(v.Drw, Left, Bottom, Right, Top)
    End Sub

    ' ---- entities ----

    Public Function BlockAddLine(hBlock As Integer, X1 As Double, Y1 As Double, X2 As Double, Y2 As Double) As Integer
        Dim e = AddEnt(hBlock, EntKind.Line)
        If e Is Nothing Then Return 0
        e.Pts.Add(New PointD(X1, Y1)) : e.Pts.Add(New PointD(X2, Y2))
        Return e.Id
    End Function

    Public Function BlockAddCircle(hBlock As Integer, X As Double, Y As Double, Radius As Double, bFill As Integer) As Integer
        Dim e = AddEnt(hBlock, EntKind.Circle)
        If e Is Nothing Then Return 0
        e.Pts.Add(New PointD(X, Y)) : e.R = Radius : e.Filled = bFill <> 0
        Return e.Id
    End Function

    ''' <summary>An empty polyline; PlineAddVer appends its vertices.</summary>
    Public Function BlockAddPolyline(hBlock As Integer, FitType As Integer, bClosed As Integer, Width As Double) As Integer
        ' FitType and Width are ignored. The polyline is drawn as straight segments with the pen
        ' from its line weight, never fitted to a curve or given a width.
        Dim e = AddEnt(hBlock, EntKind.Pline)
        If e Is Nothing Then Return 0
        e.Closed = bClosed <> 0
        Return e.Id
    End Function

    ''' <summary>Adds a vertex after the given vertex index (0: at the end).</summary>
    Public Sub PlineAddVer(hPline As Integer, iVerAfter As Integer, X As Double, Y As Double)
        Dim e = TryCast(GetObj(hPline), Ent)
        If e Is Nothing OrElse e.Kind <> EntKind.Pline Then Return
        If iVerAfter > 0 AndAlso iVerAfter < e.Pts.Count Then e.Pts.Insert(iVerAfter, New PointD(X, Y)) Else e.Pts.Add(New PointD(X, Y))
    End Sub

    ''' <summary>Align is the place of (X, Y) on the text box: 0/1/2 bottom left/centre/right, 3/4/5
    ''' middle, 6/7/8 top. Height is in drawing units, Angle in degrees.</summary>
    Public Function BlockAddText2(hBlock As Integer, Text As String, X As Double, Y As Double, Align As Integer, Height As Double, WScale As Double, Angle As Double, Oblique As Double) As Integer
        ' Oblique is not passed on, so the text is drawn without slant.
        Return AddText(hBlock, Text, X, Y, Align, Height, WScale, Angle, 0)
    End Function

    ''' <summary>Multi-line text wrapped at WrapWidth drawing units.</summary>
    Public Function BlockAddMText(hBlock As Integer, Text As String, X As Double, Y As Double, WrapWidth As Double, Align As Integer, Angle As Double, Height As Double, WScale As Double) As Integer
        Return AddText(hBlock, Text, X, Y, Align, Height, WScale, Angle, WrapWidth)
    End Function

    Public Function BlockGetLastEnt(hBlock As Integer) As Integer
        Dim b = TryCast(GetObj(hBlock), Block)
        If b Is Nothing OrElse b.Ents.Count = 0 Then Return 0
        Return b.Ents(b.Ents.Count - 1).Id
    End Function

    ''' <summary>Erases (bErase non-zero) or restores an entity. The erase event may keep it
    ''' (EventReturnCode(1)).</summary>
    Public Sub EntErase(hEnt As Integer, bErase As Integer)
        Dim e = TryCast(GetObj(hEnt), Ent)
        If e Is Nothing Then Return
        If bErase <> 0 Then
            RetCode = 0
            If EvEntErase IsNot Nothing Then EvEntErase(hEnt)
            If RetCode = 1 Then Return
        End If
        e.Erased = bErase <> 0
    End Sub

    ' ---- properties by id ----

    Public Sub PropPutStr(hObj As Integer, Id As Integer, Value As String)
        PutProp(hObj, Id, Value)
    End Sub

    Public Sub PropPutInt(hObj As Integer, Id As Integer, Value As Integer)
        PutProp(hObj, Id, Value)
    End Sub

    Public Sub PropPutBool(hObj As Integer, Id As Integer, Value As Integer)
        PutProp(hObj, Id, Value <> 0)
    End Sub

    Public Sub PropPutHandle(hObj As Integer, Id As Integer, Value As Integer)
        PutProp(hObj, Id, Value)
    End Sub

    Public Function PropGetStr(hObj As Integer, Id As Integer) As String
        Dim v = GetProp(hObj, Id)
        Return If(v Is Nothing, "", CStr(v))
    End Function

    Public Function PropGetInt(hObj As Integer, Id As Integer) As Integer
        Dim v = GetProp(hObj, Id)
        Try
            Return If(v Is Nothing, 0, CInt(v))
        Catch ex As InvalidCastException
            Return 0
        End Try
    End Function

    Public Function PropGetHandle(hObj As Integer, Id As Integer) As Integer
        Return PropGetInt(hObj, Id)
    End Function

    Public Function PropGetFloat(hObj As Integer, Id As Integer) As Double
        Dim v = GetProp(hObj, Id)
        Try
            Return If(v Is Nothing, 0.0, CDbl(v))
        Catch ex As InvalidCastException
            Return 0.0
        End Try
    End Function

    ' ---- view ----

    ''' <summary>Zoom extents (403); zoom window (421) and real-time pan (422) take the next left
    ''' drag in the window. Other commands do nothing here.</summary>
    Public Sub WndExeCommand(hLcWnd As Integer, Command As Integer, Param As Integer)
        Dim wnd = GetWnd(hLcWnd)
        If wnd Is Nothing Then Return
        ' Param is not used by any command here.
        Select Case Command
            Case CmCmds.CM_ZOOMEXTENTS
                If wnd.Drw IsNot Nothing Then ZoomExtents(wnd.Drw)
            Case CmCmds.CM_ZOOMZOOMWINDOW, CmCmds.CM_ZOOMREALTIMEPAN
                wnd.Mode = Command
        End Select
    End Sub

    Public Sub WndZoomRect(hLcWnd As Integer, Left As Double, Bottom As Double, Right As Double, Top As Double)
        Dim wnd = GetWnd(hLcWnd)
        If wnd IsNot Nothing AndAlso wnd.Drw IsNot Nothing Then SetView(wnd.Drw, Left, Bottom, Right, Top)
    End Sub

    ''' <summary>The entity nearest to the window point within a few pixels, or 0.</summary>
    Public Function WndGetEntByPoint(hLcWnd As Integer, Xwin As Integer, Ywin As Integer) As Integer
        Dim wnd = GetWnd(hLcWnd)
        Dim l, t, ps As Double
        If wnd Is Nothing OrElse wnd.Drw Is Nothing OrElse Not ViewOf(wnd, l, t, ps) Then Return 0
        Dim best = 0, bestD As Double = PICK_PX, p As New PointF(Xwin, Ywin)
        For Each e In wnd.Drw.Block.Ents
            If e.Erased Then Continue For
            Dim sp = e.Pts.Select(Function(q) ToScreen(q, l, t, ps)).ToList
            Dim dist As Double = Double.MaxValue
            Select Case e.Kind
                Case EntKind.Line, EntKind.Pline
                    If e.Closed AndAlso sp.Count > 2 Then sp.Add(sp(0))
                    For i = 1 To sp.Count - 1
                        dist = Math.Min(dist, SegDist(p, sp(i - 1), sp(i)))
                    Next
                    If sp.Count = 1 Then dist = SegDist(p, sp(0), sp(0))
                Case EntKind.Circle
                    Dim dc = SegDist(p, sp(0), sp(0)) - e.R / ps
                    dist = If(e.Filled, Math.Max(0, dc), Math.Abs(dc))
                Case EntKind.Text
                    Dim box = TextBox(e, l, t, ps)
                    Dim xs = box.Select(Function(q) q.X), ys = box.Select(Function(q) q.Y)
                    Dim dx = Math.Max(0, Math.Max(xs.Min - p.X, p.X - xs.Max)), dy = Math.Max(0, Math.Max(ys.Min - p.Y, p.Y - ys.Max))
                    dist = Math.Sqrt(dx * dx + dy * dy)
            End Select
            If dist <= bestD Then best = e.Id : bestD = dist
        Next
        Return best
    End Function

    ' ---- events ----

    Public Sub OnEventMouseMove(Proc As F_MOUSEMOVE)
        EvMouseMove = Proc
    End Sub

    Public Sub OnEventMouseDown(Proc As F_MOUSEDOWN)
        EvMouseDown = Proc
    End Sub

    Public Sub OnEventMouseDblClk(Proc As F_MOUSEDBLCLK)
        EvMouseDblClk = Proc
    End Sub

    Public Sub OnEventZoom(Proc As F_ZOOM)
        EvZoom = Proc
    End Sub

    Public Sub OnEventEntErase(Proc As F_ENTERASE)
        EvEntErase = Proc
    End Sub

    Public Sub OnEventGripMove(Proc As F_GRIPMOVE)
        EvGripMove = Proc
    End Sub

    ''' <summary>Set by a callback: 1 stops what the engine does next (keeps the entity, skips
    ''' the mouse-down handling).</summary>
    Public Sub EventReturnCode(Code As Integer)
        RetCode = Code
    End Sub

    ' ---- internals ----

    Private Function GetObj(h As Integer) As Obj
        Dim o As Obj = Nothing
        Objs.TryGetValue(h, o)
        Return o
    End Function

    Private Function GetWnd(h As Integer) As CadWindow
        Dim w As CadWindow = Nothing
        Wnds.TryGetValue(h, w)
        Return w
    End Function

    Private Sub PutProp(h As Integer, id As Integer, value As Object)
        Dim o = GetObj(h)
        If o IsNot Nothing Then o.Props(id) = value
    End Sub

    Private Function GetProp(h As Integer, id As Integer) As Object
        Dim o = GetObj(h), v As Object = Nothing
        If o IsNot Nothing Then o.Props.TryGetValue(id, v)
        Return v
    End Function

    Private Function NewHdl(o As Obj) As Integer
        LastHdl += 1
        o.Id = LastHdl
        Objs(o.Id) = o
        Return o.Id
    End Function

    Private Function Own(d As Drawing, o As Obj) As Integer
        o.Drw = d
        d.Owned.Add(o)
        Return NewHdl(o)
    End Function

    Private Sub ResetDrawing(d As Drawing, Optional fresh As Boolean = True)
        For Each o In d.Owned
            Objs.Remove(o.Id)
        Next
        d.Owned.Clear() : d.Props.Clear() : d.NextId = 0
        If Not fresh Then Return
        d.Block = New Block : d.View = New Obj
        d.Props(P_MODEL) = Own(d, d.Block)
        d.Props(P_VIEW) = Own(d, d.View) : d.Props(P_CURVIEW) = d.View.Id
        d.Props(P_LAYER) = DrwAddLayer(d.Id, "0", "white", 0, 0)
    End Sub

    Private Function AddEnt(hBlock As Integer, kind As EntKind) As Ent
        Dim b = TryCast(GetObj(hBlock), Block)
        If b Is Nothing Then Return Nothing
        Dim e As New Ent With {.Kind = kind}
        Own(b.Drw, e)
        b.Drw.NextId += 1
        e.Props(P_ID) = b.Drw.NextId
        e.Props(P_ENTLAYER) = b.Drw.Props(P_LAYER)
        b.Ents.Add(e)
        Return e
    End Function

    Private Function AddText(hBlock As Integer, text As String, x As Double, y As Double, align As Integer, height As Double, wscale As Double, angle As Double, wrap As Double) As Integer
        Dim e = AddEnt(hBlock, EntKind.Text)
        If e Is Nothing Then Return 0
        e.Props(P_TEXT) = text : e.Props(P_X) = x : e.Props(P_Y) = y : e.Props(P_ALIGN) = align
        e.Props(P_HEIGHT) = height : e.Props(P_WSCALE) = wscale : e.Props(P_ANGLE) = angle : e.Props(P_WRAP) = wrap
        Return e.Id
    End Function

    ''' <summary>The point an entity stands for: insertion point of a text, else its stored points.</summary>
    Private Function EntPts(e As Ent) As List(Of PointD)
        If e.Kind = EntKind.Text Then Return New List(Of PointD) From {New PointD(PropGetFloat(e.Id, P_X), PropGetFloat(e.Id, P_Y))}
        Return e.Pts
    End Function

    ''' <summary>Shown rectangle of the window's drawing: left, top and world units per pixel.</summary>
    Friend Function ViewOf(wnd As CadWindow, ByRef l As Double, ByRef t As Double, ByRef ps As Double) As Boolean
        If wnd.Drw Is Nothing Then Return False
        Dim v = wnd.Drw.View.Id
        l = PropGetFloat(v, P_LEFT) : t = PropGetFloat(v, P_TOP)
        Dim r = PropGetFloat(v, P_RIGHT), b = PropGetFloat(v, P_BOTTOM)
        If r <= l OrElse t <= b Then l = 0 : b = 0 : r = 100 : t = 100
        ps = Math.Max((r - l) / wnd.Width, (t - b) / wnd.Height)
        Dim cx = (l + r) / 2, cy = (b + t) / 2
        l = cx - ps * wnd.Width / 2 : t = cy + ps * wnd.Height / 2
        Return True
    End Function

    Private Sub StoreView(d As Drawing, l As Double, b As Double, r As Double, t As Double)
        Dim v = d.View.Id
        PutProp(v, P_LEFT, l) : PutProp(v, P_BOTTOM, b) : PutProp(v, P_RIGHT, r) : PutProp(v, P_TOP, t)
    End Sub

    ''' <summary>Shows the rectangle (widened to the window's shape), raises the zoom event and
    ''' repaints. An empty rectangle is ignored.</summary>
    Friend Sub SetView(d As Drawing, l As Double, b As Double, r As Double, t As Double)
        If Not (r > l AndAlso t > b) Then Return
        StoreView(d, l, b, r, t)
        Dim wnd = d.Wnd
        If wnd Is Nothing Then Return
        Dim ps As Double
        ViewOf(wnd, l, t, ps)
        r = l + ps * wnd.Width : b = t - ps * wnd.Height
        StoreView(d, l, b, r, t)
        If EvZoom IsNot Nothing Then EvZoom(wnd.Id, l, b, r, t, ps)
        wnd.Refresh()
    End Sub

    Private Sub ZoomExtents(d As Drawing)
        Dim xs As New List(Of Double), ys As New List(Of Double)
        For Each e In d.Block.Ents
            If e.Erased Then Continue For
            Dim pad = If(e.Kind = EntKind.Circle, e.R, If(e.Kind = EntKind.Text, PropGetFloat(e.Id, P_HEIGHT), 0))
            For Each p In EntPts(e)
                xs.Add(p.X - pad) : xs.Add(p.X + pad) : ys.Add(p.Y - pad) : ys.Add(p.Y + pad)
            Next
        Next
        If xs.Count = 0 Then Return
        Dim w = Math.Max(xs.Max - xs.Min, 1), h = Math.Max(ys.Max - ys.Min, 1)
        Dim cx = (xs.Max + xs.Min) / 2, cy = (ys.Max + ys.Min) / 2
        SetView(d, cx - w * 0.55, cy - h * 0.55, cx + w * 0.55, cy + h * 0.55)
    End Sub

    Friend Function ToScreen(p As PointD, l As Double, t As Double, ps As Double) As PointF
        Return New PointF(CSng((p.X - l) / ps), CSng((t - p.Y) / ps))
    End Function

    Private Function SegDist(p As PointF, a As PointF, b As PointF) As Double
        Dim dx = b.X - a.X, dy = b.Y - a.Y, len2 = dx * dx + dy * dy
        Dim u = If(len2 = 0, 0, Math.Max(0, Math.Min(1, ((p.X - a.X) * dx + (p.Y - a.Y) * dy) / len2)))
        Dim qx = a.X + u * dx - p.X, qy = a.Y + u * dy - p.Y
        Return Math.Sqrt(qx * qx + qy * qy)
    End Function

    Private Function TextFont(e As Ent, ps As Double) As Font
        ' Text height is the height of capitals, about 0.72 of the font's em size.
        Dim em = PropGetFloat(e.Id, P_HEIGHT) / ps / 0.72
        ' No text style or font is read, so every text is drawn in the generic sans-serif face.
        Return New Font(FontFamily.GenericSansSerif, CSng(Math.Max(0.5, Math.Min(em, 4000))), GraphicsUnit.Pixel)
    End Function

    ''' <summary>Unscaled size of the text in pixels, and its offset from the insertion point.</summary>
    Private Function TextLayout(e As Ent, f As Font, ps As Double, ByRef ox As Single, ByRef oy As Single) As SizeF
        Dim wrap = PropGetFloat(e.Id, P_WRAP) / ps
        Dim sz = If(wrap > 0, Measure.MeasureString(PropGetStr(e.Id, P_TEXT), f, CInt(Math.Min(wrap, 100000))), Measure.MeasureString(PropGetStr(e.Id, P_TEXT), f))
        Dim ws = WScale(e), align = PropGetInt(e.Id, P_ALIGN)
        ox = -(align Mod 3) * sz.Width * ws / 2
        oy = -(2 - Math.Min(2, align \ 3)) * sz.Height / 2
        Return sz
    End Function

    Private Function WScale(e As Ent) As Single
        Dim ws = PropGetFloat(e.Id, P_WSCALE)
        Return CSng(If(ws > 0, ws, 1))
    End Function

    ''' <summary>The four screen corners of a text.</summary>
    Private Function TextBox(e As Ent, l As Double, t As Double, ps As Double) As PointF()
        Dim ox, oy As Single
        Dim sz As SizeF
        Using f = TextFont(e, ps)
            sz = TextLayout(e, f, ps, ox, oy)
        End Using
        Dim w = sz.Width * WScale(e)
        Dim c = {New PointF(ox, oy), New PointF(ox + w, oy), New PointF(ox + w, oy + sz.Height), New PointF(ox, oy + sz.Height)}
        Using m As New Matrix
            Dim ins = ToScreen(EntPts(e)(0), l, t, ps)
            m.Translate(ins.X, ins.Y)
            m.Rotate(-CSng(PropGetFloat(e.Id, P_ANGLE)))
            m.TransformPoints(c)
        End Using
        Return c
    End Function

    Private Function ParseColour(s As String) As Color
        s = s.Trim
        If s.Contains(",") Then
            Dim p = s.Split(","c).Select(Function(x) CInt(Math.Max(0, Math.Min(255, Val(x))))).ToArray
            If p.Length >= 3 Then Return Color.FromArgb(p(0), p(1), p(2))
        End If
        Select Case s.ToLowerInvariant
            Case "red" : Return Color.FromArgb(255, 0, 0)
            Case "yellow" : Return Color.FromArgb(255, 255, 0)
            Case "green" : Return Color.FromArgb(0, 255, 0)
            Case "cyan" : Return Color.FromArgb(0, 255, 255)
            Case "blue" : Return Color.FromArgb(0, 0, 255)
            Case "magenta" : Return Color.FromArgb(255, 0, 255)
            Case "white" : Return Color.FromArgb(255, 255, 255)
            Case "black" : Return Color.FromArgb(0, 0, 0)
        End Select
        Return Color.FromName(s)
    End Function

    Private Function EntLayer(e As Ent) As Layer
        Return TryCast(GetObj(PropGetHandle(e.Id, P_ENTLAYER)), Layer)
    End Function

    ''' <summary>The entity's colour, else the drawing's default, else its layer's ("ByLayer");
    ''' a colour equal to the background is drawn in the foreground colour.</summary>
    Private Function EntColour(e As Ent, d As Drawing, bg As Color, fg As Color) As Color
        Dim s = PropGetStr(e.Id, P_COLOUR)
        If s = "" Then s = PropGetStr(d.Id, P_DEFCOLOUR)
        If s = "" OrElse s.Equals("ByLayer", StringComparison.OrdinalIgnoreCase) Then
            Dim lay = EntLayer(e)
            s = If(lay Is Nothing, "white", lay.Colour)
        End If
        Dim c = ParseColour(s)
        If c.A = 0 OrElse c.ToArgb = bg.ToArgb Then Return fg
        Return c
    End Function

    Friend Sub PaintWindow(wnd As CadWindow, g As Graphics)
        Dim d = wnd.Drw
        Dim bg = Color.Black
        If d IsNot Nothing AndAlso d.Props.ContainsKey(P_BGCOLOUR) Then bg = ColorTranslator.FromWin32(PropGetInt(d.Id, P_BGCOLOUR))
        g.Clear(bg)
        Dim l, t, ps As Double
        If d Is Nothing OrElse Not ViewOf(wnd, l, t, ps) Then Return
        Dim fg = If(bg.GetBrightness > 0.5, Color.Black, Color.White)
        If d.Props.ContainsKey(P_FGCOLOUR) Then fg = ColorTranslator.FromWin32(PropGetInt(d.Id, P_FGCOLOUR))
        g.SmoothingMode = SmoothingMode.AntiAlias
        For Each e In d.Block.Ents
            If e.Erased Then Continue For
            Dim col = EntColour(e, d, bg, fg)
            Select Case e.Kind
                Case EntKind.Text
                    DrawText(g, e, col, l, t, ps)
                Case EntKind.Circle
                    Dim c = ToScreen(e.Pts(0), l, t, ps), r = CSng(e.R / ps)
                    If e.Filled Then
                        Using br As New SolidBrush(col)
                            g.FillEllipse(br, c.X - r, c.Y - r, 2 * r, 2 * r)
                        End Using
                    Else
                        Using pen = EntPen(e, col, ps)
                            g.DrawEllipse(pen, c.X - r, c.Y - r, 2 * r, 2 * r)
                        End Using
                    End If
                Case Else
                    If e.Pts.Count < 2 Then Continue For
                    Dim sp = e.Pts.Select(Function(p) ToScreen(p, l, t, ps)).ToArray
                    Using pen = EntPen(e, col, ps)
                        If e.Closed AndAlso sp.Length > 2 Then g.DrawPolygon(pen, sp) Else g.DrawLines(pen, sp)
                    End Using
            End Select
        Next
        If wnd.DownAt.HasValue AndAlso wnd.Mode <> CmCmds.CM_ZOOMREALTIMEPAN Then
            ' rubber band of a zoom window or a grip drag
            Using pen As New Pen(fg) With {.DashStyle = DashStyle.Dot}
                Dim a = wnd.DownAt.Value, b = wnd.DragAt
                If wnd.Mode = CmCmds.CM_ZOOMZOOMWINDOW Then
                    g.DrawRectangle(pen, Math.Min(a.X, b.X), Math.Min(a.Y, b.Y), Math.Abs(a.X - b.X), Math.Abs(a.Y - b.Y))
                Else
                    g.DrawLine(pen, a, b)
                End If
            End Using
        End If
    End Sub

    ''' <summary>Line weight in 1/100 mm (entity, else layer) and the linetype's dashes.</summary>
    Private Function EntPen(e As Ent, col As Color, ps As Double) As Pen
        Dim lay = EntLayer(e)
        Dim lw = PropGetInt(e.Id, P_LWEIGHT)
        If lw <= 0 AndAlso lay IsNot Nothing Then lw = lay.Weight
        Dim pen As New Pen(col, CSng(Math.Max(1, lw / 100.0 * 96 / 25.4)))
        Dim hLt = PropGetHandle(e.Id, P_LTYPE)
        If hLt = 0 AndAlso lay IsNot Nothing Then hLt = lay.Linetype
        Dim lt = TryCast(GetObj(hLt), Linetype)
        If lt IsNot Nothing AndAlso lt.Pattern.Length >= 2 Then
            Dim dashes = lt.Pattern.Select(Function(x) CSng(x / ps / pen.Width)).ToArray
            If dashes.Min >= 1 Then pen.DashPattern = dashes
        End If
        Return pen
    End Function

    Private Sub DrawText(g As Graphics, e As Ent, col As Color, l As Double, t As Double, ps As Double)
        Dim txt = PropGetStr(e.Id, P_TEXT)
        If txt = "" OrElse PropGetFloat(e.Id, P_HEIGHT) / ps < 1 Then Return
        Using f = TextFont(e, ps), br As New SolidBrush(col)
            Dim ox, oy As Single
            Dim sz = TextLayout(e, f, ps, ox, oy)
            Dim ins = ToScreen(EntPts(e)(0), l, t, ps)
            Dim state = g.Save()
            g.TranslateTransform(ins.X, ins.Y)
            g.RotateTransform(-CSng(PropGetFloat(e.Id, P_ANGLE)))
            g.ScaleTransform(WScale(e), 1)
            g.DrawString(txt, f, br, New RectangleF(ox / WScale(e), oy, sz.Width + 1, sz.Height + 1))
            g.Restore(state)
        End Using
    End Sub

    ' ---- mouse, from the window control ----

    Friend Function RaiseMouse(kind As Integer, wnd As CadWindow, e As MouseEventArgs) As Integer
        Dim l, t, ps As Double
        If Not ViewOf(wnd, l, t, ps) Then ps = 1
        Dim x = l + e.X * ps, y = t - e.Y * ps
        Dim btn = If(e.Button = MouseButtons.Left, 1, If(e.Button = MouseButtons.Right, 2, If(e.Button = MouseButtons.Middle, 16, 0)))
        Dim flags = If((Control.ModifierKeys And Keys.Shift) <> 0, 4, 0) Or If((Control.ModifierKeys And Keys.Control) <> 0, 8, 0)
        RetCode = 0
        Select Case kind
            Case 0 : If EvMouseMove IsNot Nothing Then EvMouseMove(wnd.Id, btn, flags, e.X, e.Y, x, y)
            Case 1 : If EvMouseDown IsNot Nothing Then EvMouseDown(wnd.Id, btn, flags, e.X, e.Y, x, y)
            Case 2 : If EvMouseDblClk IsNot Nothing Then EvMouseDblClk(wnd.Id, btn, flags, e.X, e.Y, x, y)
        End Select
        Return RetCode
    End Function

    ''' <summary>The grip of an entity under the window point (last drawn first), or Nothing.</summary>
    Friend Function FindGrip(wnd As CadWindow, p As Point, ByRef grip As Integer) As Ent
        Dim l, t, ps As Double
        If Not ViewOf(wnd, l, t, ps) Then Return Nothing
        For i = wnd.Drw.Block.Ents.Count - 1 To 0 Step -1
            Dim e = wnd.Drw.Block.Ents(i)
            If e.Erased Then Continue For
            Dim gp = EntPts(e).ToList
            If e.Kind = EntKind.Line Then gp.Add(New PointD((gp(0).X + gp(1).X) / 2, (gp(0).Y + gp(1).Y) / 2))
            For g = 0 To gp.Count - 1
                Dim s = ToScreen(gp(g), l, t, ps)
                If Math.Abs(s.X - p.X) <= PICK_PX + 1 AndAlso Math.Abs(s.Y - p.Y) <= PICK_PX + 1 Then grip = g : Return e
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>Raises the grip event at window point p; on the drop (bDrag 0) moves the grip to
    ''' the point the callback leaves, unless it returns 1.</summary>
    Friend Sub GripMove(wnd As CadWindow, e As Ent, grip As Integer, p As Point, bDrag As Integer)
        Dim l, t, ps As Double
        ViewOf(wnd, l, t, ps)
        Dim x = l + p.X * ps, y = t - p.Y * ps, angle = PropGetFloat(e.Id, P_ANGLE)
        RetCode = 0
        If EvGripMove IsNot Nothing Then EvGripMove(e.Id, grip, x, y, angle, bDrag)
        If bDrag <> 0 OrElse RetCode = 1 Then Return
        Select Case e.Kind
            Case EntKind.Text
                e.Props(P_X) = x : e.Props(P_Y) = y
            Case EntKind.Line
                If grip = 2 Then
                    Dim dx = x - (e.Pts(0).X + e.Pts(1).X) / 2, dy = y - (e.Pts(0).Y + e.Pts(1).Y) / 2
                    For i = 0 To 1
                        e.Pts(i) = New PointD(e.Pts(i).X + dx, e.Pts(i).Y + dy)
                    Next
                Else
                    e.Pts(grip) = New PointD(x, y)
                End If
            Case Else
                e.Pts(grip) = New PointD(x, y)
        End Select
    End Sub

    ''' <summary>Pans the view by a pixel offset, or zooms by a factor about a window point.</summary>
    Friend Sub MoveView(wnd As CadWindow, dx As Integer, dy As Integer, Optional factor As Double = 1, Optional about As Point = Nothing)
        Dim l, t, ps As Double
        If Not ViewOf(wnd, l, t, ps) Then Return
        Dim ax = l + about.X * ps, ay = t - about.Y * ps
        ps /= factor
        l = ax - about.X * ps - dx * ps : t = ay + about.Y * ps + dy * ps
        SetView(wnd.Drw, l, t - ps * wnd.Height, l + ps * wnd.Width, t)
    End Sub

    ''' <summary>Zooms to the window rectangle between two window points.</summary>
    Friend Sub ZoomWindow(wnd As CadWindow, a As Point, b As Point)
        Dim l, t, ps As Double
        If Not ViewOf(wnd, l, t, ps) OrElse a.X = b.X OrElse a.Y = b.Y Then Return
        SetView(wnd.Drw, l + Math.Min(a.X, b.X) * ps, t - Math.Max(a.Y, b.Y) * ps, l + Math.Max(a.X, b.X) * ps, t - Math.Min(a.Y, b.Y) * ps)
    End Sub
End Module

''' <summary>The CAD window: paints its drawing and turns its mouse events into Lcad events.</summary>
Friend Class CadWindow
    Inherits Control
    Public Id As Integer
    Public Drw As Drawing
    Public Mode As Integer
    Public DownAt As Point?, DragAt As Point
    Private GripEnt As Ent, GripNo As Integer

    Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        PaintWindow(Me, e.Graphics)
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        Focus()
        If RaiseMouse(1, Me, e) = 1 OrElse e.Button <> MouseButtons.Left OrElse Drw Is Nothing Then Return
        If Mode = 0 Then GripEnt = FindGrip(Me, e.Location, GripNo)
        If Mode <> 0 OrElse GripEnt IsNot Nothing Then DownAt = e.Location : DragAt = e.Location
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        RaiseMouse(0, Me, e)
        If Not DownAt.HasValue Then Return
        If Mode = CmCmds.CM_ZOOMREALTIMEPAN Then
            MoveView(Me, e.X - DragAt.X, e.Y - DragAt.Y)
        ElseIf GripEnt IsNot Nothing Then
            GripMove(Me, GripEnt, GripNo, e.Location, 1)
        End If
        DragAt = e.Location
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If Not DownAt.HasValue Then Return
        If Mode = CmCmds.CM_ZOOMZOOMWINDOW Then
            ZoomWindow(Me, DownAt.Value, e.Location)
        ElseIf GripEnt IsNot Nothing Then
            GripMove(Me, GripEnt, GripNo, e.Location, 0)
        End If
        DownAt = Nothing : GripEnt = Nothing : Mode = 0
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
        MyBase.OnMouseDoubleClick(e)
        RaiseMouse(2, Me, e)
    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        MoveView(Me, 0, 0, If(e.Delta > 0, 1.25, 0.8), e.Location)
    End Sub
End Class
