' Sets up the pole strength form on load: it fills the species and pole description lists, the
' k(d) table, and default inputs taken from stored options, then works out the sunk depth and the
' height above ground from the pole length. Radio buttons choose which diameter section boxes are
' shown and store that choice in GndSection. ShowAll first makes every box visible, then each
' option hides its own set. Load fills the lists and the table before it sets the selections and
' calls Calckd. Both clear buttons blank the result labels.
Option Explicit On
Imports PnWAPI.clsPnWAPI
Imports PnWCommon
Imports PnWCommon.Util


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            Me.Icon = api.FormIcon

            ' With no species rows, only the message shows, but the font setup, batch tab check
            ' and batch defaults after this block still run.
            If SpeciesDB.Count > 0 Then
                Dim spec As aSpecies
                ' SpeciesDB is read with indexes from 1 to Count, and the species codes are added
                ' to cmbSpec in that order.
                For i As Int16 = 1 To SpeciesDB.Count
                    spec = SpeciesDB(i)
                    cmbSpec.Items.Add(spec.Code)
                Next

                lblUnits.Text = "Units:" & vbNewLine & "Pole length, tip, sunk: metres" & vbNewLine & "section distances: mm" & vbNewLine & "Loads: kN,  kN.m"

                lblResDesc1.Text = "Results:" & vbNewLine & "Load case 1: wind loading" & vbNewLine & "Load case 2: no wind"


                With PoleDescriptionCombo
                    .Items.Add("Full length softwood")
                    .Items.Add("Full length hardwood")
                    .Items.Add("Durability class 1")
                    .Items.Add("Durability class 2")
                End With

                Radio20Percent.Checked = True


                'store the k(d) table in an array here

                kd_array(1, 1, 1) = 1 ' Full length, softwood, LC1
                kd_array(1, 1, 2) = 1 ' Full length, softwood, LC2
                kd_array(1, 1, 3) = 1 ' Full length, softwood, LC3
                ' The first index follows the order in which PoleDescriptionCombo items were
                ' added, so 3 is durability class 1 and 4 is durability class 2. The second index
                ' is 1 for full length and 2 for above ground line. The third is the load case.
                kd_array(1, 2, 1) = 0.8 ' Above GL, softwood, LC1
                kd_array(1, 2, 2) = 0.85
                kd_array(1, 2, 3) = 0.9
                kd_array(2, 1, 1) = 1  ' Full length, hardwood,LC1
                kd_array(2, 1, 2) = 1
                kd_array(2, 1, 3) = 1
                kd_array(2, 2, 1) = 0.8
                kd_array(2, 2, 2) = 0.85
                kd_array(2, 2, 3) = 0.9
                kd_array(3, 1, 1) = 0.8   'durability class 1
                kd_array(3, 1, 2) = 0.9
                kd_array(3, 1, 3) = 1
                kd_array(3, 2, 1) = 0.5
                kd_array(3, 2, 2) = 0.55
                kd_array(3, 2, 3) = 0.6
                kd_array(4, 1, 1) = 0.7  'durability class 2
                kd_array(4, 1, 2) = 0.8
                kd_array(4, 1, 3) = 0.9
                kd_array(4, 2, 1) = 0.3
                kd_array(4, 2, 2) = 0.4
                kd_array(4, 2, 3) = 0.45


                txtPhi.Text = "0.9"
                ' The k1 factors for load cases 1 and 2 are kept in fields and also shown in the
                ' duration boxes.
                k1_LC1 = 1
                k1_LC2 = 0.57
                txtDur1.Text = k1_LC1
                txtDur2.Text = k1_LC2

                ' Each GetPnWOpt call passes a section, a key and a fallback value, here 2000.
                txtAddLoad.Text = api.GetPnWOpt("polestrength", "addload", "2000").ToString

                txtTor1.Text = "2"
                txtTor2.Text = "1.5"
                txtComp.Text = "1.2"
                txtEffectLen.Text = "1.15"

                Sec1.Text = api.GetPnWOpt("polestrength", "defdiam", "300").ToString

                txtLen.Text = api.GetPnWOpt("poles", "defaultpolelen", "12.5")
                ' Sunk depth is Sinka times length plus sinkb, rounded to 2 places. With the
                ' fallbacks 0.1 and 0.6 and a 12.5 m pole, that is 1.25 + 0.6 = 1.85 m, so the
                ' next line gives a height of 12.5 - 1.85 = 10.65 m.
                txtSunk.Text = Math.Round(api.GetPnWOpt("poles", "Sinka", ".1") * txtLen.ToSingle + api.GetPnWOpt("poles", "sinkb", ".6"), 2)
                txtHt.Text = Math.Round(txtLen.ToSingle - txtSunk.ToSingle, 2)

                ' The handlers are called directly so their effects match the starting checkbox
                ' states without a click.
                chkShaved_CheckedChanged(Nothing, Nothing)
                chkSteamed_CheckedChanged(Nothing, Nothing)

                PoleDescriptionCombo.SelectedIndex = 0

                cmbSpec.SelectedIndex = 0

                Calckd()

            Else
                MsgBox("There is no species data in the database." & vbNewLine & "Calculations cannot be performed.", MsgBoxStyle.Critical, "Pole Strength")
            End If

            Util.SetFonts(Me)

            ' The Batch tab is removed unless the licence collection holds the batchpolestrength
            ' key.
            If Not Util.LicColl.Contains("batchpolestrength") Then TabControl1.TabPages.RemoveByKey("Batch")

            'for batch processing
            txtAveDiam.Text = "250"
            txtWindPr.Text = "750"
            PTallowance.Text = "1.1"

        Catch ex As Exception
            ' An error skips every setup step after the one that failed, and only its message is
            ' shown.
            MsgBox(ex.Message, MsgBoxStyle.Information, "Load")
        End Try

    End Sub
    ''' <summary>
    ''' Option 1 leaves only the first section box visible.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked Then
            ShowAll()
            lbl2.Visible = False
            Sec2.Visible = False
            lbl3.Visible = False
            Sec3.Visible = False
            lbl4.Visible = False
            Sec4.Visible = False
            lbl5.Visible = False
            Sec5.Visible = False
            GndSection = 1
        End If
    End Sub
    Private Sub ShowAll()
        lbl2.Visible = True
        Sec2.Visible = True
        lbl3.Visible = True
        Sec3.Visible = True
        lbl4.Visible = True
        Sec4.Visible = True
        lbl5.Visible = True
        Sec5.Visible = True
    End Sub
    ''' <summary>
    ''' Option 2 shows sections 1, 2 and 4.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked Then
            ShowAll()
            lbl3.Visible = False
            Sec3.Visible = False
            lbl5.Visible = False
            Sec5.Visible = False
            GndSection = 2
        End If
    End Sub


    ''' <summary>
    ''' Option 3 shows sections 1, 2 and 3.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked Then
            ShowAll()
            lbl4.Visible = False
            Sec4.Visible = False
            lbl5.Visible = False
            Sec5.Visible = False
            GndSection = 3
        End If
    End Sub

    ''' <summary>
    ''' Option 4 shows all five section boxes.
    ''' </summary>
    Private Sub RadioButton4_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton4.CheckedChanged
        If RadioButton4.Checked Then
            ShowAll()
            lbl2.Visible = True
            Sec2.Visible = True
            lbl3.Visible = True
            Sec3.Visible = True
            lbl4.Visible = True
            Sec4.Visible = True
            lbl5.Visible = True
            Sec5.Visible = True
            GndSection = 4
        End If
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both when a button is checked and when it is unchecked. The Else branch
    ''' therefore puts back the usual labels when option 5 loses its check, and no other option
    ''' resets them.
    ''' </summary>
    Private Sub RadioButton5_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton5.CheckedChanged

        If RadioButton5.Checked Then
            ShowAll()
            lbl4.Visible = False
            Sec4.Visible = False
            lbl5.Visible = False
            Sec5.Visible = False
            lbl3.Visible = False
            Sec3.Visible = False
            lbl1.Text = "Face"
            lbl2.Text = "Side"
            GndSection = 5
        Else
            lbl1.Text = "Ground diameter"
            lbl2.Text = "Solid 1"
        End If

    End Sub

    ''' <summary>
    ''' Clears the results of both load cases, their bending moments and the vertical result.
    ''' </summary>
    Private Sub ClearRes()

        lblResult1.Text = ""
        lblResult2.Text = ""
        BendingMoment1Label.Text = ""
        BendingMoment2Label.Text = ""
        lblVertResult.Text = ""
    End Sub
    ''' <summary>
    ''' One handler serves both clear buttons.
    ''' </summary>
    Private Sub btnClear1_Click(sender As Object, e As EventArgs) Handles btnClear1.Click, btnClear2.Click

        ClearRes()

    End Sub

End Class
