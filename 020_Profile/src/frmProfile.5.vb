' Handles mouse input on the profile drawing window, along with the form's resize, redraw and menu
' actions. The mouse-down and double-click handlers find the entity under the cursor with
' WndGetEntByPoint and branch on its handle. Depending on that handle they place a pole or remark,
' open the context menu, edit a remark, or record a selection through SaveSel into the two-slot
' LastSelected array. DrawPic rebuilds the whole drawing when given no arguments, redraws only
' named wire segments or one pole when given those, and ends every path by refreshing the view.
' Remarks are kept both as drawing text and as dt_remarks rows, linked by the entity id read back
' after drawing. Tip loads for every profile pole are computed on a background worker into
' collTips.
Option Compare Text

Imports System.Math
Imports LOADMESFORM.clsTiploadEvents
Imports PnWAPI
Imports PNWCommon.StructureLoaders
Imports TipLoadModele.clsTipLoad
Imports System.Drawing.Drawing2D

Partial Public Class frmProfile
    Inherits System.Windows.Forms.Form


#Region "Var declaration"

#End Region

#Region "Mouse events"

    'Mouse down event

    Private Sub ProcMouseDown(ByVal hLcWnd As Integer, ByVal Button As Integer,
                              ByVal Flags As Integer, ByVal Xwin As Integer,
                              ByVal Ywin As Integer, ByVal X As Double,
                              ByVal Y As Double)

        'Processes items clicked on the screen, doesn't process erased items
        Try
            ' A result of 0 means the click hit no entity, so the empty-space actions apply;
            ' otherwise the entity's handle decides the action.
            Dim e As Integer = WndGetEntByPoint(hLcWnd, Xwin, Ywin)
            If e = 0 Then
                Select Case Button
                    Case 1
                        ' DropPole and DropRemark are one-shot modes: each is cleared after a
                        ' single left click, whether or not the dialog added anything.
                        If DropPole Then
                            Dim frmDropper As New frmDropPole
                            ' The chainage passed to the pole dialog is the drawing X rounded to
                            ' two places, e.g. 123.456 becomes 123.46.
                            frmDropper.txtChain.Text = Math.Round(X, 2).ToString

                            frmDropper.ShowDialog()
                            DropPole = False
                            ' A non-empty id from the dialog makes DrawPic redraw only that pole;
                            ' an empty id falls into DrawPic's full redraw.
                            RefreshProfile(frmDropper.txtID.Text)
                            frmDropper.Dispose()
                        End If
                        If DropRemark Then

                            Dim remark As New frmText1
                            remark.ShowDialog()
                            Dim txt As String = remark.theText
                            remark.Dispose()

                            ' An empty remark text adds nothing to either the drawing or the
                            ' table.
                            If txt.Length > 0 Then

                                'draw text on drawing

                                PropPutHandle(hLcDrw, 511, lNotes)
                                BlockAddMText(hBLock, txt, X, Y, 50, 6, 0#, 2.0#, 1.0#)
                                ' The id read from the text entity just added is stored in the
                                ' row, so ProcMouseDblclick can find this row again from the
                                ' clicked entity.
                                Dim e2 As Integer = BlockGetLastEnt(hBLock)

                                'draw text in datatable
                                Dim NewRowp As DataRow = dt_remarks.NewRow()
                                NewRowp("text") = txt
                                NewRowp("x") = X
                                ' The level is stored divided by Vs and DrawText multiplies it
                                ' back, e.g. Y = 150 with Vs = 10 stores 15 and redraws at 150.
                                NewRowp("y") = Y / Vs
                                Dim hId As Integer = PropGetInt(e2, 3001)
                                NewRowp("id") = hId
                                dt_remarks.Rows.Add(NewRowp)

                            End If
                            DropRemark = False
                        End If
                    ' Right-clicking empty space hides every entity-specific menu item before
                    ' showing the context menu at the cursor.
                    Case 2
                        EventReturnCode(1)
                        PropertiesToolStripMenuItem.Visible = False
                        CondPropertiesToolStripMenuItem1.Visible = False
                        DeletePoleToolStripMenuItem.Visible = False
                        ToolStripSeparator1.Visible = False
                        SnapPoleLeftToolStripMenuItem.Visible = False
                        SnapPoleRightToolStripMenuItem.Visible = False
                        RetensionfromRclickmenu.Visible = False

                        ContextMenuStrip1.Show(Me.PointToScreen(New System.Drawing.Point(Xwin, Ywin)))

                End Select

            Else
                ' Poles, wires, notes, objects, ground and grid are told apart by comparing this
                ' handle with Lpole, Lccts, lNotes, lObjects, Lgnd and LGrid.
                Dim enthandle As Integer = PropGetHandle(e, 3013)
                Select Case Button
                    Case 2
                        EventReturnCode(1)
                        Select Case enthandle
                            Case Lpole
                                ' ChosenPole is looked up from the click chainage, so the pole
                                ' menu items act on the pole nearest to where the user clicked, as
                                ' GetIDfromChainage decides.
                                ChosenPole = GetIDfromChainage(CSng(X))
                                CondPropertiesToolStripMenuItem1.Visible = False
                                PropertiesToolStripMenuItem.Visible = True
                                DeletePoleToolStripMenuItem.Visible = True
                                SnapPoleLeftToolStripMenuItem.Visible = True
                                SnapPoleRightToolStripMenuItem.Visible = True
                                RetensionfromRclickmenu.Visible = False
                                ContextMenuStrip1.Show(Me.PointToScreen(New System.Drawing.Point(Xwin, Ywin)))

                            Case Lccts
                                ' The hover text stored for the wire is reused here; ChosenSeg
                                ' becomes the text after the first colon of its second line,
                                ' trimmed, e.g. a second line "Chainage: 120.5" gives "120.5".
                                Dim sinfo = collEnt.Item(e)
                                Dim sarray() As String = sinfo.Split(vbCrLf)
                                Dim chainage As String = sarray(1).Substring(sarray(1).IndexOf(":") + 1)
                                chainage = chainage.Trim
                                ChosenSeg = chainage

                                PropertiesToolStripMenuItem.Visible = False
                                DeletePoleToolStripMenuItem.Visible = False
                                SnapPoleLeftToolStripMenuItem.Visible = False
                                SnapPoleRightToolStripMenuItem.Visible = False
                                CondPropertiesToolStripMenuItem1.Visible = True
                                RetensionfromRclickmenu.Visible = True
                                ContextMenuStrip1.Show(Me.PointToScreen(New System.Drawing.Point(Xwin, Ywin)))
                        End Select
                    ' Any button other than the right one records a selection, which SaveSel
                    ' shifts into LastSelected.
                    Case Else

                        Select Case enthandle
                            Case Lccts

                                ' Any failure here is reported, and LastSelected keeps its
                                ' previous contents.
                                Try
                                    Dim strsel As New CCTDetails
                                    Dim i1 As Int16 = 0
                                    ' Holds one slot per wire segment, so every match fits.
                                    Dim cct1(CCTsegs.Count) As CCTDetails
                                    ' Wire entities are keyed in CCTsegs by the entity number as a
                                    ' string.
                                    strsel = CCTsegs(CStr(e))
                                    Dim rows() As DataRow = dt_segments.Select("strainsect='" & strsel.Segment & "'")
                                    ' Only the first dt_segments row with this strain section is
                                    ' checked, and a DBNull useconstr is treated as not set.
                                    If Not IsDBNull(rows(0).Item("useconstr")) AndAlso rows(0).Item("useconstr") Then


                                        ' Collects every wire sharing the clicked one's segment,
                                        ' attachments, end poles and sag, i.e. wires drawn at the
                                        ' same height that a click cannot tell apart.
                                        For i As Int16 = 1 To CCTsegs.Count

                                            Dim cct2 As CCTDetails = CCTsegs(i)

                                            If cct2.Segment = strsel.Segment _
AndAlso cct2.Latt = strsel.Latt AndAlso cct2.Ratt = strsel.Ratt AndAlso cct2.LPole = strsel.LPole AndAlso cct2.rPole = strsel.rPole _
                                               AndAlso
                                            cct2.Sag = strsel.Sag Then
                                                cct1(i1) = cct2
                                                i1 = i1 + 1
                                            End If

                                        Next

                                        ' With two or more matches the user picks one in a grid
                                        ' showing each wire's left and right horizontal positions;
                                        ' with one match the clicked wire is saved directly.
                                        If i1 > 1 Then


                                            Dim datagrid As New frmGrid0
                                            datagrid.DataGridView1.Columns.Add(cct1(0).LPole, cct1(0).LPole)
                                            datagrid.DataGridView1.Columns.Add(cct1(0).rPole, cct1(0).rPole)
                                            For i As Int16 = 0 To i1 - 1
                                                datagrid.DataGridView1.Rows.Add(cct1(i).LX, cct1(i).RX)
                                            Next

                                            With datagrid.DataGridView1
                                                .AllowUserToAddRows = False
                                                .AllowUserToDeleteRows = False
                                                .AllowUserToOrderColumns = False
                                                .ReadOnly = True
                                            End With
                                            datagrid.lblText.Text = "There are multiple wires at this height. Select which wire to measure. Horizontal positions shown, left pole to right pole." & vbNewLine &
                                                "Double click in the left grey column of the desired row."
                                            datagrid.ShowDialog()
                                            ' ReturnedValue is used as a zero-based index into
                                            ' cct1, matching the grid row order filled above.
                                            Dim sel As Int16 = datagrid.ReturnedValue
                                            datagrid.Dispose()
                                            SaveSel("cct", X, cct1(sel))

                                        Else
                                            SaveSel("cct", X, CCTsegs(CStr(e)))
                                        End If

                                    Else
                                        SaveSel("cct", X, CCTsegs(CStr(e)))
                                    End If


                                Catch ex As Exception
                                    MsgBox("Error in wire selection" & vbNewLine & ex.Message, vbInformation,
                                           "Profile")
                                End Try


                            ' Poles and objects keep the click chainage, while ground and grid
                            ' selections store X as 0.
                            Case Lpole
                                SaveSel("pole", X)
                            Case lObjects
                                SaveSel("object", X)
                            Case Lgnd
                                SaveSel("ground", 0)
                            Case LGrid
                                SaveSel("grid", 0)

                        End Select
                End Select
            End If
        Catch ex As Exception

            MsgBox("Error in Mousedown" & vbNewLine & ex.Message, vbInformation,
                   "Profile")
        End Try

    End Sub

    ''' <summary>
    ''' Double-clicking a remark opens it for editing; double-clicks on any other entity do nothing.
    ''' </summary>
    Private Sub ProcMouseDblclick(ByVal hLcWnd As Integer,
                                  ByVal Button As Integer,
                                  ByVal Flags As Integer,
                                  ByVal Xwin As Integer,
                                  ByVal Ywin As Integer,
                                  ByVal X As Double,
                                  ByVal Y As Double)

        Try
            Dim e As Integer = WndGetEntByPoint(hLcWnd, Xwin, Ywin)
            If Not (e = 0) Then
                Dim enthandle As Integer = PropGetHandle(e, 3013)
                Select Case enthandle

                    Case lNotes
                        Dim id = PropGetInt(e, 3001)
                        ' The row is found by the entity id that was stored when the text was last
                        ' drawn, and rMarks(0) assumes exactly one match.
                        Dim rMarks() As DataRow = dt_remarks.Select("id=" & id)
                        Dim R As DataRow = rMarks(0)
                        Dim t As String = R.Item("text")

                        Dim Remark As New frmText1
                        Remark.TextBox1.Text = t
                        Remark.ShowDialog()
                        ' The text from the dialog replaces the stored text even when it is
                        ' unchanged.
                        R.BeginEdit()
                        R.Item("text") = Remark.theText
                        Remark.Dispose()
                        R.EndEdit()
                        ' A full redraw recreates all remark text from dt_remarks, so the edited
                        ' text appears and every row gets a fresh id.
                        DrawPic(Nothing)

                    Case Else


                End Select
            End If
        Catch ex As Exception

            MsgBox("Error in Mousedbl" & vbNewLine & ex.Message, vbInformation,
                   "Profile")
        End Try
    End Sub


#End Region

#Region "Save last selected item"

    'Saves selected item information in the last selected array. Position 1 is the current selected item, 0 is the last selected
    Private Sub SaveSel(ByVal sType As String, Optional ByVal X As Single = 0,
                        Optional ByVal CCTDetail As CCTDetails = Nothing)

        ' Slot 1 holds the current selection and slot 0 the previous one, e.g. picking a pole at
        ' 20 then a wire at 35 leaves slot 0 = pole 20 and slot 1 = cct 35.
        LastSelected(0).Type = LastSelected(1).Type
        LastSelected(0).X = LastSelected(1).X
        LastSelected(0).CCTDet = LastSelected(1).CCTDet

        ' X arrives as a Double from the callers and is narrowed to Single here; CCTDetail stays
        ' Nothing for non-wire selections.
        LastSelected(1).Type = sType
        LastSelected(1).X = X
        LastSelected(1).CCTDet = CCTDetail

    End Sub

#End Region

    Private Sub ProcMouseMove(ByVal hLcWnd As Integer, ByVal Button As Integer,
                              ByVal Flags As Integer, ByVal Xwin As Integer,
                              ByVal Ywin As Integer, ByVal X As Double,
                              ByVal Y As Double)
        'Processes mouse movement over the screen
        Dim cText(1023) As Char
        Try

            Dim text As String

            ' Shows chainage, level and height above ground, e.g. X = 123.46, Y = 250, Vs = 10 and
            ' GLHeight = 20 give Ch 123.5, Level 25 and Above gnd 5.
            lblCoords.Text = "Cursor Position:" & vbNewLine & "Ch: " &
                          Round(X, 1) & vbNewLine & "Level: " &
                          Round(Y / Vs, 2) & vbNewLine & "Above gnd: " &
                          Round(Y / Vs - GLHeight(X), 2)

            Dim e As Integer = WndGetEntByPoint(hLcWnd, Xwin, Ywin)

            If Not (e = 0) Then
                ' Hovering a pole, note, object or wire shows its stored text from collEnt; any
                ' other entity keeps the current lblInfo text.
                Select Case PropGetHandle(e, 3013)
                    Case Lpole, lNotes, lObjects, Lccts
                        If collEnt.Keys.Contains(e) Then text = collEnt.Item(e)
                    Case Else
                        text = lblInfo.Text
                End Select

                lblInfo.Text = text
            End If
        Catch ex As Exception

            MsgBox(ex.Message, 0, "MouseMove")
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the drawing window below the menu strip and left of the info label, e.g. a form 1000
    ''' wide with a 200-wide lblInfo gives an 800-wide window and puts the labels at x = 800.
    ''' </summary>
    Private Sub frmProfile_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        GetClientSize(Me.Handle, Wfrm, Hfrm)
        WndResize(hLcWnd, 0, MenuStrip1.Height, Wfrm - lblInfo.Width, Hfrm - MenuStrip1.Height)
        WndRedraw(hLcWnd)

        lblInfo.Left = Wfrm - lblInfo.Width
        lblCoords.Left = lblInfo.Left
        lblInfo2.Left = lblInfo.Left
        ' lblInfo2 is pinned to the bottom of the form and lblInfo fills the height above it.
        lblInfo2.Top = Hfrm - lblInfo2.Height
        lblInfo.Height = Hfrm - lblInfo2.Height

    End Sub


    Private Sub NewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripMenuItem.Click
        ' The new-profile dialog opens only when Clear returns True.
        If Clear() Then
            Dim nP As New frmNewProf
            nP.ShowDialog()
            nP.Dispose()
            DrawPic(Nothing)
            WndExeCommand(hLcWnd, 403, 0)

        End If

    End Sub

    Private Sub RefreshToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshToolStripMenuItem.Click
        RefreshProfile()
    End Sub

    ''' <summary>
    ''' With no argument this performs a full redraw; with a pole id it redraws only that pole.
    ''' </summary>
    Public Sub RefreshProfile(Optional ByVal newPole As String = "")
        DrawPic(Nothing, newPole)
    End Sub

#Region "Redraw drawing"

    ''' <summary>
    ''' Redraws every remark from dt_remarks and rewrites each row's id with the new entity's id,
    ''' keeping the double-click lookup in step with the drawing; errors are ignored.
    ''' </summary>
    Sub DrawText()

        Try
            PropPutHandle(hLcDrw, 511, lNotes)
            For Each R As DataRow In dt_remarks.Rows
                BlockAddMText(hBLock, CStr(R.Item("text")), CDbl(R.Item("x")), CDbl(R.Item("y") * Vs), 50, 6, 0#, 2.0#, 1.0#)
                R.Item("id") = PropGetInt(BlockGetLastEnt(hBLock), 3001)
            Next
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' JustDrawing is True while the drawing is being rebuilt.
    ''' </summary>
    Public Sub DrawPic(Optional ByVal StrSect() As String = Nothing,
                       Optional ByVal PoleID As String = "")

        Try
            JustDrawing = True
            ' Full redraw path: the current view extents are read before ResetDwg, and then grid,
            ' ground, poles, objects, wires and text are drawn in that order, so remarks are drawn
            ' last.
            If IsNothing(StrSect) AndAlso PoleID.Length = 0 Then

                hView = PropGetHandle(hLcDrw, 538)
                Lef = PropGetFloat(hView, 1369)
                Bot = PropGetFloat(hView, 1370)
                Rig = PropGetFloat(hView, 1371)
                vTop = PropGetFloat(hView, 1372)

                'redraw dialog
                ResetDwg()

                ' collEnt is cleared and then refilled as entities are redrawn, so hover text
                ' never points at erased entities.
                collEnt.Clear()
                PoleTextHt = CSng(api.GetPnWOpt("profiler", "poletextht", "3"))

                'get uplift setting for future pole auto place
                bDisplayUpliftIndicator = CBool(api.GetPnWOpt("profiler", "show_uplift", CStr(True)))
                UpliftThresh = CSng(api.GetPnWOpt("profiler", "upliftthreshhold", "0"))

                DrawGrid()
                DrawGround()
                DrawPoles()
                DrawObjects()
                DrawtheCCTs()

                DrawText()

            ElseIf Not IsNothing(StrSect) Then

                ' For each named segment, erases its wire and label entities and then redraws just
                ' that segment.
                For Each segNo As String In StrSect

                    Dim ct As CCTDetails
                    ' The loop walks backwards so that Remove(i) does not shift the indexes still
                    ' to be visited.
                    For i As Int16 = CCTsegs.Count To 1 Step -1
                        ct = CCTsegs(i)

                        If ct.Segment = segNo Then

                            EntErase(ct.Handle, -1)
                            CCTsegs.Remove(i)
                        End If
                        ct = collCCTlabels(i)

                        If ct.Segment = segNo Then
                            collCCTlabels.Remove(i)
                            EntErase(ct.LabelHdl, -1)
                        End If

                    Next i
                    DrawtheCCTs(segNo)
                Next
            End If

            ' A pole id is handled after the segment path, so both arguments can be given
            ' together.
            If PoleID.Length > 0 Then
                DrawPoles(PoleID)
            End If
            ' Every path ends by saving undo data, regenerating the views and zooming back to the
            ' last stored extents.
            CreateUndoData()
            DrwRegenViews(hLcDrw)
            hView = PropGetHandle(hLcDrw, 538)
            WndExeCommand(hLcWnd, 403, 0)
            WndZoomRect(hLcWnd, lastleft, lastbottom, lastRight, lasttop)
            JustDrawing = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "DrawPic")
        End Try

    End Sub


#End Region

#Region "for deadend connections"


    ''' <summary>
    ''' Runs the tip-load calculation on a BackgroundWorker so the form thread is not held; errors
    ''' while starting the worker are ignored.
    ''' </summary>
    Private Sub GenerateTiploads()

        Try
            Dim thread As New System.ComponentModel.BackgroundWorker
            AddHandler thread.DoWork, AddressOf Tiploader
            thread.RunWorkerAsync()
        Catch ex As Exception
        End Try

    End Sub


    Private Sub Tiploader(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        GenerateTiploadsEX()
    End Sub

    ''' <summary>
    ''' collTips is cleared first and then gets one tip load per dt_profpoles row, keyed by the pole
    ''' id as a string.
    ''' </summary>
    Private Sub GenerateTiploadsEX()

        Dim Tip As String
        Try
            collTips.Clear()
            For Each rowP As DataRow In dt_profpoles.Rows
                Tip = GetTipLoad(rowP)
                ' An exception stops the loop silently, leaving collTips holding only the poles
                ' done so far.
                collTips.Add(Tip, CStr(rowP.Item("id")))
            Next
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
