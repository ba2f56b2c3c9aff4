' Builds the WPF tab pages of an options editor from a nested description of sections, subsections
' and options, each read as dictionary-like data. Section makes one tab holding a two-column
' flow-document table and a row of action buttons, and passes each subsection to Subsection.
' Subsection reads each option's current value from the INI data and picks a row builder by the
' option's type. The editable rows write changes into API.SaveData, calling FixSaveData first so
' the nested dictionaries exist. With Option Compare Text, type names and the empty-title test
' ignore case.
Option Compare Text

Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports PNWCommon

Partial Module Controls
    Function Section(data) As TabItem
        Try
            Dim tabdata As New TabItem() With {.Header = data("title")}

            ' Row 0 uses the default star height and fills the tab with the document viewer, while
            ' row 1 is sized to fit the button panel.
            Dim grid As New Grid
            grid.RowDefinitions.Add(New RowDefinition())
            grid.RowDefinitions.Add(New RowDefinition())
            grid.RowDefinitions(1).Height = GridLength.Auto
            tabdata.Content = grid
            Dim f = New FlowDocumentScrollViewer
            grid.Children.Add(f)

            Dim doc As New FlowDocument
            f.Document = doc

            ' The table has two columns: the description on the left and the input or value on the
            ' right.
            Dim t As New FlowStructures.Table(2)
            doc.Blocks.Add(t)

            For Each item In data("subsections")
                Subsection(item, t)
            Next

            Dim b As New StackPanel() With {.Orientation = Orientation.Horizontal, .HorizontalAlignment = HorizontalAlignment.Right}
            grid.Children.Add(b)
            Grid.SetRow(b, 2)
            Dim print As New Button() With {.Content = "Print"}
            AddHandler print.Click,
                Sub()
                    API.Report(False).Save(True)
                End Sub
            b.Children.Add(print)

            Dim save As New Button() With {.Content = "Save current options"}
            AddHandler save.Click,
                Sub()
                    API.Save(True)
                End Sub
            b.Children.Add(save)

            Dim saveas As New Button() With {.Content = "Export options"}
            AddHandler saveas.Click,
                Sub()
                    API.SaveAs("")
                End Sub
            b.Children.Add(saveas)

            Section = tabdata
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Options")
        End Try
    End Function

    Sub Subsection(data As Object, t As FlowStructures.Table)
        ' A heading row is added only when the key exists and its text is not empty.
        If data.containskey("title") AndAlso Not data("title") = "" Then t.AddHeading(data("title"))
        For Each item In data("options")
            ' The ini entry is a pair of INI file name and section name, and the option's id is
            ' the key inside that section.
            Dim value = GetIniOption(API.IniFiles(item("ini")(0)), item("ini")(1), item("id"))
            If item("type") = "checkbox" Then
                t.Add(CheckOption(item, value))
            ElseIf item("type") = "radio" Then
                t.Add(RadioOption(item, value))
            ElseIf item("type") = "label" Then
                t.Add(LabelOption(item, value))
            ElseIf item("type") = "button" Then
                t.Add(Cmd1Option(item, value))
            Else
                t.Add(TextOption(item, value))
            End If
        Next
    End Sub

    Function TextOption(data As Object, value As String) As TableRow
        Dim iniName = data("ini")(0)
        Dim sectionName = data("ini")(1)
        Dim tb As New TextBox() With {.Text = value, .Style = PNWCommon.StylesDict.Styles("textbox")}

        AddHandler tb.TextChanged,
            Sub()
                FixSaveData(iniName, sectionName)
                API.SaveData(iniName)(sectionName)(data("id")) = tb.Text
            End Sub

        Dim tr = New TableRow()

        ' In the description, "^2" and "degC" are replaced with single characters before display.
        Dim p = FlowStructures.P(FlowStructures.Run(data("description").ToString().Replace("^2", Chr(178)).Replace("degC", Chr(176) & "C"), "default"), "alignright")
        AddHandler p.PreviewMouseLeftButtonUp,
            Sub()
                MsgBox("click")
            End Sub
        tr.Cells.Add(FlowStructures.TableCell(p))
        tr.Cells.Add(FlowStructures.TableCell(FlowStructures.P(FlowStructures.UIContainer(tb), "default"), "inputcell"))

        TextOption = tr
    End Function

    Function LabelOption(data As Object, value As String) As TableRow
        Dim tr = New TableRow()
        Dim valuestr As String
        ' A stored "0" is shown as an empty cell, and any other value is shown as it is. The row
        ' is read-only and has no handler.
        If value = "0" Then
            valuestr = ""
        Else
            valuestr = value
        End If

        Dim p = FlowStructures.P(FlowStructures.Run(data("description"), "default"), "alignright")
        tr.Cells.Add(FlowStructures.TableCell(p))

        tr.Cells.Add(FlowStructures.TableCell(FlowStructures.P(valuestr, "default"), "inputcell"))

        LabelOption = tr
    End Function

    Function CheckOption(data As Object, value As String) As TableRow
        Dim iniName = data("ini")(0)
        Dim sectionName = data("ini")(1)
        ' The box is ticked for any stored value other than "0", including an empty string.
        Dim cb As New CheckBox With {.IsChecked = value <> "0"}
        AddHandler cb.Click,
            Sub()
                FixSaveData(iniName, sectionName)
                ' Stores "1" or "0", matching the test used when the box was first set.
                API.SaveData(iniName)(sectionName)(data("id")) = If(cb.IsChecked, "1", "0")
            End Sub

        Dim p = FlowStructures.P(FlowStructures.Run(data("description")), "alignright")
        Dim tr = New TableRow()
        tr.Cells.Add(FlowStructures.TableCell(p))

        tr.Cells.Add(FlowStructures.TableCell(FlowStructures.P(FlowStructures.UIContainer(cb), "default"), "inputcell"))

        CheckOption = tr
    End Function

    Function Cmd1Option(data As Object, value As String) As TableRow
        Dim tr = New TableRow
        Dim b As New Button() With {.Content = "Edit colours"}
        ' The row launches an external program through SetCols instead of editing a stored value.
        AddHandler b.Click, AddressOf SetCols

        Dim p = FlowStructures.P(FlowStructures.Run(data("description")), "alignright")
        tr.Cells.Add(FlowStructures.TableCell(p))
        tr.Cells.Add(FlowStructures.TableCell(FlowStructures.P(FlowStructures.UIContainer(b), "default"), "inputcell"))

        Cmd1Option = tr

    End Function

    ''' <summary>
    ''' Must run before any write of the form SaveData(ini)(section)(id). Reading a missing file or
    ''' section key would throw before the assignment could take place. Existing dictionaries are
    ''' kept as they are.
    ''' </summary>
    Sub FixSaveData(inifile As String, section As String)
        If Not API.SaveData.ContainsKey(inifile) Then
            API.SaveData(inifile) = New Dictionary(Of String, Dictionary(Of String, String))
        End If
        If Not API.SaveData(inifile).ContainsKey(section) Then
            API.SaveData(inifile)(section) = New Dictionary(Of String, String)
        End If
    End Sub

    Private Sub SetCols()
        Try
            ' If the program cannot be started, the exception is shown in a message box instead of
            ' being passed on.
            Process.Start("setdefcolours.exe")
        Catch ex As Exception
            MsgBox("An error has occurred" & vbNewLine & ex.Message, MsgBoxStyle.Information, "Options")
        End Try

    End Sub

End Module
