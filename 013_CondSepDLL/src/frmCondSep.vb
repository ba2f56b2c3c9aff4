' Works out the largest midspan sag a span can have for a given conductor spacing, or, on the
' second tab, the cross-arm width needed for a given sag and vertical spacing. Inputs move from
' the text boxes into form-level Single fields (loadVariables or loadVariables2), and calcSag or
' CalcXarm then writes its result back to a read-only-style text box. Any edit to an input clears
' the results, so a shown sag always matches the shown inputs. The sag in d can be passed to the
' shared CalcdSag value with cmdSend, and Printout builds a PDF report from the first tab's boxes.
Option Compare Text
Option Explicit On
Imports MigraDoc.DocumentObjectModel
Imports MigraDoc.DocumentObjectModel.Tables
Imports MigraDoc.Rendering
Imports PdfSharp.Pdf
Imports PnWCommon2.modMisc
Imports PnWAPI
Public Class frmCondSep
    'the vertical and horizontal conductor distance at the midspan between two supports
    'is calculated based on the conductor separation constant 'k', the rated RMS voltage between conductors, 
    'the maximum insulator string suspension length, and the sag.

    Private ProjName As String
    Private sfile As String
    Private bCondFocus As Boolean

    Private Diam1Count As Boolean				'to check if at least two conductor diameters are entered
    Private Diam2Count As Boolean
    Private Diam3Count As Boolean

    ''' <summary>
    ''' loadVariables overwrites X and Y with the average of the two supports, so after a
    ''' calculation they hold midspan values, not the pole 1 entries.
    ''' </summary>
    Dim X As Single				               'Horizontal conductor distance @ support 1
    Dim X1 As Single                           'horizontal distance @ support 2
    Dim Y As Single				               'Vertical conductor distance @ support 1
    Dim Y1 As Single                           'vertical distance @ support 2
    Dim U As Single				               'Rated voltage between conductors
    Dim k As Single				               'Conductor separation constant
    Dim lI As Single			               'Maximum suspension insulator string length
    ''' <summary>
    ''' d keeps the last sag from calcSag between calculations; cmdSend publishes it, so a cross-arm
    ''' calculation leaves it unchanged.
    ''' </summary>
    Dim d As Single				               'Sag
    Dim LHS As Single			               'Terms on the left hand side of the equation
    Dim invalidchar As Boolean                 'flags to mark invalid entries
    Dim invalidvalue As Boolean
    Dim str4 As String
    Dim str5 As String
    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
        ClearNow()
    End Sub
    ''' <summary>
    ''' Empties every text box on both tabs and in GroupBox3, then calls loadDefaults so voltage, k
    ''' and insulator length are refilled rather than left blank; sending stays disabled until the
    ''' next calculation.
    ''' </summary>
    Sub ClearNow()
        Dim ctl As Control
        For Each ctl In TabPage1.Controls
            If TypeOf (ctl) Is TextBox Then
                ctl.Text = ""
            End If
        Next
        For Each ctl In TabPage2.Controls
            If TypeOf (ctl) Is TextBox Then
                ctl.Text = ""
            End If
        Next
        For Each ctl In Me.GroupBox3.Controls
            If TypeOf (ctl) Is TextBox Then
                ctl.Text = ""
            End If
        Next
        invalidchar = False
        invalidvalue = False
        cmdSend.Enabled = False
        loadDefaults()
    End Sub
    ''' <summary>
    ''' The selected tab decides the direction of the calculation: tab 0 solves for sag from
    ''' spacing, any other tab solves for cross-arm width from sag.
    ''' </summary>
    Private Sub cmdSag_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSag.Click
        Try
            If ValidInputs() Then
                ClearResults()
                If TabControl1.SelectedIndex = 0 Then
                    loadVariables()
                    calcSag()
                    If txtSag.Text <> "" Then
                        ' Only the sag path stores a result in Module1.CalcdSag; the cross-arm
                        ' path leaves it as it was.
                        Module1.CalcdSag = CSng(txtSag.Text)
                    End If
                Else
                    loadVariables2()
                    CalcXarm()
                End If
                invalidchar = False
                invalidvalue = False
            End If
            ' This line is reached whether or not ValidInputs returned True, as long as no
            ' exception was thrown.
            cmdSend.Enabled = True
            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Calc")
        End Try
    End Sub
    Private Sub calcSag()
        Try
            ' LHS is the effective spacing at midspan, with the vertical part weighted by 1.2
            ' before being combined with the horizontal part by Pythagoras.
            LHS = CSng(((X ^ 2 + (1.2 * Y) ^ 2) ^ 0.5))
            ' Single division by a zero k gives Infinity rather than an exception, so the box
            ' shows that text instead of a message. A spacing below U/150 keeps its sign, so the
            ' sag comes out negative: no sag meets the rule.
            d = CSng(Math.Sign(LHS - U / 150) * (((LHS - U / 150) / k) ^ 2) - lI)
            ' Example: X=1.5, Y=0, U=11, k=0.4, lI=0 gives LHS=1.5, U/150≈0.0733,
            ' (1.4267/0.4)^2≈12.72, so the box shows 12.72.
            txtSag.Text = CStr(Math.Round(d, 2))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Calc")
        End Try
    End Sub
    ''' <summary>
    ''' Inverts the sag formula: from sag, insulator length and vertical separation it finds the
    ''' horizontal spacing that makes the effective spacing just meet the rule.
    ''' </summary>
    Private Sub CalcXarm()
        Try
            Dim tmp1, tmp2sqr As Double
            Dim tmp1sqr, tmp3 As Single
            ' tmp1 is the effective spacing the rule requires, U/150 + k·√(sag + lI). With U=11,
            ' k=0.4, sag=12.72, lI=0 it is about 1.50, which reproduces the calcSag example.
            tmp1 = U / 150 + k * (CDbl(txtSagV.Text) + lI) ^ 0.5
            tmp1sqr = CSng(tmp1 ^ 2)
            tmp2sqr = (1.2 * CDbl(txtSepV.Text)) ^ 2
            tmp3 = CSng(tmp1sqr - tmp2sqr)
            ' If 1.2 times the vertical separation already reaches the required spacing, no
            ' horizontal offset is needed and the width is 0 instead of the root of a negative.
            ' With tmp1≈1.50 and Y=0.5: 2.25−0.36=1.89, so the width is 1.37.
            If tmp3 < 0 Then tmp3 = 0 Else tmp3 = CSng(tmp3 ^ 0.5)
            txtXArm.Text = CStr(Math.Round(tmp3, 2))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Calculate x-arm width")
        End Try
    End Sub
    Private Function ValidInputs() As Boolean
        Try
            ValidInputs = True
            Dim s As String
            Dim cl As Control
            For Each cl In Me.Controls
                s = LCase(cl.Name)
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Valid check")
        End Try
    End Function

    Private Sub ClearResults()
        txtSag.Text = ""
        txtXArm.Text = ""
    End Sub

    Private Sub loadVariables()
        X = CSng(txtX.Text)
        Y = CSng(txtY.Text)
        U = CSng(txtVolt.Text)
        k = CSng(txtK.Text)
        lI = CSng(txtLInsulator.Text)
        X1 = CSng(txtX1.Text)
        Y1 = CSng(txtY1.Text)
        ' The spacing used is the midspan average of the two supports, e.g. X=1.2 at pole 1 and
        ' X1=1.8 at pole 2 give X=1.5.
        X = (X + X1) / 2
        Y = (Y + Y1) / 2
    End Sub
    ''' <summary>
    ''' The cross-arm path reads no X or Y values; it takes sag and vertical separation straight
    ''' from txtSagV and txtSepV inside CalcXarm.
    ''' </summary>
    Private Sub loadVariables2()
        U = CSng(txtVolt.Text)
        k = CSng(txtK.Text)
        lI = CSng(txtLInsulator.Text)
    End Sub

    Private Sub frmCondSep_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            loadDefaults()
            invalidvalue = False
            invalidchar = False
            TabControl1.SelectedIndex = 0
            PNWCommon.Util.SetFonts(Me)
            Me.Icon = api.FormIcon
            ' The metric-only notice appears only for non-metric setups. The ini key defaults to
            ' True when absent, and answering Yes writes False so the notice stops showing.
            If Not clsPnWAPI.Metric Then
                Dim ir As New PNWCommon.IniReader(CType(clsPnWAPI.Options.Item("optionsinipath"), String))
                Dim msg As Boolean = ir.ReadBoolean("msgdisplay", "spacing", True)
                If msg = True Then
                    Dim mc As New PNWCommon.clsMsgCheck
                    Dim mr As MsgBoxResult = mc.Response("Conductor spacing", "Note - this is a metric only module")
                    If mr = MsgBoxResult.Yes Then ir.Write("msgdisplay", "spacing", False)
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
    Public Sub mnuClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
    Handles mnuClose2.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Voltage and k come from the stored options, falling back to 11 and .4 when no option is set;
    ''' insulator length always resets to 0.
    ''' </summary>
    Private Sub loadDefaults()
        Try
            txtVolt.Text = CStr(api.GetPnWOpt("ratings", "voltage", "11"))
            txtK.Text = CStr(api.GetPnWOpt("condrat", "k", ".4"))
            txtLInsulator.Text = "0"
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Load defaults")
        End Try
    End Sub
    ''' <summary>
    ''' The caption is rebuilt from the base text each time, so repeated calls never stack project
    ''' names.
    ''' </summary>
    Private Sub UpdateCaption(ByRef Whatto As String)
        'changes the form's caption to include the project name
        Me.Text = "Conductor Spacing Calculator"
        If Whatto <> "" Then
            Me.Text = Me.Text & " [" & Whatto & "]"
        End If
    End Sub
    ''' <summary>
    ''' One handler covers all seven first-tab inputs and clears both results. txtSagV and txtSepV
    ''' are not in its list, so editing them leaves the x-arm result showing.
    ''' </summary>
    Private Sub txtLInsulator_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLInsulator.TextChanged, txtK.TextChanged, txtVolt.TextChanged, txtX.TextChanged, txtY.TextChanged, txtY1.TextChanged, txtX1.TextChanged
        ClearResults()
    End Sub

    Private Sub chkSame_CheckedChanged(sender As Object, e As System.EventArgs) _
    Handles chkSame.CheckedChanged
        ' The copy happens only when the box becomes checked; this handler does not mirror later
        ' edits to txtX or txtY.
        If chkSame.Checked Then
            txtX1.Text = txtX.Text
            txtY1.Text = txtY.Text
        End If
    End Sub
    Private Sub TabControl1_TabIndexChanged(sender As Object, e As System.EventArgs) _
    Handles TabControl1.SelectedIndexChanged
        Dim s As String
        s = TabControl1.SelectedTab.Name
        ' Option Compare Text makes this Select Case comparison case-insensitive, so a tab named
        ' TabPage2 still matches. The report covers only the sag tab, so printing is turned off on
        ' the cross-arm tab.
        Select Case s
            Case "tabpage2"
                mnuPrint.Enabled = False
            Case Else
                mnuPrint.Enabled = True
        End Select
    End Sub
    ''' <summary>
    ''' Builds a MigraDoc document, renders it to PDF with PdfSharp, saves it to a temporary file
    ''' and opens it.
    ''' </summary>
    Public Sub Printout()
        ' Create a document
        Try
            Dim doc As Document = New Document()
            Dim asec As Section = New Section()
            ' GetTempFileName creates a unique empty .tmp file; adding ".pdf" gives a distinct
            ' name with an extension the shell can open.
            Dim FileName As String = System.IO.Path.GetTempFileName + ".pdf"
            'Set Document Information
            With doc.Info
                .Author = "SylaVia"
                .Title = "Conductor Spacing"
            End With
            ' Define styles that are available througout the document
            DefineStyles(doc)
            asec = doc.AddSection()
            ' The page setup is cloned so that changing the format and margins of this section
            ' does not alter the document's default setup.
            asec.PageSetup = doc.DefaultPageSetup.Clone()
            asec.PageSetup.PageFormat = PageFormat.A4
            'less margin on the left so that the logo can be accommodated better
            asec.PageSetup.LeftMargin = Unit.FromCentimeter(2)
            asec.PageSetup.RightMargin = "1cm"

            AddContent(asec)

            Dim pdfRenderer As PdfDocumentRenderer = New PdfDocumentRenderer()
            pdfRenderer.Document = doc
            pdfRenderer.RenderDocument()

            pdfRenderer.PdfDocument.Save(FileName)

            ' Process.Start on a file path opens it with whatever program the system associates
            ' with PDF.
            Process.Start(FileName)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Print report")
            ' Tell a user
        End Try
    End Sub
    ''' <summary>
    ''' Writes the title, a footer with timestamp, version, serial and logo, two bordered input
    ''' tables and the sag result, all taken from the current text box contents.
    ''' </summary>
    Private Sub AddContent(asec As Section)
        Try
            'to print sag table variables used to calculate sags
            Dim FileName, s As String
            Dim oTable As Table
            Dim oRowTable As Row
            Dim oCellTable As Cell
            With asec
                s = "Conductor Spacing"
                .AddParagraph(s, "Title")
                Dim v As String = "v" & clsPnWAPI.Options.Item("version").ToString
                Dim p As New Paragraph
                p.AddText(Now.ToShortDateString & " " & Now.ToShortTimeString)
                p.AddTab()
                p.AddTab()
                p.AddText("Report by Poles 'n' Wires " & v & " #" & PNWCommon.Util.LicColl.Item("serial"))
                ' The embedded logo is written to a temporary PNG because AddImage here takes a
                ' file path.
                Dim bm As System.Drawing.Bitmap = New System.Drawing.Bitmap(My.Resources.Resources.logo30mm600dpi)
                FileName = System.IO.Path.GetTempFileName + ".png"
                bm.Save(FileName, System.Drawing.Imaging.ImageFormat.Png)
                bm.Dispose()
                Dim logo As Shapes.Image = p.AddImage(FileName)
                logo.LockAspectRatio = True
                logo.Height = "15mm"
                ' Because it is added to the primary footer, the timestamp and logo line repeats
                ' on every page of the section.
                .Footers.Primary.Add(p)
                .AddParagraph("Project name: " & ProjName, "norm-bold")
                .AddParagraph(" ", "title")
                oTable = .AddTable()
                oTable.BottomPadding = Unit.FromMillimeter(2)
                oTable.AddColumn("8cm")
                oTable.AddColumn(Unit.FromCentimeter(2))
                oRowTable = oTable.AddRow
                oRowTable.Shading.Color = Colors.PaleGreen
                oCellTable = oRowTable.Cells(0)
                ' MergeRight=1 stretches the shaded header cell across both columns (8cm label,
                ' 2cm value).
                oCellTable.MergeRight = 1
                oCellTable.Style = "norm-c"
                oCellTable.AddParagraph("Line Orientation")

                oRowTable = oTable.AddRow
                oCellTable = oRowTable.Cells(0)
                oCellTable.AddParagraph("Horizontal separation distance @ Pole 1")
                oCellTable = oRowTable.Cells(1)
                oCellTable.AddParagraph(txtX.Text)
                oRowTable = oTable.AddRow
                oCellTable = oRowTable.Cells(0)
                oCellTable.AddParagraph("Vertical separation distance @ Pole 1")
                oCellTable = oRowTable.Cells(1)
                oCellTable.AddParagraph(txtY.Text)

                oRowTable = oTable.AddRow
                oCellTable = oRowTable.Cells(0)
                oCellTable.AddParagraph("Horizontal separation distance @ Pole 2")
                oCellTable = oRowTable.Cells(1)
                oCellTable.AddParagraph(txtX1.Text)
                oRowTable = oTable.AddRow
                oCellTable = oRowTable.Cells(0)
                oCellTable.AddParagraph("Vertical separation distance @ Pole 2")
                oCellTable = oRowTable.Cells(1)
                oCellTable.AddParagraph(txtY1.Text)
                ' The border covers columns 0–2 and rows 0–5: the header row plus four spacing
                ' rows.
                oTable.SetEdge(0, 0, 2, 5, Edge.Box Or Edge.Interior, MigraDoc.DocumentObjectModel.BorderStyle.Single, Unit.FromMillimeter(0.1))

                .AddParagraph(" ", "title")
                oTable = .AddTable()
                oTable.BottomPadding = Unit.FromMillimeter(2)
                oTable.AddColumn("8cm")
                oTable.AddColumn(Unit.FromCentimeter(2))
                oRowTable = oTable.AddRow
                oRowTable.Shading.Color = Colors.PaleGreen
                oCellTable = oRowTable.Cells(0)
                oCellTable.MergeRight = 1
                oCellTable.Style = "norm-c"
                oCellTable.AddParagraph("Line Parameters")

                oRowTable = oTable.AddRow
                oCellTable = oRowTable.Cells(0)
                oCellTable.AddParagraph("RMS voltage between conductors")
                oCellTable = oRowTable.Cells(1)
                oCellTable.AddParagraph(txtVolt.Text & " kV")
                oRowTable = oTable.AddRow
                oCellTable = oRowTable.Cells(0)
                oCellTable.AddParagraph("Conductor separation constant")
                oCellTable = oRowTable.Cells(1)
                oCellTable.AddParagraph(txtK.Text)
                oRowTable = oTable.AddRow
                oCellTable = oRowTable.Cells(0)
                oCellTable.AddParagraph("Suspension insulator length")
                oCellTable = oRowTable.Cells(1)
                oCellTable.AddParagraph(txtLInsulator.Text)
                ' This table has a header plus three parameter rows, so the border ends at row 4.
                oTable.SetEdge(0, 0, 2, 4, Edge.Box Or Edge.Interior, MigraDoc.DocumentObjectModel.BorderStyle.Single, Unit.FromMillimeter(0.1))

                .AddParagraph(" ", "title")
                .AddParagraph("Maximum sag result (located midspan at 50°C in still air)")
                ' The report prints the sag box as displayed; if results were cleared by an edit,
                ' this line shows no number.
                .AddParagraph("Maximum allowable conductor sag: " & txtSag.Text & "m", "norm-bold")
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Print report; content")
        End Try
    End Sub
    Private Sub mnuPrint_Click(sender As Object, e As System.EventArgs) Handles mnuPrint.Click
        ' Trial mode blocks only the report; calculating still works.
        If Not PNWCommon.modVarious.TrialMode Then Printout() Else MsgBox("This function is not available in Trial mode", MsgBoxStyle.Information, "Trial")
    End Sub
    Private Sub cmdSend_Click(sender As Object, e As System.EventArgs) Handles cmdSend.Click
        Try
            ' d is rounded to 2 decimals so the value passed on equals the one shown in txtSag.
            PNWCommon.modVarious.CalcdSag = CSng(Math.Round(d, 2))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, Reflection.MethodBase.GetCurrentMethod.Name)
        End Try
    End Sub
End Class
