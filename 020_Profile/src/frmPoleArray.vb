' Lets the user insert a run of evenly spaced poles into the profile pole table dt_profpoles. On
' load, the type list is filled from StructuresDB, limited to the default working set when that
' set has any entries. The two radio buttons switch between choosing a structure type and typing
' height, length and sunk depth. Go checks the inputs, works out one set of pole values, then adds
' one row per pole, each row's distance stepping by the spacing.
Option Compare Text

Imports PnWAPI.clsPnWAPI

Public Class frmPoleArray
    ''' <summary>
    ''' Set to True only by the Cancel button, so it stays False when the form is closed any other
    ''' way.
    ''' </summary>
    Public bCancelled As Boolean = False

    Private Sub cmdGo_Click(sender As Object, e As EventArgs) Handles cmdGo.Click

        Try

            ' check values
            If Me.txtNum.ToSingle > 0 And If(Me.radType.Checked, Me.cmbType.SelectedIndex > 0, Me.txtHt.ToSingle > 0) Then
                ' The line above has already required a count above zero, plus either a real type
                ' (index 0 is the placeholder) or a height above zero.
                If ValidateValues() Then
                    ' The count comes from a Single and is narrowed into this Short, so a
                    ' fractional entry is rounded.
                    Dim number As Short, startID As Integer
                    Dim startCH, spac, diam, ht, len, sunk As Single
                    Dim strdat As StructParameters
                    Dim IDprefix, strcode As String
                    'get the values

                    number = Me.txtNum.ToSingle
                    startCH = Me.txtCh.ToSingle
                    spac = Me.txtSpac.ToSingle
                    If Me.txtPref.Text.Length = 0 Then
                        IDprefix = "P"
                    Else
                        IDprefix = Me.txtPref.Text
                    End If
                    If Me.txtStart.Text.Length = 0 Then
                        ' A blank start number continues after the existing rows, so with 4 rows
                        ' the first new ID is P5.
                        startID = CShort(dt_profpoles.Rows.Count) + 1
                    Else
                        startID = Me.txtStart.ToSingle
                    End If
                    ' determine if we are setting using a type or detail
                    If Me.radType.Checked Then
                        'using a pole type
                        Dim sp = StructuresDB_orig(Me.cmbType.Text)
                        ' The chosen code is looked up in StructuresDB_orig and gives the default
                        ' height, length, sunk depth and diameter.
                        strdat = CType(sp, StructParameters)
                        ht = strdat.defHeight
                        len = strdat.defLength
                        sunk = strdat.defSunk1
                        strcode = Me.cmbType.Text
                        diam = strdat.diamAvLong
                    Else
                        'detail
                        ht = Me.txtHt.ToSingle : len = Me.txtLen.ToSingle : sunk = Me.txtSunk.ToSingle
                        ' A zero length means the pole is taken as all above ground: length equals
                        ' height and nothing is sunk.
                        If len = 0 Then
                            len = ht
                            sunk = 0
                        End If
                        strcode = "User Defined"
                        ' The diameter is worked out from the length alone.
                        diam = api.CalcAveDiam(len, "")
                    End If
                    'loop through and add data to DT

                    For i As Short = 1 To number
                        Dim dr As DataRow = dt_profpoles.NewRow
                        ' The addition runs before the & join, so prefix P, start 5 and i = 3 give
                        ' P7.
                        dr("ID") = IDprefix & startID + i - 1
                        ' With start 10 and spacing 50, three poles sit at 10, 60 and 110.
                        dr("Distance") = startCH + (i - 1) * spac
                        dr("HeightAG") = ht
                        dr("Length") = len
                        dr("Sunk") = sunk
                        ' Coordinates are looked up for the same distance stored in the row.
                        Dim xy = GetPoleEN(CSng(startCH + (i - 1) * spac))
                        dr("Easting") = xy.X
                        dr("Northing") = xy.Y
                        dr("structure") = strcode
                        dr("stayed") = False
                        dr("diam") = diam
                        dt_profpoles.Rows.Add(dr)
                    Next
                    'add message box about number added
                    MsgBox(number.ToString & " poles added to profile", MsgBoxStyle.Information, "Insert pole array")
                Else
                End If
            Else
                MsgBox("Enter all required data and try again", MsgBoxStyle.Information, "Pole array")
            End If

        Catch ex As Exception
            MsgBox("Error in array" & vbNewLine & ex.Message, MsgBoxStyle.Information, "Pole array")
        End Try

    End Sub

    ''' <summary>
    ''' Checks chainage, spacing and count in that order and stops at the first bad one, marking it
    ''' on EP1. Height, length and sunk are not checked here.
    ''' </summary>
    Private Function ValidateValues() As Boolean
        Dim data() As CustomControls.clsxTextBox
        Try
            data = {txtCh, txtSpac, txtNum}
            ' Removes marks from an earlier try so a corrected box loses its error.
            EP1.Clear()
            For Each ct As CustomControls.clsxTextBox In data
                If Not ct.ValidSingle Then
                    EP1.SetError(ct, "Invalid value")
                    Return False
                End If
            Next
            Return True
        Catch ex As Exception
            MsgBox("Error in validate" & vbNewLine & ex.Message, MsgBoxStyle.Information, "Pole array")
            Return False
        End Try
    End Function

    Private Sub frmPoleArray_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            PNWCommon.Util.SetFonts(Me)
            Me.Icon = api.FormIcon
            Me.txtPref.Text = "P"
            ' This placeholder holds index 0, which the Go check treats as no type chosen.
            Me.cmbType.Items.Add("Select one...")
            Dim workingsetid As String = api.GetPnWOpt("misc", "defworkingset", "")

            ' only load pole codes from the current working set
            If workingsetid = "" Then
                For Each sd In StructuresDB
                    cmbType.Items.Add(sd.code)
                Next
            Else
                ' The first pass only finds out whether the working set has any entries at all.
                Dim n As Short = 0
                For Each sd In StructuresDB
                    ' Option Compare Text makes this set name match ignore case.
                    If sd.setname = workingsetid Then
                        n += 1 : Exit For
                    End If
                Next
                If n > 0 Then
                    For Each sd In StructuresDB
                        If sd.setname = workingsetid Then
                            cmbType.Items.Add(sd.code)
                        End If
                    Next
                Else
                    ' No entry matches the working set, so all codes are listed rather than
                    ' leaving only the placeholder.
                    For Each sd In StructuresDB
                        cmbType.Items.Add(sd.code)
                    Next
                End If

            End If
            cmbType.SelectedIndex = 0


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Load")
        End Try

    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.bCancelled = True
        Me.Close()
    End Sub

    Private Sub radType_CheckedChanged(sender As Object, e As EventArgs) Handles radType.CheckedChanged
        ' Both radio events fire on a switch, so each acts only when its own button is checked.
        If Me.radType.Checked Then
            Me.txtHt.Enabled = False
            Me.txtLen.Enabled = False
            Me.txtSunk.Enabled = False
        End If
    End Sub

    Private Sub radDet_CheckedChanged(sender As Object, e As EventArgs) Handles radDet.CheckedChanged
        If Me.radDet.Checked Then
            Me.txtHt.Enabled = True
            Me.txtLen.Enabled = True
            Me.txtSunk.Enabled = True
        End If
    End Sub
End Class
