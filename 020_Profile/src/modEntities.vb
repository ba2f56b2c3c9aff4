' Draws profile poles two ways: on screen into the hBLock block, and into a DXF file. On screen,
' heights are scaled by Vs and each drawn entity's info text is registered in collEnt. The DXF
' output uses Vs_DXF instead. Both drawing routines read dt_profpoles to find the preceding pole
' for span labels. Constraints come from dt_constr rows on screen, but from the paired semicolon
' lists Constr and ConstrAtt in the DXF output. ClearanceInfo is a plain field holder.
Option Compare Text

Imports System.Data.SqlClient
Imports PNWCommon.clsConstraint
Imports PNWCommon.Util
Imports CustomControls
Imports PnWAPI
Imports PnWAPI.clsPnWAPI

''' <summary>
''' Ch is the horizontal position and is never scaled. The pole runs from gndLevel to gndLevel +
''' HtAG, and only these heights are multiplied by the vertical scale.
''' </summary>
Friend Class PoleDetails
    Public PoleID As String
    Public Ch As Single
    Public HtAG As Single
    Public Sink As Single
    Public Length As Single
    Public Struct As String
    Public Stayed As Boolean
    Public Handle As Integer
    Public gndLevel As Single
    Public ConstrAtt As String
    Private mConstr As String = ""
    Public Details As String
    Public EntityID As Integer
    Public Uplift As Boolean
    Public LabelHdl As Integer
    Public MarkerHdl As Integer = 0

    Property Constr As String
        Get
            Return mConstr
        End Get
        Set(value As String)
            mConstr = value
        End Set
    End Property

    ''' <summary>
    ''' When Trial is True nothing is drawn, because the whole body sits under Not Trial. Any error
    ''' ends the drawing part-way and shows a message box.
    ''' </summary>
    Sub DrawPole(Optional Trial As Boolean = False)
        Dim dist As Single
        Try
            'Draws the pole
            Dim i As Integer, j As Integer
            Dim r0 As DataRow
            Dim atts_string As String()
            Dim atts As Single
            If Not Trial Then
                ' Handle keeps the pole line's handle, because i is reused later for the distance
                ' label.
                i = BlockAddLine(hBLock, Ch, gndLevel * Vs, Ch, (gndLevel + HtAG) * Vs)
                Handle = i
                EntityID = PropGetInt(i, 3001)
                ' The pole colour depends on the background option: one colour when it is "1",
                ' another otherwise.
                If api.GetPnWOpt("profiler", "background", "1") = "1" Then
                    PropPutStr(i, 3003, "0, 196, 255")
                Else
                    PropPutStr(i, 3003, "0,0,204")
                End If
                PropPutInt(i, 3016, 80)

                'Label pole
                j = BlockAddText2(hBLock, PoleID, Ch, gndLevel * Vs - 4, 7, PoleTextHt, 1, 0, 0)
                ' The label sits 4 units below the scaled ground point.
                LabelHdl = j

                'Set info bubble
                Dim Info As String = "Pole: " & PoleID & vbCrLf & "Chainage: " & Ch
                Dim Info1 As String = ""
                If Me.Stayed Then
                    Info = Info & vbCrLf & "Stayed: yes"
                    ' Marker letters build up: S for stayed, P for pole-mounted plant, T for
                    ' external tip load calculation. For example, a stayed pole with plant gets
                    ' "SP".
                    Info1 = "S"
                End If
                'pole mount plant and external tip load calc flag
                Dim drpw() = dt_profpoles.Select("id='" & PoleID & "'")
                ' This expects dt_profpoles to hold a row with this pole's id. Without one, the
                ' index throws and drawing stops at the catch.
                If drpw(0)("polemountplant").ToString.Length > 0 Then
                    Info = Info & vbCrLf & drpw(0)("polemountplant")
                    Info1 = Info1 & "P"
                End If

                ' The DBNull check comes first so that a null flag is never converted to Boolean.
                If Not IsDBNull(drpw(0)("externaltiploadcalc")) AndAlso drpw(0)("externaltiploadcalc") Then
                    Info1 = Info1 & "T"
                End If


                'stays and poles
                collEnt.Add(i, Info)
                'Add to details
                Details = Info


                'Add markers
                If Info1.Length > 0 Then
                    ' The markers are drawn one unit above the pole top.
                    j = BlockAddText2(hBLock, Info1, Ch, (gndLevel + HtAG + 1) * Vs, 7, 3, 1, 0, 0)
                    MarkerHdl = j
                Else
                    MarkerHdl = 0
                End If

                'display distance and chainage
                'If  checked show labels
                If api.GetPnWOpt("profiler", "show_dist", "true") Then
                    If Ch > 0 Then
                        ' find previous pole
                        Dim rx() = dt_profpoles.Select("distance < " & Ch.ToString(System.Globalization.CultureInfo.InvariantCulture), "distance")
                        If rx.Count > 0 Then
                            r0 = rx(rx.Length - 1)
                            dist = GetSpanLen(r0("id"), PoleID, False)
                            Dim gl = GLHeight(Ch - dist / 2)
                            i = BlockAddText2(hBLock, dist.ToString, Ch - dist / 2, gl * Vs - 4, 7, 3, 1, 0, 0)
                        Else
                            ' With no earlier pole, the label shows Ch itself, centred at Ch/2 on
                            ' the ground line.
                            dist = Ch
                            Dim gl = GLHeight(Ch / 2)
                            i = BlockAddText2(hBLock, Ch.ToString, Ch / 2, gl * Vs - 4, 7, 3, 1, 0, 0)
                        End If
                        ' Both branches leave the distance label's handle in i, so it is coloured
                        ' green and registered here.
                        PropPutStr(i, 3003, "green")
                        Info = "Chainage: " & dist & vbCrLf
                        collEnt.Add(i, Info)
                    End If
                End If

                'draw constraint
                Dim drc() = dt_constr.Select("pole='" & PoleID & "'")
                If drc.Count > 0 Then
                    For Each r In drc
                        Dim constr_ As clsPnWAPI.aConstr = ConstrDB(r("code"))
                        atts_string = constr_.attachHt.Split(";")
                        For i1 As Int16 = 0 To atts_string.Length - 1
                            ' The height is the construction's offset plus the row's attht plus
                            ' ground level. For example, attachHt "0.2;0.5" with attht 8 and
                            ' gndLevel 100 gives ticks at 108.2 and 108.5.
                            atts = CSng(atts_string(i1)) + r("attht") + gndLevel

                            ' Each attachment is drawn as a 2-unit horizontal tick centred on the
                            ' pole.
                            Dim h = BlockAddLine(hBLock, Ch - 1, atts * Vs, Ch + 1, atts * Vs)

                            PropPutStr(h, 3003, "230,230,230")
                            collEnt.Add(h, "Construction: " & vbCrLf & r("code") & vbCrLf & "@ " & r("attht"))
                            ' draw attachment
                            If atts > (gndLevel + HtAG) Then
                                h = BlockAddLine(hBLock, Ch, (gndLevel + HtAG) * Vs, Ch, atts * Vs)
                                PropPutStr(h, 3003, "211,24,83")
                            End If
                        Next
                    Next
                End If
            End If
        Catch e As Exception
            MsgBox("Error in Drawpole" & vbCrLf & e.Message, MsgBoxStyle.OkOnly, "Profiler")
        End Try
    End Sub

    ''' <summary>
    ''' This mirrors DrawPole's pole line, label, S marker, span label and constraint ticks. It uses
    ''' Vs_DXF, a fixed pole colour, no P or T markers and no collEnt entries.
    ''' </summary>
    Sub DrawPole_DXF()
        'Draws the pole
        DXFFile.DXFLine(Ch, gndLevel * Vs_DXF, "0", Ch, (gndLevel + HtAG) * Vs_DXF, "0", Common_Variables.ACADcol(0, 196, 255), "POLES", "")
        DXFFile.DXFText(Ch, gndLevel * Vs_DXF - 4, "0", "3.5", PoleID, "2", "", "POLE_LABELS", "1", "1", "0")  'pole

        If Me.Stayed Then
            ' mark stay
            DXFFile.DXFText(Ch, (gndLevel + HtAG + 1) * Vs_DXF, "0", "3.5", "S", "2", "", "POLE_LABELS", "1", "1", "0")  'pole
        End If

        'display distance and chainage
        'If  checked show labels
        If api.GetPnWOpt("profiler", "show_dist", "true") Then
            If Ch > 0 Then
                ' find previous pole
                Dim rx() = dt_profpoles.Select("distance < " & Ch.ToString(System.Globalization.CultureInfo.InvariantCulture), "distance")
                If rx.Count > 0 Then
                    Dim r0 = rx(rx.Length - 1)
                    Dim dist = GetSpanLen(r0("id"), PoleID, False)
                    Dim gl = GLHeight(Ch - dist / 2)
                    DXFFile.DXFText(Ch - dist / 2, gl * Vs_DXF - 6, "0", "3.5", dist.ToString, "2", "", "POLE_LABELS", "1", "1", "0")  'pole
                Else
                    Dim gl = GLHeight(Ch / 2)
                    DXFFile.DXFText(Ch / 2, gl * Vs_DXF - 6, "0", "3.5", Ch.ToString, "2", "", "POLE_LABELS", "1", "1", "0")  'pole
                End If
            End If
        End If

        'draw constraint
        If mConstr.Length > 0 Then
            ' The j-th code in Constr is paired with the j-th attachment height in ConstrAtt, so
            ' ConstrAtt needs at least as many entries as Constr.
            Dim atts_string As String() = mConstr.Split(";")
            Dim atts_string1 As String() = ConstrAtt.Split(";")
            Dim atts As Single
            For j As Integer = 0 To atts_string.Length - 1
                Dim constr_ As clsPnWAPI.aConstr = ConstrDB(atts_string(j))
                Dim atts_string2 = constr_.attachHt.Split(";")
                For i1 As Integer = 0 To atts_string2.Length - 1
                    atts = CSng(atts_string2(i1)) + CSng(atts_string1(j)) + gndLevel
                    DXFFile.DXFLine(Ch - 1, atts * Vs_DXF, "0", Ch + 1, atts * Vs_DXF, "0", Common_Variables.ACADcol(230, 230, 230), "POLES", "")
                Next
            Next
        End If
    End Sub
End Class

''' <summary>
''' Plain field holder with no behaviour of its own.
''' </summary>
Friend Class ClearanceInfo
    Public LPole As String
    Public RPole As String
    Public Clearance As Single
    Public Seg As String
    Public Temp As Single
    Public Done As Boolean
End Class
