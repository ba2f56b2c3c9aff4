' Polar plot of the wind-load magnitude for each wind angle, drawn in an Lcad window. The
' constructor initialises Lcad and keeps a dictionary of per-angle load arrays keyed by load-case
' name. Load fills the combo box with those keys, skipping "no wind". It then creates the drawing,
' draws the selected case and hooks the grip-move, mouse-move and mouse-down events. Choosing a
' case copies its array into aa and redraws. Resizing rebuilds the window and redraws. Moving the
' mouse shows the magnitude at the nearest step angle. Closing deletes the drawing and window and
' uninitialises Lcad.
Option Compare Text
Imports PnWAPI.CommonDataTables
Public Class frmWindDetails
    ''' <summary>
    ''' These are the handles of the Lcad window, the drawing and the block that receives the
    ''' entities. They are set in CreateDwg and ResetDwg and released in FormClosed.
    ''' </summary>
    Private hLcWnd3 As Integer, hLcDrw3 As Integer, hBlock3 As Integer
    Private Wfrm As Integer, Hfrm As Integer, HView As Integer
    Private mDictArrays As New Dictionary(Of String, Array)
    ''' <summary>
    ''' Indexed by whole degrees from 0 to 360, holding a copy of the selected case.
    ''' </summary>
    Private aa(360) As loadsByWindAngle
    Dim eventmvd As Lcad.F_GRIPMOVE
    Dim eventmousemove As Lcad.F_MOUSEMOVE
    Dim eventmouseDown As Lcad.F_MOUSEDOWN
    ''' <summary>
    ''' Factor from load magnitude to drawing units, set by DrawPic.
    ''' </summary>
    Dim MultFac As Single
    ''' <summary>
    ''' Angular step in degrees, read from the options with "10" as the default. It spaces the drawn
    ''' rays and snaps the mouse angle.
    ''' </summary>
    Dim sStep As Short

    Private Sub frmWindDetails_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Lcad.DeleteDrawing(hLcDrw3)
        Lcad.DeleteWindow(hLcWnd3)
        Lcad.Uninitialize(0)
    End Sub


    Private Sub frmWindDetails_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Me.Icon = api.FormIcon
            Call PNWCommon.Util.SetFonts(Me)

            sStep = api.GetPnWOpt("tiploads", "Step", "10")
            ' Keys are added in dictionary order, leaving out "no wind".
            For i As Short = 0 To mDictArrays.Count - 1
                If mDictArrays.Keys.ElementAtOrDefault(i) <> "no wind" Then cmbLoad.Items.Add(mDictArrays.Keys.ElementAtOrDefault(i))
            Next

            cmbLoad.SelectedIndex = 0

            Call CreateDwg()
            ' This explicit call draws the selected case now that the window and drawing exist.
            Call cmbLoad_TextChanged(Nothing, Nothing)

            'catch if entity moved
            eventmvd = New Lcad.F_GRIPMOVE(AddressOf EntMoved)
            ' The delegates are kept in fields so they stay referenced while Lcad holds them as
            ' callbacks.
            Lcad.OnEventGripMove(eventmvd)

            eventmousemove = New Lcad.F_MOUSEMOVE(AddressOf EventmMvd)
            Lcad.OnEventMouseMove(eventmousemove)

            eventmouseDown = New Lcad.F_MOUSEDOWN(AddressOf ProcMouseDown)
            Lcad.OnEventMouseDown(eventmouseDown)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        Finally
        End Try

    End Sub
    ''' <summary>
    ''' EntMoved and ProcMouseDown only answer Lcad with return code 1.
    ''' </summary>
    Private Sub EntMoved()
        Lcad.EventReturnCode(1)
    End Sub

    Private Sub EventmMvd(hLcWnd As Integer, Button As Integer, Flags As Integer, Xwin As Integer, Ywin As Integer, X As Double, Y As Double)

        Try
            Dim angle As Short = api.ReturnResultAngle(Y, X)
            ' Rounds to the nearest multiple of sStep. With a step of 10, 47 gives floor(52 / 10)
            ' × 10 = 50, and 356 gives 360, which is wrapped to 0.
            angle = CInt(Math.Floor((angle + 0.5 * sStep) / sStep)) * sStep
            If angle >= 360 Then angle -= 360
            ' Shows the unscaled length of the xMWL1/yMWL1 vector to two decimals.
            lblTL.Text = (Math.Sqrt(Math.Pow(aa(angle).xMWL1, 2) + Math.Pow(aa(angle).yMWL1, 2))).ToString("0.00") & " @ " & angle & "°"
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub ProcMouseDown()
        Lcad.EventReturnCode(1)
    End Sub

    Private Sub CreateDwg()

        Try
            ' The old drawing and window are deleted first, so each resize replaces them instead
            ' of adding more.
            If hLcDrw3 <> 0 Then Lcad.DeleteDrawing(hLcDrw3)
            If hLcWnd3 <> 0 Then Lcad.DeleteWindow(hLcWnd3)
            ' The window is created at a placeholder size, then resized to fill the client area
            ' from 5 pixels below the combo box.
            hLcWnd3 = Lcad.CreateWindow(Me.Handle(), 3, 0, 0, 100, 100)

            Lcad.GetClientSize(Me.Handle(), Wfrm, Hfrm)

            Dim Ht As Short = cmbLoad.Top + cmbLoad.Height + 5
            Lcad.WndResize(hLcWnd3, 0, Ht, Wfrm, Hfrm - Ht)

            Lcad.WndRedraw(hLcWnd3)

            hLcDrw3 = Lcad.CreateDrawing()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Sub ResetDwg()
        Try
            Dim i As Integer
            ' Clears the drawing on each redraw and fetches hBlock3, the block that DrawPic adds
            ' to.
            Lcad.DrwNew(hLcDrw3, "", hLcWnd3)
            HView = Lcad.PropGetHandle(hLcDrw3, 538)
            Lcad.PropPutBool(HView, 1381, 0)  ' viewport as Current Space for Model Space entities
            Lcad.WndExeCommand(hLcWnd3, 403, 0)

            ' reset mainblock
            hBlock3 = Lcad.PropGetHandle(hLcDrw3, 539)
            i = RGB(255, 255, 255)

            Lcad.PropPutStr(hLcDrw3, 501, "ByLayer") ' default entity color

            Lcad.PropPutInt(hLcDrw3, 414, RGB(255, 255, 255)) ' white
            Lcad.PropPutInt(hLcDrw3, 416, RGB(0, 0, 0)) ' black
            Lcad.PropPutInt(hLcDrw3, 418, RGB(255, 0, 0)) ' red 

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        Finally
        End Try
    End Sub
    Private Sub DrawPic()
        ' draw main picture 
        ' and the proper wires

        Try
            ResetDwg()

            Dim i As Integer
            ' Ten rings of radius 10 to 100, with axes reaching ±108 and labels at 110 just
            ' outside the outer ring.
            For i = 1 To 10
                ' add circles darkgreen
                Dim j = Lcad.BlockAddCircle(hBlock3, 0, 0, i * 10, 0)
                Lcad.PropPutStr(j, 3003, "green") 'entity color
            Next
            ' add lines in main drawing dark green
            ' add 10% extra
            Dim lineid As Integer = Lcad.BlockAddLine(hBlock3, -108, 0, 108, 0)
            Lcad.PropPutStr(lineid, 3003, "green")
            lineid = Lcad.BlockAddLine(hBlock3, 0, -108, 0, 108)
            Lcad.PropPutStr(lineid, 3003, "green")
            Dim textID As Integer = Lcad.BlockAddText2(hBlock3, "0", 0, 110, 1, 5, 1, 0, 0)
            Lcad.PropPutStr(textID, 3003, "white")
            textID = Lcad.BlockAddText2(hBlock3, "90", 110, 0, 3, 5, 1, 0, 0)
            Lcad.PropPutStr(textID, 3003, "white")
            textID = Lcad.BlockAddText2(hBlock3, "180", 0, -110, 7, 5, 1, 0, 0)
            Lcad.PropPutStr(textID, 3003, "white")
            textID = Lcad.BlockAddText2(hBlock3, "270", -110, 0, 5, 5, 1, 0, 0)
            Lcad.PropPutStr(textID, 3003, "white")
            ' The axes are drawn again in white over the green ones.
            lineid = Lcad.BlockAddLine(hBlock3, -108, 0, 108, 0)
            Lcad.PropPutStr(lineid, 3003, "white")
            lineid = Lcad.BlockAddLine(hBlock3, 0, -108, 0, 108)
            Lcad.PropPutStr(lineid, 3003, "white")

            Dim MaxVal As Single = 0
            Dim val As Single
            ' The maximum is taken over the same step angles that are drawn.
            For i = 0 To 359 Step sStep
                val = Math.Sqrt(Math.Pow(aa(i).xMWL1, 2) + Math.Pow(aa(i).yMWL1, 2))
                If val > MaxVal Then MaxVal = val
            Next
            ' Scales the largest magnitude to the outer ring, for example a maximum of 2.5 gives a
            ' factor of 40. All-zero loads make MaxVal 0, so the factor is set to 0.
            MultFac = If(MaxVal > 0, 100 / MaxVal, 0)
            For i = 0 To 359 Step sStep
                val = Math.Sqrt(Math.Pow(aa(i).xMWL1, 2) + Math.Pow(aa(i).yMWL1, 2)) * MultFac
                ' x = val·sin and y = val·cos, so 0° points up and 90° along +X, matching the
                ' labels.
                lineid = Lcad.BlockAddLine(hBlock3, 0, 0, val * Sind(i), val * Cosd(i))
                Lcad.PropPutStr(lineid, 3003, "blue") 'entity color
            Next

            Lcad.DrwRegenViews(hLcDrw3, 0)                             ' regen all viewports
            HView = Lcad.PropGetHandle(hLcDrw3, 517)                   ' ViewId of 3D video modelspace viewport 
            Lcad.ViewRegen(HView, 0)
            Lcad.WndExeCommand(hLcWnd3, 403, 0)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub


    Sub New(ByVal ArrayColl As Dictionary(Of String, Array))

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Lcad.Initialize()

        ' Set right after Initialize, before Load creates any window.
        Lcad.PropPutStr(0, 1, "YOUR-LCAD-KEY")

        ' The dictionary is kept as passed, and each case array is cloned when it is selected.
        mDictArrays = ArrayColl

    End Sub

    Private Sub frmWindDetails_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' A resize rebuilds the whole window and then redraws the current case.
        Call CreateDwg()
        Call cmbLoad_TextChanged(Nothing, Nothing)
    End Sub

    Private Sub cmbLoad_TextChanged(sender As Object, e As EventArgs) Handles cmbLoad.TextChanged
        Try
            If cmbLoad.Text = "" Then Exit Sub
            ' The combo text must be a dictionary key. Any other text raises an error that is
            ' shown in the message box below.
            aa = CType(mDictArrays(cmbLoad.Text), loadsByWindAngle()).Clone
            DrawPic()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

End Class
