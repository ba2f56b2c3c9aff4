' Saves and restores the sag-tension form's inputs as an item/value XML table, keeps the
' conductor's TW flag in step with a check box, and fills the conductor name from a search dialog.
' SaveModel gets the table from SaveInfo, which builds each row with aRow, then wraps it in a
' DataSet and writes it with its schema. OpenFile reads the first table back and copies each known
' item into its control. The item keys written in SaveInfo must match the Case labels in OpenFile,
' or that value is skipped on load; Option Compare Text makes those matches case-insensitive.
Option Compare Text
Imports JalriMex
Imports MigraDoc.DocumentObjectModel
Imports MigraDoc.Rendering
Partial Public Class frmSagTenUS
    Inherits System.Windows.Forms.Form

    Private Structure aLine
        Dim label As String
        Dim tension As Single
        Dim weight As Single
    End Structure
    ''' <summary>
    ''' Sets the conductor's IsTW flag before the form's Twinned field, so if reaching the conductor
    ''' throws, Twinned is left unchanged and the error is swallowed.
    ''' </summary>
    Private Sub chkTW_CheckedChanged(sender As Object, e As EventArgs) Handles chkTW.CheckedChanged
        Try
            If chkTW.Checked Then
                helper.CalcParamsOrig.Conductor.ConductorProperty.IsTW = True
                Twinned = True
            Else
                helper.CalcParamsOrig.Conductor.ConductorProperty.IsTW = False
                Twinned = False
            End If

        Catch ex As Exception
            'assume empty
        End Try
    End Sub

    Private Sub btnCondsearch_Click(sender As Object, e As EventArgs) Handles btnCondsearch.Click
        Dim frmSearch As New frmCondSearch
        frmSearch.ShowDialog()

        Try
            ' If the dialog leaves SelectedCond as Nothing, reading Length throws and the catch
            ' leaves the combo box text unchanged.
            If frmSearch.SelectedCond.Length > 0 Then
                Me.concantenated_Conductor_NameComboBox.Text = frmSearch.SelectedCond
            End If
        Catch ex As Exception
            'not there
        End Try
    End Sub

    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
        'save file dialog box
        SaveModel()
    End Sub

    Private Sub SaveModel()
        'choose file to save to

        Try
            Dim dt As New System.Data.DataTable
            'Set Table properties
            dt = SaveInfo()
            'create a dataset of tables for saving
            Dim ds As New DataSet
            ' If SaveInfo failed and returned Nothing, this Add fails and the outer catch reports
            ' it, so no file is written.
            ds.Tables.Add(dt)

            With SaveFileDialog1
                .Filter = "*.xml|*.xml"
                ' The default file name is the project name, or the description when the project
                ' name is empty.
                .FileName = IIf(txtProjname.Text.Length > 0, txtProjname.Text, txtDesc.Text)
                If .ShowDialog() = DialogResult.OK AndAlso .FileName <> "" Then
                    ' Writing the schema with the data lets ReadXml rebuild the item and value
                    ' columns when the file is opened.
                    ds.WriteXml(.FileName, XmlWriteMode.WriteSchema)
                End If
            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    Private Function SaveInfo() As DataTable
        'Design the information to save to an XML file
        Try
            Dim dt As New System.Data.DataTable
            'Set Table properties
            dt.TableName = "saveddata"
            'create columns and rows
            dt.Columns.Add("item")
            ' Neither column is given a type, so both hold strings and every value is saved as
            ' text.
            dt.Columns.Add("value")
            dt.Rows.Add(aRow(dt, "condname", Me.concantenated_Conductor_NameComboBox.Text))
            dt.Rows.Add(aRow(dt, "rs", Me.SPanFtTxtBox.Text))
            dt.Rows.Add(aRow(dt, "vert", Me.InclinedFtTxtBox.Text))
            dt.Rows.Add(aRow(dt, "creeptemp", Me.txtCReepTemp.Text))
            ' The Boolean is converted to the String parameter of aRow, so check box states are
            ' stored as "True" or "False".
            dt.Rows.Add(aRow(dt, "usecreep", Me.chkCreep.Checked))
            dt.Rows.Add(aRow(dt, "loading", Me.cmbLoadNames.Text))
            dt.Rows.Add(aRow(dt, "asmess", Me.chkMessenger.Checked))
            dt.Rows.Add(aRow(dt, "xtranum", Me.txtNumExtras.Text))
            dt.Rows.Add(aRow(dt, "xtradiam", Me.txtDiamExtra.Text))
            dt.Rows.Add(aRow(dt, "xtrawt", Me.txtWtExtras.Text))
            dt.Rows.Add(aRow(dt, "twinned", Me.chkTW.Checked))
            dt.Rows.Add(aRow(dt, "before", Me.radBefore.Checked))
            dt.Rows.Add(aRow(dt, "messonly", Me.radkMess.Checked))
            dt.Rows.Add(aRow(dt, "sag10v2", Me.radsag10_2.Checked))
            dt.Rows.Add(aRow(dt, "descript", Me.txtDesc.Text))
            Return dt
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodInfo.GetCurrentMethod.Name)
            Return Nothing
        End Try
    End Function

    Friend Sub OpenFile(Optional ByVal Filenm As String = "")
        'Open the saved settings file
        Try
            Dim dt As New DataTable
            Dim ds As New DataSet
            Dim fileName As String

            If Filenm = "" Then
                ' The dialog result is not checked; FileName is cleared first so that an empty
                ' name after the dialog means cancel and the method returns with no change.
                With DirectCast(Me.OpenFileDialog1, OpenFileDialog)
                    .Filter = "*.xml|*.xml"
                    .FileName = ""
                    .ShowDialog()
                    If .FileName <> "" Then
                        fileName = .FileName
                    Else
                        Return
                    End If
                End With
            Else
                fileName = Filenm
            End If

            'Read the xml file
            ds.ReadXml(fileName)
            'Condition the table for reading
            dt = ds.Tables(0)

            'Read the info into the controls
            For Each dr As DataRow In dt.Rows
                ' Rows are applied in file order; an item with no matching Case is ignored.
                Select Case dr("item")
                    Case Is = "condname"
                        Me.concantenated_Conductor_NameComboBox.Text = dr("value")
                    Case Is = "rs"
                        Me.SPanFtTxtBox.Text = dr("value")
                    Case Is = "vert"
                        Me.InclinedFtTxtBox.Text = dr("value")
                    Case Is = "creeptemp"
                        Me.txtCReepTemp.Text = dr("value")
                    Case Is = "usecreep"
                        ' The stored "True" or "False" text is converted back to Boolean; any
                        ' other text throws, the loop stops, and rows already applied stay in the
                        ' controls.
                        Me.chkCreep.Checked = dr("value")
                    Case Is = "loading"
                        Me.cmbLoadNames.Text = dr("value")
                    Case Is = "asmess"
                        Me.chkMessenger.Checked = dr("value")
                    Case Is = "xtranum"
                        Me.txtNumExtras.Text = dr("value")
                    Case Is = "xtradiam"
                        Me.txtDiamExtra.Text = dr("value")
                    Case Is = "xtrawt"
                        Me.txtWtExtras.Text = dr("value")
                    Case Is = "twinned"
                        ' Changing this check box raises chkTW_CheckedChanged, which also updates
                        ' IsTW and Twinned.
                        Me.chkTW.Checked = dr("value")
                    Case Is = "before"
                        Me.radBefore.Checked = dr("value")
                    Case Is = "messonly"
                        Me.radkMess.Checked = dr("value")
                    Case Is = "sag10v2"
                        Me.radsag10_2.Checked = dr("value")
                    Case Is = "descript"
                        Me.txtDesc.Text = dr("value")
                End Select
            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a row with the table's columns but does not add it; the caller passes it to Rows.Add.
    ''' </summary>
    Private Function aRow(ByVal tb As DataTable, ByVal sItem As String, ByVal sValue As String) As DataRow
        Dim tmpR As DataRow = tb.NewRow
        tmpR("item") = sItem
        tmpR("value") = sValue
        Return tmpR
    End Function
    Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenToolStripMenuItem.Click
        'prompt for file and open xml file
        OpenFile("")
    End Sub

    Private Sub txtProjname_TextChanged(sender As Object, e As EventArgs) Handles txtProjname.TextChanged
        ' Keeps ProjName in step with the text box on every edit.
        ProjName = txtProjname.Text
    End Sub
End Class
