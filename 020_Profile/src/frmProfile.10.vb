' Loads a version 6 profile project from an INI file into the form's ground, pole, construction
' and conductor tables, then redraws the profile. Openv6 checks the file type and clears the
' dataset. It then loads ground points, then poles with their constructions, then any missing
' conductors, then segments. LoadV6Poles returns the pole/segment/construction links that
' LoadV6segs consumes. Option Compare Text makes the = and <> string tests here case-insensitive,
' including the file-type check and the pole-ID and construction-code matches.
Option Compare Text
#Region "Imports"
Imports System.IO
Imports PNWCommon
Imports PnWAPI
Imports PnWAPI.clsPnWAPI
Imports Profile.modProfile

#End Region 'Imports

Partial Public Class frmProfile
    Inherits System.Windows.Forms.Form

#Region "Version6 load code"

    ''' <summary>
    ''' Each conductor in the v6 file takes 18 consecutive numbered keys in the "cond" section.
    ''' Offset 1 is the code, 2 the name, 8 mass, 9 diameter, 10 modulus, 11 area, 12 expansion
    ''' coefficient, 13 breaking load and 18 the staywire flag.
    ''' </summary>
    Private Sub GetCondFromv6(openini As IniReader)
        'v6 used a specific density, rather than a mass. Only the mass and diameter were specified.
        'This subroutine adds a required conductor to the available conductors
        Try
            ' A missing count reads as "0" and exits at once; a non-numeric count makes CShort
            ' throw into the handler below.
            Dim onoconds As Int16 = CShort(openini.ReadString("general", "cond", "0"))
            If onoconds <= 0 Then Exit Sub
            Dim conparams As New CondParameters
            Dim ststr As String
            For y As Int16 = 1 To onoconds
                ' For the second conductor (y = 2) the base is 18, so the code is key "19", mass
                ' "26" and the staywire flag "36".
                ststr = openini.ReadString("cond", CStr((y - 1) * 18 + 1), "")
                'check if builtin database contains conductor of the right name
                If Not CondDB_orig.Contains(ststr) Then
                    MsgBox("Adding conductor " & ststr & " for use in" & vbNewLine &
                           "this instance of Poles 'n' Wires", MsgBoxStyle.Information, "Open profile project")
                    ' This first copy converts the v6 imperial values to metric (square inches to
                    ' mm², per °F to per °C, psi to Pa, lb per 1000 to kg/m, inches to mm, lb to
                    ' kN) and goes into CondDB.
                    conparams = New CondParameters
                    conparams.CSA = api.Convin22mm2(openini.ReadString("cond", CStr((y - 1) * 18 + 11), ""))
                    conparams.ExpCoeff = api.ConvperF2perC(openini.ReadString("cond", CStr((y - 1) * 18 + 12), ""))
                    conparams.ModElast = api.Convpsi2pa(openini.ReadString("cond", CStr((y - 1) * 18 + 10), ""))
                    conparams.Mass = api.Convlbsp10002kgpm(openini.ReadString("cond", CStr((y - 1) * 18 + 8), ""))
                    conparams.InitMass = conparams.Mass
                    conparams.Diam = api.Convin2mm(openini.ReadString("cond", CStr((y - 1) * 18 + 9), ""))
                    conparams.InitDiam = conparams.Diam
                    conparams.CBL = api.Convlbs2kN(openini.ReadString("cond", CStr((y - 1) * 18 + 13), ""))
                    conparams.Code = ststr
                    conparams.Name1 = openini.ReadString("cond", CStr((y - 1) * 18 + 2), "")
                    conparams.Drag = 1.0F
                    ' An empty staywire field means False; any other text must convert with CBool
                    ' or the whole load stops in the handler.
                    If Not IsDBNull(openini.ReadString("cond", CStr((y - 1) * 18 + 18), "")) _
                        AndAlso openini.ReadString("cond", CStr((y - 1) * 18 + 18), "").ToString.Length > 0 Then
                        conparams.Staywire = CBool(openini.ReadString("cond", CStr((y - 1) * 18 + 18), ""))
                    Else
                        conparams.Staywire = False
                    End If
                    CondDB.Add(conparams, ststr)

                    ' This second copy keeps the values exactly as read, without unit conversion,
                    ' and goes into CondDB_orig and CondsDB. Because CondDB_orig then holds the
                    ' code, a repeat of the same code later in the file is skipped.
                    conparams = New CondParameters
                    conparams.CSA = CSng(openini.ReadString("cond", CStr((y - 1) * 18 + 11), ""))
                    conparams.ExpCoeff = CSng(openini.ReadString("cond", CStr((y - 1) * 18 + 12), ""))
                    conparams.ModElast = CSng(openini.ReadString("cond", CStr((y - 1) * 18 + 10), ""))
                    conparams.Mass = CSng(openini.ReadString("cond", CStr((y - 1) * 18 + 8), ""))
                    conparams.InitMass = conparams.Mass
                    conparams.Diam = CSng(openini.ReadString("cond", CStr((y - 1) * 18 + 9), ""))
                    conparams.InitDiam = conparams.Diam
                    conparams.CBL = CSng(openini.ReadString("cond", CStr((y - 1) * 18 + 13), ""))
                    conparams.Code = openini.ReadString("cond", CStr((y - 1) * 18 + 1), "")
                    conparams.Name1 = openini.ReadString("cond", CStr((y - 1) * 18 + 2), "")
                    conparams.Drag = 1.0F
                    If Not IsDBNull(openini.ReadString("cond", CStr((y - 1) * 18 + 18), "")) _
                        AndAlso openini.ReadString("cond", CStr((y - 1) * 18 + 18), "").ToString.Length > 0 Then
                        conparams.Staywire = CBool(openini.ReadString("cond", CStr((y - 1) * 18 + 18), ""))
                    Else
                        conparams.Staywire = False
                    End If
                    CondDB_orig.Add(conparams, ststr)
                    CondsDB.Add(conparams, ststr)

                End If

            Next
        Catch e As Exception
            ' Conductors added before the failure stay in the databases.
            MsgBox(e.Message, MsgBoxStyle.Information, "Load Cond")
        End Try
    End Sub
    ''' <summary>
    ''' Steps run in a fixed order: ground, poles, conductors, then segments. LoadV6segs needs both
    ''' the pole list and the conductors already added.
    ''' </summary>
    Private Sub Openv6(ByVal sfile As String)
        Dim opini As New IniReader(sfile)
        Dim stforprint As String = opini.ReadString("general", "type")
        If stforprint <> "profile" Then
            MsgBox("That is not a profile file", MsgBoxStyle.Information, "Profile")
            Exit Sub
        End If

        SetProjectTitle(sfile, "")
        ' Clears the dataset so the v6 data does not merge with a project already open.
        ds_Prof.Clear()
        LoadV6Gnd(opini)
        Dim sgndconstrlist As New List(Of String)
        ' Each entry reads "poleID$segment$description", with no duplicates.
        sgndconstrlist = LoadV6Poles(opini)
        GetCondFromv6(opini) 'this line has been moved before LoadV6segs for the code "if conparams.Code = "Centre C" Then" to work
        LoadV6segs(opini, sgndconstrlist)
        ' The file goes into the recent-files list only after every loader has run. LoadV6Poles
        ' and LoadV6segs are not wrapped here, so an exception from them skips this step.
        m_MruList.Add(sfile)
        DrawPic(Nothing, "")
    End Sub
    ''' <summary>
    ''' Each numbered "ground" key is one comma-separated line. Field 0 is distance and 1 slope in
    ''' degrees; 2/3 are chainage/level and 6/7 easting/northing for type 2. Fields 4 and 5 are
    ''' clearances and 8 the comment. The "proftype" value picks how chainage and level are derived,
    ''' and it also sets gndType.
    ''' </summary>
    Private Sub LoadV6Gnd(opini As IniReader)
        Try
            Dim ongnd As Int16 = CShort(opini.ReadInteger("general", "ground"))
            Dim profType As Int16 = CShort(opini.ReadInteger("general", "proftype"))
            Dim drowngd As DataRow, stforwk As String
            Dim sarrfirst() As String
            Dim schg0 As Single = 0.0F, lvl0 As Single = 0.0F, slp0 As Single = 0.0F
            For j As Int16 = 1 To ongnd
                stforwk = opini.ReadString("ground", CStr(j))
                sarrfirst = stforwk.Split(","c)
                drowngd = dt_gnd.NewRow
                drowngd.Item("distance") = sarrfirst(0)
                drowngd.Item("slope") = sarrfirst(1)
                Select Case profType
                    ' Distance is measured along the slope, so chainage and level build up as
                    ' running totals. With distance 10 at slope 30, chainage grows by 8.66 and
                    ' level by 5.
                    Case 0  'define a series of slope/length segments
                        'calculate chainage, level, land slope, comment
                        schg0 += Math.Round(drowngd.Item("distance") * Cosd(drowngd.Item("slope")), 2)
                        drowngd.Item("chainage") = schg0
                        lvl0 += Math.Round(drowngd.Item("distance") * Sind(drowngd.Item("slope")), 2)
                        drowngd.Item("level") = lvl0
                        drowngd.Item("easting") = schg0
                        drowngd.Item("northing") = 0
                        gndType = 3
                    ' Distance here is horizontal. Chainage grows by it directly and level by
                    ' distance × tan(slope): 10 at 45 degrees raises the level by 10.
                    Case 1  'define a series of level/chainage points which are straight line segments
                        'calculate chainage, level, land slope, comment
                        schg0 = CSng(schg0 + sarrfirst(0))
                        drowngd.Item("chainage") = schg0
                        drowngd.Item("easting") = schg0
                        drowngd.Item("northing") = 0
                        lvl0 += Math.Round(drowngd.Item("distance") * Tand(drowngd.Item("slope")), 2)
                        drowngd.Item("level") = lvl0
                        gndType = 4
                    Case 2  'chainage, level, easting and northing given directly

                        drowngd.Item("chainage") = sarrfirst(2)
                        drowngd.Item("level") = sarrfirst(3)
                        drowngd.Item("easting") = sarrfirst(6)
                        drowngd.Item("northing") = sarrfirst(7)
                        gndType = 1
                End Select
                ' Every line needs at least nine fields whatever the profile type. A shorter line
                ' throws, and the rows already added remain.
                drowngd.Item("clearance1") = sarrfirst(4)
                drowngd.Item("clearance2") = sarrfirst(5)
                drowngd.Item("comment") = sarrfirst(8)
                dt_gnd.Rows.Add(drowngd)
            Next
        Catch e As Exception
            ' The caption shows the running method's name.
            MsgBox(e.Message, MsgBoxStyle.Information, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    ''' <summary>
    ''' These helpers take degrees, convert to radians and return Single.
    ''' </summary>
    Private Function Tand(S1 As Single) As Single
        Return CSng(Math.Tan(S1 * Math.PI / 180.0))
    End Function
    Private Function Sind(S1 As Single) As Single
        Return CSng(Math.Sin(S1 * Math.PI / 180.0))
    End Function
    Private Function Cosd(S1 As Single) As Single
        Return CSng(Math.Cos(S1 * Math.PI / 180.0))
    End Function
    ''' <summary>
    ''' Builds one pole row per construction block and one construction row per known construction
    ''' code. Each construction is linked to a segment by scanning every circuit line. This function
    ''' has no handler, so a malformed field raises out through Openv6.
    ''' </summary>
    Private Function LoadV6Poles(opini As IniReader) As List(Of String)
        Dim sconadded As New List(Of String)
        Dim pconid As Int16 = 0

        Dim drowPole, drowconstr As DataRow
        Dim lnoconstr As Int16 = CShort(opini.ReadInteger("general", "poles"))
        Dim lnoconnection As Int16 = CShort(opini.ReadInteger("general", "ccts"))
        Dim s1 As String, snextw As String, xstr As String
        Dim sarr() As String, sarr2() As String, sarr3(), sarr4() As String
        Dim swids As String, swords As String
        ' Pole n starts at key 1 + (n − 1) × 22; pole 3 starts at key 45.
        For i2 As Int16 = 1 To lnoconstr * 22 Step 22   '22 words per construction in ini file but the file is 1 based
            drowPole = dt_profpoles.NewRow
            swids = opini.ReadString("poles", CStr(i2), "")
            drowPole.Item("ID") = swids
            s1 = swids
            xstr = opini.ReadString("poles", CStr(i2 + 1), "")
            Dim fX As Single = CSng(xstr)
            drowPole.Item("Distance") = xstr
            drowPole.Item("HeightAG") = opini.ReadString("poles", CStr(i2 + 2), "")
            drowPole.Item("Length") = opini.ReadString("poles", CStr(i2 + 3), "")
            drowPole.Item("Sunk") = opini.ReadString("poles", CStr(i2 + 4), "")
            xstr = opini.ReadString("poles", CStr(i2 + 5), "")
            Dim fY As Single = CSng(xstr)
            ' If easting is zero and distance is positive, easting falls back to distance. A pole
            ' at distance 40 with easting 0 gets easting 40.
            If fY = 0.0 And fX > 0.0 Then
                fY = fX
            End If
            drowPole.Item("Easting") = fY

            snextw = opini.ReadString("poles", CStr(i2 + 6), "")
            ' An empty northing is stored as "0".
            If snextw.Length = 0 Then snextw = "0"
            drowPole.Item("Northing") = snextw

            drowPole.Item("stayed") = False


            dt_profpoles.Rows.Add(drowPole)

            'grab the constructions at this pole in the ini file, and use them to populate the constrs table
            snextw = opini.ReadString("poles", CStr(i2 + 13), "")

            fY = CSng(snextw)
            ' Key +14 lists construction codes and key +15 their attachment heights, both
            ' comma-separated and matched by position. A height list shorter than the code list
            ' throws.
            If fY > 0 Then  'there are constructions at this pole

                snextw = opini.ReadString("poles", CStr(i2 + 14), "")
                sarr = snextw.Split(","c)
                snextw = opini.ReadString("poles", CStr(i2 + 15), "")
                sarr2 = snextw.Split(","c)
                For nocs As Int16 = 0 To sarr.Length - 1
                    If ConstrDB.Contains(sarr(nocs)) Then
                        ' The counter runs across all poles, so each construction gets a file-wide
                        ' unique number. That number also appears in its description, as in "CODE
                        ' (3)".
                        pconid += 1
                        drowconstr = dt_constr.NewRow
                        drowconstr.Item("unique") = pconid
                        drowconstr.Item("code") = sarr(nocs)
                        drowconstr.Item("attht") = sarr2(nocs)
                        drowconstr.Item("pole") = s1
                        drowconstr.Item("label") = ""
                        drowconstr.Item("descr") = sarr(nocs) & " (" & (pconid).ToString & ")"
                        Dim ocon As clsPnWAPI.aConstr = ConstrDB.Item(sarr(nocs))
                        drowconstr.Item("voltage") = ocon.nomVoltLL
                        drowconstr.Item("attachht") = ocon.attachHt
                        drowconstr.Item("attachoutreach") = ocon.attachOutreach


                        'get the end on which the construction must be attached
                        '2 possibilities
                        For nowires As Int16 = 1 To lnoconnection
                            ' Circuit lines are ';'-separated. Field 1/2 are the first end's pole
                            ' and height, 3/4 the second end's, 14 the segment, and 27 holds
                            ' "code:offset" for each end, comma-separated. Field 27 must exist.
                            swords = opini.ReadString("ccts", CStr(nowires), "")
                            If swords.Length > 0 Then
                                sarr3 = swords.Split(";"c)
                                If sarr3(27).Length > 0 Then
                                    sarr4 = sarr3(27).Split(","c)
                                    ' Only the first end is tested when the pole matches field 1;
                                    ' the second end is tested only when field 1 does not match.
                                    If sarr3(1) = s1 Then
                                        Dim sarrx() As String = sarr4(0).Split(":"c)
                                        If sarrx(0) = drowconstr.Item("code") Then
                                            ' A construction matches when the circuit height minus
                                            ' its offset is within 0.001 of the attachment height.
                                            ' For example, height 12.5 with offset 0.5 matches an
                                            ' attachment height of 12.
                                            If Math.Abs((CSng(sarr3(2)) - CSng(sarrx(1))) -
                                                        drowconstr.Item("attht")) < 0.001 Then
                                                ' If several circuits match, the row keeps the last
                                                ' segment, but each match adds a list entry.
                                                drowconstr.Item("segment") = sarr3(14)
                                                sconadded.Add(s1 & "$" & sarr3(14) & "$" & drowconstr.Item("descr"))
                                            End If
                                        End If
                                    ElseIf sarr3(3) = s1 Then
                                        Dim sarrx() As String = sarr4(1).Split(":"c)
                                        If sarrx(0) = drowconstr.Item("code") Then
                                            If Math.Abs((CSng(sarr3(4)) - CSng(sarrx(1))) -
                                                        drowconstr.Item("attht")) < 0.001 Then
                                                drowconstr.Item("segment") = sarr3(14)
                                                sconadded.Add(s1 & "$" & sarr3(14) & "$" & drowconstr.Item("descr"))
                                            End If
                                        End If
                                    End If
                                End If

                            End If

                        Next
                        dt_constr.Rows.Add(drowconstr)

                    Else
                        ' An unknown code adds no row and does not advance the counter.
                        MsgBox("Construction " & sarr(nocs) & " is not in the version 7 database." & vbNewLine &
                               "This may cause an error.", MsgBoxStyle.Information, "Open version 6 file")
                    End If
                Next

            End If
        Next i2
        ' Removes repeated entries while keeping first-seen order.
        Dim sretlist As New List(Of String)
        For Each slin As String In sconadded
            If Not sretlist.Contains(slin) Then sretlist.Add(slin)
        Next
        Return sretlist
    End Function

#End Region 'Version6 load code

End Class
