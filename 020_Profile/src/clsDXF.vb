Option Compare Text

''' <summary>
''' Writes a DXF as group code/value line pairs: each code line is followed by exactly one value
''' line, so adding or dropping a single WriteLine shifts every later pair.
''' </summary>
Public Class clsDXF

    Public DXFhdl As Long
    Public doDXF As Boolean
    Public DXFFile As String


    Public OutF As System.IO.StreamWriter

    ''' <summary>
    ''' Returns True only when the header, the tables and the opening of the ENTITIES section are
    ''' all written; entity calls and Close belong after a True result.
    ''' </summary>
    Public Function Create(ByVal sFile As String) As Boolean
        Dim sText As String
        Try

            Me.DXFFile = sFile
            OutF = New System.IO.StreamWriter(sFile)

            sText = My.Resources.dxfhead_cct_layers

            ' The resource text is followed by layer records and then ENDTAB, so it has to end
            ' inside an open LAYER table.
            OutF.WriteLine(sText)

            Dim r As System.Data.DataRow
            Dim sStrain As String
            ' One layer per row, named "<strainsect>_CCTS", with flags 0, colour 2 and linetype
            ' CONTINUOUS. A repeated strain section writes a repeated record.
            For Each r In dt_segments.Rows
                sStrain = r.Item("strainsect")

                OutF.WriteLine(0)
                OutF.WriteLine("Layer")
                OutF.WriteLine(2)
                OutF.WriteLine(sStrain & "_CCTS")
                OutF.WriteLine(70)
                OutF.WriteLine(0)
                OutF.WriteLine(62)
                OutF.WriteLine(2)
                OutF.WriteLine(6)
                OutF.WriteLine("CONTINUOUS")

            Next

            OutF.WriteLine(0)
            OutF.WriteLine("ENDTAB")

            ' This style name is the only entry the STYLE table gets; text entities name their
            ' style with group 7 and default to the same option.
            Dim sDXFFont As String = api.GetPnWOpt("dxf", "font", "isocp")

            OutF.WriteLine("  0")
            OutF.WriteLine("TABLE")
            OutF.WriteLine("  2")
            OutF.WriteLine("STYLE")
            OutF.WriteLine(" 70")
            OutF.WriteLine("     1")
            OutF.WriteLine("  0")
            OutF.WriteLine("STYLE")
            OutF.WriteLine("  2")
            OutF.WriteLine(sDXFFont)
            OutF.WriteLine(" 70")
            OutF.WriteLine("     0")
            ' A fixed height of 0.0 lets each text entity set its own height through group 40; 41
            ' is a width factor of 1.0 and 42 the last height used, 0.2.
            OutF.WriteLine(" 40")
            OutF.WriteLine("0.0")
            OutF.WriteLine(" 41")
            OutF.WriteLine("1.0")
            OutF.WriteLine(" 50")
            OutF.WriteLine("0.0")
            OutF.WriteLine(" 71")
            OutF.WriteLine("     0")
            OutF.WriteLine(" 42")
            OutF.WriteLine("0.2")
            ' The font file (group 3) reuses the style name, and the big-font value (group 4) is
            ' left empty.
            OutF.WriteLine("  3")
            OutF.WriteLine(sDXFFont)
            OutF.WriteLine("  4")
            OutF.WriteLine("")


            OutF.WriteLine("  0")
            OutF.WriteLine("ENDTAB")




            ' Closes the section opened by the header resource, then opens ENTITIES, which Close
            ' ends.
            OutF.WriteLine(0)
            OutF.WriteLine("ENDSEC")

            OutF.WriteLine(0)
            OutF.WriteLine("SECTION")
            OutF.WriteLine(2)
            OutF.WriteLine("ENTITIES")
            Create = True

        Catch ex As Exception
            ' On failure the message is shown, the writer is closed if it was created, and False
            ' returned.
            If OutF IsNot Nothing Then OutF.Close()
            MsgBox(ex.Message, MsgBoxStyle.Information, "DXF New")
            Create = False
        End Try


    End Function
    ''' <summary>
    ''' Ends ENTITIES and writes EOF; closing the writer flushes the buffered text, so without it
    ''' the file can be cut short.
    ''' </summary>
    Public Sub Close()
        OutF.WriteLine(0)
        OutF.WriteLine("ENDSEC")
        OutF.WriteLine(0)
        OutF.WriteLine("EOF")
        OutF.Close()
    End Sub

    '// Line entity. Useful routine for drawing lines in 3Dspace.
    '// Line entities are represented by their start and endpoints.
    '//
    '// Layer - Layer Name - Text - Optional. "0" is the default if no layer is specified.
    '// Colour - Line Colour - Integer 1-255 - Optional. See DXF Colour Numbering.
    '// Ltype - Line Type name - Text - Optional. Not written if empty.
    Public Sub DXFLine(ByVal X1 As String, ByVal Y1 As String, ByVal Z1 As String, ByVal x2 As String, ByVal y2 As String, ByVal Z2 As String, Optional ByVal Colour As String = "-1", Optional ByVal Layer As String = "0", Optional ByVal Ltype As String = "")
        ' Coordinates and other values are strings written exactly as passed, so the caller does
        ' the number formatting.
        OutF.WriteLine(0)
        OutF.WriteLine("LINE")
        OutF.WriteLine(8)
        OutF.WriteLine(Layer)
        If Ltype <> "" Then
            OutF.WriteLine(6)
            OutF.WriteLine(Ltype)
        End If
        ' A colour below zero, such as the "-1" default, or an empty one writes no group 62, and
        ' the entity then takes its layer's colour. Val reads only the leading number, so "3x"
        ' gives 3.
        If Colour <> "" Then
            If Val(Colour) >= 0 Then
                OutF.WriteLine(62)
                OutF.WriteLine(Colour)
            End If
        End If
        OutF.WriteLine(10)
        OutF.WriteLine(X1)
        OutF.WriteLine(20)
        OutF.WriteLine(Y1)
        OutF.WriteLine(30)
        OutF.WriteLine(Z1)
        OutF.WriteLine(11)
        OutF.WriteLine(x2)
        OutF.WriteLine(21)
        OutF.WriteLine(y2)
        OutF.WriteLine(31)
        OutF.WriteLine(Z2)
    End Sub
    '// Text entity. Useful for placing text in the CAD drawing.
    '//
    '// sFont - Font Style - Text String - Optional. Font to draw text in. If empty, the font
    '//          set in the dxf options is used.
    '// Ht - Text Height in Units - Real number.

    '// hAlign - Align Text Horizontally - Integer 0-2 - Optional. Use when setting justification.
    '//          Determines how the text is justified with respect to its insertion point. 0=align
    '//          left, 1=align center, 2=align right.
    '// vAlign - Align Text Vertically - Integer 0-3 - Optional. Use when setting justification.
    '//          Determines how the text is justified with respect to its insertion point. 0=align
    '//          baseline, 1=align bottom, 2=align centre, 3=align top.
    Public Sub DXFText(ByVal X1 As String, ByVal Y1 As String, ByVal Z1 As String, ByVal Ht As String, ByVal TheText As String, Optional ByVal Colour As String = "-1", Optional ByVal sFont As String = "", Optional ByVal Layer As String = "0", Optional ByVal hAlign As Integer = 0, Optional ByVal vAlign As Integer = 0, Optional ByVal tRotation As String = "0")

        OutF.WriteLine(0)
        OutF.WriteLine("TEXT")
        OutF.WriteLine(8)
        OutF.WriteLine(Layer)
        If Val(Colour) >= 0 And Colour <> "" Then
            OutF.WriteLine(62)
            OutF.WriteLine(Colour)
        End If

        OutF.WriteLine(10)
        OutF.WriteLine(X1)
        OutF.WriteLine(20)
        OutF.WriteLine(Y1)
        OutF.WriteLine(30)
        OutF.WriteLine(Z1)
        OutF.WriteLine(40)
        OutF.WriteLine(Ht)
        OutF.WriteLine(1)
        OutF.WriteLine(TheText)

        OutF.WriteLine(50)
        OutF.WriteLine(tRotation)
        OutF.WriteLine(7)
        ' Group 7 names a text style; Create defines only the style named by the dxf font option.
        If sFont = "" Then sFont = api.GetPnWOpt("dxf", "font", "ISOCP")
        OutF.WriteLine(sFont)

        ' Alignments
        If hAlign <> 0 Then
            ' With hAlign 0 nothing more is written and vAlign is ignored. Otherwise the second
            ' alignment point gets the insertion point itself; for example, hAlign 1 and vAlign 2
            ' at (5,7,0) write 72=1, both points (5,7,0), and 73=2.
            OutF.WriteLine(72)
            OutF.WriteLine(CStr(hAlign))
            OutF.WriteLine(11)
            OutF.WriteLine(X1)
            OutF.WriteLine(21)
            OutF.WriteLine(Y1)
            OutF.WriteLine(31)
            OutF.WriteLine(Z1)

            OutF.WriteLine(73)
            OutF.WriteLine(CStr(vAlign))
        End If

    End Sub


    '// Text mutitext entity. Useful for placing text in the CAD drawing.
    '//
    '// sFont - Font Style - Text String - Optional. Font to draw text in. If empty, the font
    '//          set in the dxf options is used.
    '// Ht - Text Height in Units - Real number.

    '// hAlign - Align Text Horizontally - Integer 0-2 - Optional. Use when setting justification.
    '//          Determines how the text is justified with respect to its insertion point. 0=align
    '//          left, 1=align center, 2=align right.
    '// vAlign - Align Text Vertically - Integer 0-3 - Optional. Use when setting justification.
    '//          Determines how the text is justified with respect to its insertion point. 0=align
    '//          baseline, 1=align bottom, 2=align centre, 3=align top.

    Public Sub DXFMText(ByVal X1 As String, ByVal Y1 As String, ByVal Z1 As String, ByVal Ht As String, ByVal TheText As String, Optional ByVal Colour As String = "-1", Optional ByVal sFont As String = "", Optional ByVal Layer As String = "0", Optional ByVal hAlign As Integer = 0, Optional ByVal vAlign As Integer = 0, Optional ByVal tRotation As String = "0")

        OutF.WriteLine(0)
        OutF.WriteLine("MTEXT")
        OutF.WriteLine(8)
        OutF.WriteLine(Layer)
        If Val(Colour) >= 0 Then
            OutF.WriteLine(62)
            OutF.WriteLine(Colour)
        End If
        ' The subclass markers follow the common layer and colour pairs and come before the MText
        ' data.
        OutF.WriteLine(100)
        OutF.WriteLine("AcDbEntity")
        OutF.WriteLine(100)
        OutF.WriteLine("AcDbMText")

        OutF.WriteLine(10)
        OutF.WriteLine(X1)
        OutF.WriteLine(20)
        OutF.WriteLine(Y1)
        OutF.WriteLine(30)
        OutF.WriteLine(Z1)
        OutF.WriteLine(40)
        OutF.WriteLine(Ht)
        OutF.WriteLine(1)
        OutF.WriteLine(TheText)
        OutF.WriteLine(50)
        OutF.WriteLine(tRotation)
        OutF.WriteLine(7)
        If sFont = "" Then sFont = api.GetPnWOpt("dxf", "font", "ISOCP")
        OutF.WriteLine(sFont)

        ' Alignments
        If hAlign <> 0 Then
            ' Group 71 is the attachment point: 1-3 top, 4-6 middle, 7-9 bottom, left to right.
            OutF.WriteLine(71)
            OutF.WriteLine(CStr(hAlign + 1 + If(vAlign = 3, 0, If(vAlign = 2, 3, 6))))
        End If

    End Sub

    '// Circle entity. Useful for marking points in the DXF file.
    '//
    '// R - Radius of circle - Real number. Use to specify the radius of circle.
    '//
    '// Layer - Layer Name - Text - Optional. "0" is the default if no layer is specified.
    '// Colour - Line Colour - Integer 1-255 - Optional. See DXF Colour Numbering.
    Public Sub DXFCircle(ByVal X1 As String, ByVal Y1 As String, ByVal Z1 As String, ByVal R As String, Optional ByVal Colour As String = "-1", Optional ByVal Layer As String = "0")
        OutF.WriteLine(0)
        OutF.WriteLine("CIRCLE")
        OutF.WriteLine(8)
        OutF.WriteLine(Layer)

        If Colour <> "" Then
            If Val(Colour) >= 0 Then
                OutF.WriteLine(62)
                OutF.WriteLine(Colour)
            End If
        End If


        OutF.WriteLine(10)
        OutF.WriteLine(X1)
        OutF.WriteLine(20)
        OutF.WriteLine(Y1)
        OutF.WriteLine(30)
        OutF.WriteLine(Z1)
        OutF.WriteLine(40)
        OutF.WriteLine(R)

    End Sub
    '// Point entity. Useful for marking points in the DXF file.
    '//
    '// Layer - Layer Name - Text - Optional. "0" is the default if no layer is specified.
    Public Sub DXFPoint(ByVal X1 As String, ByVal Y1 As String, ByVal Z1 As String, Optional ByVal Layer As String = "0")
        ' A point writes no colour group, so it always takes its layer's colour.
        OutF.WriteLine(0)
        OutF.WriteLine("POINT")
        OutF.WriteLine(8)
        OutF.WriteLine(Layer)
        OutF.WriteLine(10)
        OutF.WriteLine(X1)
        OutF.WriteLine(20)
        OutF.WriteLine(Y1)
        OutF.WriteLine(30)
        OutF.WriteLine(Z1)

    End Sub
    '// Polyline entity. Useful for drawing custom shapes with the CAD drawing.
    '//
    '// iWhat - Element to draw - integer 1-3. Polylines and vertexes work hand-in-hand
    '//           together in defining shapes. The following are the codes that can be used with
    '//           iWhat to indicate what element this function call should generate.
    '//           1 = polyline, 2=vertex, 3=last vertex followed by seqend (sequence end).
    '//
    '// Layer - Layer Name - Text - Optional. "0" is the default if no layer is specified.
    '// Colour - Line Colour - Integer 1-255 - Optional. See DXF Colour Numbering.
    '// Linetype - Line Type - Text - Optional. "-1" if not specified.
    '// LnTypeScale - Line Type Scale - Real Number - Optional. Written only when a linetype is
    '//              specified.

    Public Sub DXFPoly(ByVal iWhat As Integer, ByVal X1 As String, ByVal Y1 As String, ByVal Z1 As String, Optional ByVal Colour As String = "-1", Optional ByVal Layer As String = "0", Optional ByVal Linetype As String = "-1", Optional ByVal LnTypeScale As String = "-1")

        ' Call with 1 once, then with 2 for each inner vertex, then with 3 for the last one. Case
        ' 3 adds the SEQEND that ends the vertex list announced by group 66=1. Any other iWhat
        ' writes nothing.
        Select Case iWhat
            Case 1
                OutF.WriteLine(0)
                OutF.WriteLine("POLYLINE")
                OutF.WriteLine(8)
                OutF.WriteLine(Layer)
                If Val(Colour) >= 0 And Len(Colour) > 0 Then

                    OutF.WriteLine(62)
                    OutF.WriteLine(Colour)
                End If
                OutF.WriteLine(66)
                OutF.WriteLine(1)
                ' The header's 10/20 point is fixed at 0 and only Z1 is used, as the elevation, so
                ' X1 and Y1 are ignored for iWhat 1.
                OutF.WriteLine(10)
                OutF.WriteLine(0)
                OutF.WriteLine(20)
                OutF.WriteLine(0)
                OutF.WriteLine(30)
                OutF.WriteLine(Z1)
                ' "-1" means no linetype. The scale (group 48) is written only together with a
                ' linetype, so a scale passed alone is dropped.
                If Linetype <> "-1" Then
                    ' Linetypes:
                    OutF.WriteLine(6)
                    OutF.WriteLine(Linetype)
                End If
                If Linetype <> "-1" And LnTypeScale <> "-1" Then
                    OutF.WriteLine(48)
                    OutF.WriteLine(LnTypeScale)
                End If
            Case 2
                OutF.WriteLine(0)
                OutF.WriteLine("VERTEX")
                OutF.WriteLine(8)
                OutF.WriteLine(Layer)
                If Val(Colour) >= 0 And Len(Colour) > 0 Then
                    OutF.WriteLine(62)
                    OutF.WriteLine(Colour)
                End If
                OutF.WriteLine(10)
                OutF.WriteLine(X1)
                OutF.WriteLine(20)
                OutF.WriteLine(Y1)
                OutF.WriteLine(30)
                OutF.WriteLine(Z1)
            Case 3
                OutF.WriteLine(0)
                OutF.WriteLine("VERTEX")
                OutF.WriteLine(8)
                OutF.WriteLine(Layer)
                If Val(Colour) >= 0 And Len(Colour) > 0 Then
                    OutF.WriteLine(62)
                    OutF.WriteLine(Colour)
                End If
                OutF.WriteLine(10)
                OutF.WriteLine(X1)
                OutF.WriteLine(20)
                OutF.WriteLine(Y1)
                OutF.WriteLine(30)
                OutF.WriteLine(Z1)

                OutF.WriteLine(0)
                OutF.WriteLine("SEQEND")
                OutF.WriteLine(8)
                OutF.WriteLine(Layer)

        End Select

    End Sub



End Class
