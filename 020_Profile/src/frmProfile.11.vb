' Loads strainsection data from a v6 options file into the segment tables, clears the profile,
' reacts to drawing entities being dropped, and imports ground data through plug-in DLLs.
' LoadV6segs fills dt_segments, dt_seg_temps and dt_seg_attpt for each strainsection, using a
' scratch table of CCT rows to find attachment heights. The MRU handler clears everything and then
' opens by extension, while the import menu runs only after Clear confirms. LoadGnd copies the
' plug-in tables into the form's tables by position before DrawPic redraws. A dropped pole calls
' MoveaPole and then delay1, whose one-shot Timer1 tick runs the redraw after the drag event has
' returned.
Option Compare Text

Imports System.IO
Imports MigraDoc.DocumentObjectModel
Imports MigraDoc.DocumentObjectModel.Tables
Imports MigraDoc.Rendering
Imports PnWAPI.clsPnWAPI
Imports Profile.clsCTConn
Imports clsFeatureSet = Profile.modProfile.clsFeatureSet

Partial Public Class frmProfile
    Inherits System.Windows.Forms.Form

    ''load data from v6 file (possibly should be thru api?)
    Private Sub LoadV6segs(ByVal opini As PNWCommon.IniReader, ByVal lConstr As List(Of String))
        Dim lngCol As Long
        Dim strHex As String
        Dim i, n As Short
        Dim dc As DataColumn
        Dim drOld(), drEach As DataRow
        Dim arSpt() As String
        Dim tmpDT As DataTable
        Dim idx As Short
        Dim strNum As Short
        Dim str As String
        Dim arText() As String
        Dim j As Short
        Dim clrCol As System.Drawing.Color
        Dim segrs As DataRow()
        Dim dr As DataRow
        Dim strFr, strTo, poletxt As String
        Dim tempcolsepd() As String
        Dim usedefault As Boolean
        Dim cnt As Short
        Dim dr1 As DataRow
        Dim tempValss As Single
        Dim tempstr As String
        Dim tempcolh As Integer
        Dim drCS As DataRow
        Dim arConstr() As String

        ''get condition ht data from pnwoptions file
        Try
            arSpt = New String(1000) {}
            Dim attht() As String = New String(1000) {}
            '**** get CCTlabels
            tmpDT = New DataTable
            Dim rw, r As Short
            ''set up tmp DT
            For r = 0 To 27
                dc = New DataColumn
                dc.AllowDBNull = True
                dc.ColumnName = "col" & r.ToString
                tmpDT.Columns.Add(dc)
            Next

            ''could check 'v' value of file but maybe ok for now as file generated from Profile wouldn't know about v6
            For rw = 1 To opini.ReadInteger("general", "ccts")
                str = opini.ReadString("ccts", rw)
                arText = str.Split(";")
                dr = tmpDT.NewRow
                For j = 0 To 27
                    dr.Item("col" & j.ToString) = arText(j)
                Next
                tmpDT.Rows.Add(dr)
            Next
            ''**** get strainsections step 1
            n = opini.ReadInteger("general", "ss")      'number of strainsections
            ' Each strainsection is a block of 24 keys in the ss section and strNum is the block's
            ' first key. For example, n=2 gives strl=48, so strNum takes 1 and 25, and a block's
            ' fields sit at offsets +1 poles, +3 type, +4, +5 name, +6 conductor, +7 tension, +10
            ' temps and +20 numconds.
            Dim strl As Short = n * 24
            For strNum = 1 To strl Step 24                  ''for each strainsection
                ' The tension key is read first so that a block whose tension is not greater than
                ' zero is skipped entirely.
                str = opini.ReadString("ss", strNum + 7, "")
                'strainsection
                If str > 0 Then
                    dr = dt_segments.NewRow

                    ''get start&end chainages & attachment ht
                    str = opini.ReadString("ss", strNum + 1, "")
                    ' Comma-separated pole ids; attht is resized to the same length so attht(i)
                    ' pairs with arSpt(i).
                    arSpt = str.Split(",")
                    ReDim attht(arSpt.Length - 1)

                    ''strainsection, loose end, fupole, hidden, conductor, color
                    ''..................53,,,0,24F,4257320
                    str = opini.ReadString("ss", strNum + 5, "")
                    dr.Item("StrainSect") = str
                    str = opini.ReadString("ss", strNum + 6, "")
                    dr.Item("Conductor") = str

                    ''temps....... @39,800,4257320,@60,800,0,@80,800,4257320,@0,0,4257320,#NONE#,0,0,0
                    str = opini.ReadString("ss", strNum + 10, "")
                    ' Fields come in triples of label, temperature and colour; the bound Length/3
                    ' is rounded to the Short loop type, so 16 fields give 5 triples and the extra
                    ' field is ignored.
                    tempcolsepd = str.Split(",")
                    ''change colour (longint) to hex
                    For idx = 1 To tempcolsepd.Length / 3
                        ' Each colour is replaced in place by RGBString's text, which the next
                        ' loop splits on ';' into three components for Color.FromArgb.
                        lngCol = tempcolsepd((idx - 1) * 3 + 2)
                        strHex = RGBString(lngCol)
                        tempcolsepd((idx - 1) * 3 + 2) = strHex
                    Next

                    For idx = 1 To tempcolsepd.Length / 3
                        dr1 = dt_seg_temps.NewRow
                        dr1.Item("strsection") = dr.Item("StrainSect")
                        dr1.Item("temp") = tempcolsepd((idx - 1) * 3 + 1)
                        dr1.Item("label") = tempcolsepd((idx - 1) * 3)

                        arText = tempcolsepd((idx - 1) * 3 + 2).Split(";")
                        clrCol = System.Drawing.Color.FromArgb(arText(0), arText(1), arText(2))
                        dr1.Item("colour") = clrCol.ToArgb
                        ' Temperatures from the file are marked include=True; defaults added below
                        ' get False.
                        dr1.Item("include") = True
                        dt_seg_temps.Rows.Add(dr1)
                    Next
                    ''04/02/2016 add conductor temp default colours so can use dt_seg_temps to load conditions
                    ''this ensures always have a set of colours for temperatures. 
                    If tempcolsepd.Length / 3 < 4 Then
                        cnt = 4 - tempcolsepd.Length / 3
                        For i = 1 To 4
                            tempValss = api.GetPnWOpt("profilerccttemp", "temp" & i.ToString, "0")
                            usedefault = False
                            ''check temp not already there then add
                            segrs = dt_seg_temps.Select("strsection='" & dr.Item("StrainSect") & "'")
                            For Each drCS In segrs
                                If drCS.Item("temp") = tempValss Then
                                    usedefault = True
                                    Exit For
                                End If
                            Next
                            If Not usedefault Then
                                tempstr = api.GetPnWOpt("profilerccttemp", "condition" & i.ToString, "")
                                ' Default colours are stored as the integer from the options
                                ' as-is, whereas file colours go through FromArgb and ToArgb.
                                tempcolh = api.GetPnWOpt("profilerccttemp", "colour" & i.ToString, "0")
                                dr1 = dt_seg_temps.NewRow
                                dr1.Item("temp") = tempValss
                                dr1.Item("colour") = tempcolh
                                dr1.Item("label") = tempstr
                                dr1.Item("include") = False
                                dr1.Item("strsection") = dr.Item("StrainSect")
                                dt_seg_temps.Rows.Add(dr1)
                                cnt -= 1
                                If cnt <= 0 Then
                                    Exit For
                                End If
                            End If
                        Next
                    End If

                    str = opini.ReadString("ss", strNum + 20, "")
                    dr.Item("numconds") = str

                    ''tension
                    str = opini.ReadString("ss", strNum + 7, "")
                    dr.Item("Tension") = str
                    dr.Item("tensionunits") = "%CBL"

                    ''0=custom 1=normal 2=DP
                    str = opini.ReadString("ss", strNum + 3)
                    Select Case str
                        Case 0
                            dr.Item("mestype") = -1
                        Case 1
                            dr.Item("mestype") = opini.ReadString("ss", strNum + 4)
                        Case 2
                            dr.Item("mestype") = -2
                    End Select

                    ''arSpt and get attachment Ht
                    ''***
                    i = 0
                    For Each poletxt In arSpt
                        drOld = tmpDT.Select("col14='" & dr.Item("StrainSect") & "' and (col1='" & poletxt & "' or col3='" & poletxt & "')")
                        If drOld(0).Item("col1") = poletxt Then
                            attht(i) = drOld(0).Item("col2")
                        Else    'col3 = pole
                            attht(i) = drOld(0).Item("col4")
                        End If
                        i = i + 1
                    Next

                    '' create attachment point table entries firstly for each pole ''for segment
                    ''****
                    For n = 0 To i - 1
                        drEach = dt_seg_attpt.NewRow   ''****
                        drEach.Item("id") = arSpt(n)
                        drEach.Item("attht") = attht(n)
                        drEach.Item("include") = True
                        drEach.Item("strsection") = dr.Item("StrainSect")
                        drEach.Item("chain") = GetPoleCh(arSpt(n))
                        ''create dummy constraint if loose end
                        For Each ts In lConstr
                            If ts.Contains(drEach.Item("id") & "$" & drEach.Item("strsection") & "$") Then
                                arConstr = ts.Split("$")
                                drEach.Item("constr") = arConstr(2)
                                drEach.Item("useconstr") = True ''true/false
                                dr.Item("useConstr") = True
                                Exit For
                            End If
                        Next

                        dt_seg_attpt.Rows.Add(drEach)
                    Next
                    dt_segments.Rows.Add(dr)

                    ''get any other poles under this segment (not just dragslabs - or old v6 file probably wouldn't have a drag loop used)
                    segrs = dt_seg_attpt.Select("strsection='" & dr.Item("strainsect") & "'", "chain")
                    strFr = segrs(0).Item("id")
                    strTo = segrs(segrs.Length - 1).Item("id")
                    segrs = dt_profpoles.Select("distance>=" & GetPoleCh(strFr).ToString(System.Globalization.CultureInfo.InvariantCulture) & " and distance<=" & GetPoleCh(strTo).ToString(System.Globalization.CultureInfo.InvariantCulture), "distance")
                    ' Reassigning segrs inside the loop does not change what For Each enumerates,
                    ' which stays the pole array selected above.
                    For Each drPP In segrs
                        poletxt = drPP.Item("id")
                        segrs = dt_seg_attpt.Select("id='" & poletxt & "' AND strsection='" & dr.Item("strainsect") & "'")
                        If segrs.Length > 0 Then
                        Else ''center loose end
                            drEach = dt_seg_attpt.NewRow
                            drEach.Item("id") = poletxt
                            drEach.Item("attht") = 10
                            drEach.Item("include") = False
                            drEach.Item("strsection") = dr.Item("StrainSect")
                            drEach.Item("chain") = GetPoleCh(poletxt)
                            dt_seg_attpt.Rows.Add(drEach)
                        End If
                    Next

                    ''check conductor code is in db
                    If Not CondDB.Contains(dr.Item("Conductor")) Then ''load new cond values from db
                        Select Case MsgBox("Conductor " & dr.Item("conductor") & " is not in your database." & vbCrLf &
                                    "Do you want to save it to the database?", MsgBoxStyle.YesNo, "Conductor")
                            Case vbYes
                                ''conductors in ap_powtran/cond , saves retrieving from lynetwork
                                Dim sess(18) As String
                                Dim ccol As New Collection
                                Dim ncond As Short = opini.ReadInteger("general", "cond", 0)
                                Dim c, fld As Short
                                Dim tmpstr As String

                                For c = 1 To ncond
                                    tmpstr = opini.ReadString("cond", (c - 1) * 18 + 1)
                                    If tmpstr = dr.Item("conductor") Then
                                        For fld = 1 To 18
                                            sess(fld) = opini.ReadString("cond", (c - 1) * 18 + fld)
                                            ccol.Add(sess(fld), fld)
                                        Next
                                        api.AddCond2DB(ccol)
                                        CondsDB.Clear()
                                        StructuresDB.Clear()
                                        LoadDBTables()
                                    End If
                                Next
                            Case vbNo
                        End Select
                    End If
                End If
            Next
        Catch ex As Exception
            ' Rows already added before the exception stay in the tables.
            MsgBox(ex.Message, , "Load v6 segments")

        End Try
    End Sub

    ''only want 1 file (ie clear existing) in dropdownmenu
    Private Sub m_MruList_OpenFile(ByVal file_name As String) Handles m_MruList.OpenFile
        ' Clears without prompting, then chooses the loader from the text after the last '.'; the
        ' comparison is case-insensitive, and a name with no '.' is compared whole and so goes to
        ' Openv6.
        ClearTheLot()
        If file_name.Substring(file_name.LastIndexOf(".") + 1) = "pnwx" Then
            OpenXML(file_name)
        Else
            Openv6(file_name)
        End If
    End Sub

    Private Sub ClearToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearToolStripMenuItem.Click
        Clear()
    End Sub

    ''' <summary>
    ''' Prompts only when there are ground or pole rows. Yes clears and returns True, No or Cancel
    ''' returns False, and an empty profile is cleared without asking. The import menu uses this
    ''' result to decide whether to continue.
    ''' </summary>
    Private Function Clear() As Boolean      ''** changed from public sub to function
        Select Case dt_gnd.Rows.Count > 0 Or dt_profpoles.Rows.Count > 0
            Case True
                Select Case MsgBox("Are you sure you want to clear the profile?", MsgBoxStyle.YesNoCancel, "Profile")
                    Case MsgBoxResult.Yes
                        ClearTheLot()
                        Clear = True
                    Case MsgBoxResult.No, MsgBoxResult.Cancel
                        Clear = False
                End Select
            Case Else
                Clear = True
                ClearTheLot()
        End Select
        ' These run only when the profile is cleared.
        If Clear Then
            modProfile.ProjTitle = ""
            Me.Text = "Profile module"
        End If
    End Function


    ''*******changes due to drag or circmove of points or labels etc
    Private Sub EntMoved(ByVal hEnt As Integer, ByVal iGrip As Integer, ByRef pX As Double, ByRef pY As Double, ByRef pAngle As Double, ByVal bDrag As Integer)
        ' gKEEP is passed back through EventReturnCode for pole grips 0 and 1 and for entity types
        ' not handled here.
        Const gKEEP = 1
        Dim lType As Integer
        Dim dr As DataRow
        Dim drs() As DataRow
        Dim pn As Integer
        Dim cctd As CCTDetails
        Dim rws() As DataRow
        Dim newrow As DataRow

        Try
            lType = Lcad.PropGetHandle(hEnt, 3013)
            Select Case lType
                Case Common_Variables.Lpole
                    Select Case iGrip
                        Case 0, 1
                            Lcad.EventReturnCode(gKEEP)
                        Case 2
                            ''drag
                            If bDrag = 0 Then '' Drop

                                ' On drop of grip 2, the pole row is found by its drawing handle
                                ' and moved to the new x. The scan continues over every row, and
                                ' delay1 schedules the redraw through Timer1 rather than drawing
                                ' during the event.
                                For Each dr In dt_profpoles.Rows
                                    If dr.Item("dwghdl") = hEnt Then
                                        MoveaPole(dr.Item("id"), pX)
                                        ''delay for Aecad to catchup rendering the deleted data
                                        ''sleep() doesn't work
                                        delay1()
                                    End If
                                Next
                            Else    ''during drag  or circmove
                            End If
                    End Select

                Case Common_Variables.lNotes
                    ' - ' if Text move update coords in PnWRemarks
                    If bDrag = 0 Then '' Drop
                        ' The remark row is located by the entity's point number; y is stored
                        ' divided by Common_Variables.Vs, as the CCT label offsets below also are.
                        pn = Lcad.PropGetInt(hEnt, 3001)       ''** pointnumber property of pnwremarks text
                        drs = dt_remarks.Select("id=" & pn)
                        drs(0).BeginEdit()
                        drs(0).Item("x") = pX
                        drs(0).Item("y") = pY / Common_Variables.Vs
                        drs(0).EndEdit()

                    End If
                Case Common_Variables.lCCTLabels
                    If bDrag = 0 Then '' Drop
                        ' Label offsets are stored relative to the left pole's chainage and
                        ' height. For example, pX=120 and Lch=100 give xrel=20, and pY=50, Vs=2
                        ' and Latt=15 give yrel=10. The existing row for lpole, rpole, segment and
                        ' temp is updated, or a new row is added if none exists.
                        cctd = collCCTlabels.Item(hEnt.ToString)
                        rws = dt_cctLabels.Select("lpole='" & cctd.LPole & "' AND rpole='" & cctd.rPole & "' AND segment='" & cctd.Segment & "' AND temp=" & cctd.Temp.ToString(System.Globalization.CultureInfo.InvariantCulture))
                        If rws.Count > 0 Then
                            rws(0).BeginEdit()
                            rws(0).Item("xrel") = pX - cctd.Lch     'pdistance
                            rws(0).Item("yrel") = pY / Common_Variables.Vs - cctd.Latt  'pHt
                            rws(0).EndEdit()

                        Else
                            newrow = dt_cctLabels.NewRow
                            newrow.Item("lpole") = cctd.LPole
                            newrow.Item("rpole") = cctd.rPole
                            newrow.Item("segment") = cctd.Segment
                            newrow.Item("temp") = cctd.Temp
                            newrow.Item("xrel") = pX - cctd.Lch     'pdistance
                            newrow.Item("yrel") = pY / Common_Variables.Vs - cctd.Latt  'pHt
                            dt_cctLabels.Rows.Add(newrow)
                        End If
                    Else    ''during drag  or circmove
                        'nothing
                    End If
                Case Else
                    Lcad.EventReturnCode(gKEEP)
            End Select

        Catch ex As Exception
            MsgBox("error " & ex.Message, MsgBoxStyle.Critical, "EntMoved")

        End Try
    End Sub

    ''used when importing gnd points
    Private Sub delay1()
        ' Starts a one-shot 50 ms timer; Timer1_Tick disables it before calling DrawPic, so each
        ' started timer produces one redraw on the UI thread after the current event finishes.
        Timer1.Interval = 50
        Timer1.Enabled = True
    End Sub

    Private Sub ImportExcelFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportGndDataMenuItem.Click
        ''load GND points file then call DrawPic
        Me.Cursor = Cursors.WaitCursor
        ' The import goes ahead only when the profile has been cleared.
        If Not Clear() Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' ImportFlag is set and the picture is redrawn only when LoadGnd reports success.
        If LoadGnd() Then
            modProfile.ImportFlag = True
            DrawPic(Nothing, "")
            MsgBox("It is recommended that you save this profile then close" & vbCrLf & "and reopen the Profile module before continuing.", MsgBoxStyle.Information, "Import")
        End If

        Me.Cursor = Cursors.Default

    End Sub

    Private Function LoadGnd() As Boolean
        Dim sFileName As String
        Dim myass As Reflection.Assembly
        Dim dll As String
        Dim mbr As Type
        Dim expt As Object = New Object    '' instance/object of type mbr
        Dim arrtyp() As Type
        Dim fType As Type
        Dim sp As String
        Dim fProfPoles As frmGndList
        Dim c As Short
        Dim ImportedCol As Collection
        Dim ar() As DataTable
        Dim dr, newdr As DataRow
        Dim desc As String
        Dim gflist As Collection

        Try

            gflist = New Collection
            ' Every import_*.dll in the application folder is loaded. The first type whose full
            ' name contains "GroundImport" is created, and its Desc result becomes both the list
            ' entry and the key mapping back to the DLL path. A duplicate Desc makes
            ' Collection.Add throw, which ends the import through the Catch.
            Dim arfl() = Directory.GetFiles(My.Application.Info.DirectoryPath, "import_*.dll")   ''import_gnd_*.*
            If arfl.Length > 0 Then


                fProfPoles = New frmGndList
                For Each sFileName In arfl   ''do for each file
                    dll = sFileName
                    myass = Reflection.Assembly.LoadFile(dll)
                    arrtyp = myass.GetTypes
                    For Each mbr In arrtyp
                        If InStr(mbr.FullName, "GroundImport") > 0 Then
                            sp = mbr.FullName
                            Exit For
                        End If
                    Next

                    '' next 2 lines needed for directcast below to work ???
                    fType = myass.GetType(sp)
                    expt = Activator.CreateInstance(fType)      ''member as object call

                    desc = fType.GetMethod("Desc").Invoke(expt, Nothing)
                    fProfPoles.ListBox1.Items.Add(desc)
                    gflist.Add(sFileName, desc)

                Next
                fProfPoles.ListBox1.Sorted = True
                fProfPoles.ShowDialog()
                ' The chosen description is the key into gflist; if nothing is selected, False is
                ' returned and the tables are untouched.
                Dim selGnd As Object = fProfPoles.Selectedgnd
                fProfPoles.Dispose()
                If Not IsNothing(selGnd) Then

                    ''Import file 
                    Dim GndImpFunct As String = gflist(selGnd)
                    ImportedCol = New Collection

                    dll = GndImpFunct
                    ' The selected DLL is loaded again and its GndImp result, cast to a Collection
                    ' of tables, is what gets imported.
                    myass = Reflection.Assembly.LoadFile(dll)
                    arrtyp = myass.GetTypes
                    For Each mbr In arrtyp
                        If InStr(mbr.FullName, "GroundImport") > 0 Then
                            sp = mbr.FullName
                            Exit For
                        End If
                    Next

                    '' next 2 lines needed for directcast below to work ???
                    fType = myass.GetType(sp)
                    expt = Activator.CreateInstance(fType)      ''member as object call
                    ''****************
                    ImportedCol = DirectCast(fType.GetMethod("GndImp").Invoke(expt, Nothing), Collection)   'use data table
                    ''ImportedCol contains gnd, 19segs, 19constraints, attpt, temps for the client being imported
                    ''need to get into ky* tables for kydraw adding to Aeccad

                    ''if selected col is empty (ie user cancelled or no items imported) then empty
                    If Not IsNothing(ImportedCol) Then

                        ' Mapping is by position: collection item 1 goes to dt_gnd, 2 to
                        ' dt_profpoles, through to 6 for dt_constr, with c+1 because Collection is
                        ' 1-based. A source table with no rows leaves its target unchanged.
                        ' Otherwise the target is emptied and refilled by ItemArray, so column
                        ' order must match.
                        ar = New DataTable() {dt_gnd, dt_profpoles, dt_segments, dt_seg_attpt, dt_seg_temps, dt_constr}


                        For c = 0 To ImportedCol.Count - 1
                            If ImportedCol(c + 1).rows.count > 0 Then
                                ar(c).Rows.Clear() ''delete existing data
                                For Each dr In ImportedCol(c + 1).rows
                                    newdr = ar(c).NewRow
                                    newdr.ItemArray = dr.ItemArray()
                                    ar(c).Rows.Add(newdr)
                                Next
                            End If
                        Next

                    Else
                        Return False
                    End If
                Else    'cancel
                    Return False
                End If

            Else
                MsgBox("There are no import options available", MsgBoxStyle.Information, "Profile")
                Return False
            End If
            ' True is reached only after the imported tables have been copied.
            Return True
        Catch ex As Exception
            MsgBox("Error in import" & vbCrLf & ex.Message, MsgBoxStyle.Information, "Profile")
            Return False
        End Try


    End Function

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Disabling first makes the tick run once per delay1 call.
        Timer1.Enabled = False
        DrawPic(Nothing, "")
    End Sub

    Private Sub MeasureToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MeasureToolStripMenuItem.Click
        Dim ans As String

        ans = Measure() ''e.g. "x = 323.2757   y = 2335.5736"
    End Sub

End Class
