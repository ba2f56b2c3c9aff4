Option Compare Text

Imports System.Windows.Controls
Imports System.Windows.Documents

Partial Module Controls
    ''' <summary>
    ''' One radio button per [value, label] pair of data("options"), or of the list DynamicOptions
    ''' gives when data("options") names one. The button of the stored value is checked, and
    ''' checking a button stages its value.
    ''' </summary>
    Function RadioOption(data As Object, value As String) As TableRow
        Dim iniName = data("ini")(0)
        Dim sectionName = data("ini")(1)
        Dim options As Object
        If TypeOf data("options") Is String Then
            options = API.DynamicOptions(data("options"))
        Else
            options = data("options")
        End If

        Dim panel As New StackPanel
        For Each opt In options
            Dim optvalue As String = CStr(opt(0))
            Dim rb As New RadioButton With {.Content = CStr(opt(1)), .IsChecked = (optvalue = value)}
            AddHandler rb.Checked,
                Sub()
                    FixSaveData(iniName, sectionName)
                    API.SaveData(iniName)(sectionName)(data("id")) = optvalue
                End Sub
            panel.Children.Add(rb)
        Next

        Dim p = FlowStructures.P(FlowStructures.Run(data("description")), "alignright")
        Dim tr = New TableRow()
        tr.Cells.Add(FlowStructures.TableCell(p))
        tr.Cells.Add(FlowStructures.TableCell(FlowStructures.P(FlowStructures.UIContainer(panel), "default"), "inputcell"))

        RadioOption = tr
    End Function
End Module
