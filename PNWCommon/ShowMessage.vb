Namespace ShowMessage

    ''' <summary>
    ''' A message box whose buttons carry the caller's own captions. The answer compares equal both
    ''' to ShowMsgReturn and to the matching DialogResult (Yes/No/Cancel).
    ''' </summary>
    Public Class ShowMessage

        Public Enum ShowMsgButtons
            YesNoCancel
        End Enum

        ''' <summary>
        ''' These values serve directly as indexes into the button list, so Button1 is the Yes
        ''' button and Button3 the Cancel one.
        ''' </summary>
        Public Enum ShowMsgDefaultButton
            Button1
            Button2
            Button3
        End Enum

        Public Enum ShowMsgImage
            None
        End Enum

        ''' <summary>
        ''' Members take DialogResult values so a ShowMsgReturn compares equal to the matching
        ''' DialogResult and the cast in ShowMsg keeps the value.
        ''' </summary>
        Public Enum ShowMsgReturn
            YesButton = DialogResult.Yes
            NoButton = DialogResult.No
            CancelButton = DialogResult.Cancel
        End Enum

        ''' <summary>
        ''' Shows text (in bold) over detail with three buttons captioned button1..button3 that
        ''' answer Yes, No and Cancel; closing the box answers Cancel.
        ''' </summary>
        Public Shared Function ShowMsg(ByVal text As String, ByVal detail As String, ByVal buttons As ShowMsgButtons,
                                       ByVal defaultButton As ShowMsgDefaultButton, ByVal caption As String,
                                       ByVal button1 As String, ByVal button2 As String, ByVal button3 As String,
                                       Optional ByVal image As ShowMsgImage = ShowMsgImage.None) As ShowMsgReturn
            ' AutoSize with GrowAndShrink fits the dialog to its contents; Using disposes the form
            ' after the answer is taken.
            Using f As New Form With {.Text = caption, .FormBorderStyle = FormBorderStyle.FixedDialog, .MinimizeBox = False,
                                      .MaximizeBox = False, .ShowInTaskbar = False, .StartPosition = FormStartPosition.CenterScreen,
                                      .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .Padding = New Padding(12)}
                Dim lay As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True, .Dock = DockStyle.Fill}
                ' A maximum width of 420 with height 0 wraps long text at 420 pixels while the
                ' label's height grows freely.
                lay.Controls.Add(New Label With {.Text = text, .AutoSize = True, .MaximumSize = New Size(420, 0),
                                                 .Font = New Font(f.Font, FontStyle.Bold)})
                lay.Controls.Add(New Label With {.Text = detail, .AutoSize = True, .MaximumSize = New Size(420, 0), .Margin = New Padding(3, 6, 3, 12)})
                ' In the top-down panel, a right anchor puts the button row against the right edge
                ' of the widest label.
                Dim row As New FlowLayoutPanel With {.AutoSize = True, .Anchor = AnchorStyles.Right}
                Dim btns As New List(Of Button)
                ' Each caption is paired with the DialogResult its button closes the form with;
                ' the order matters because defaultButton indexes btns.
                For Each b In {New With {.t = button1, .r = DialogResult.Yes}, New With {.t = button2, .r = DialogResult.No},
                               New With {.t = button3, .r = DialogResult.Cancel}}
                    Dim btn As New Button With {.Text = b.t, .DialogResult = b.r, .AutoSize = True, .MinimumSize = New Size(80, 0)}
                    btns.Add(btn)
                    row.Controls.Add(btn)
                Next
                lay.Controls.Add(row)
                f.Controls.Add(lay)
                ' Escape triggers the third button, so it answers Cancel.
                f.CancelButton = btns(2)
                ' defaultButton converts to its index, e.g. Button2 (1) makes the second button
                ' answer Enter and start with focus.
                f.AcceptButton = btns(defaultButton)
                f.ActiveControl = btns(defaultButton)
                Dim r = f.ShowDialog()
                ' Only Yes and No pass through unchanged; every other result becomes CancelButton.
                If r = DialogResult.Yes OrElse r = DialogResult.No Then Return CType(r, ShowMsgReturn)
                Return ShowMsgReturn.CancelButton
            End Using
        End Function
    End Class

End Namespace
