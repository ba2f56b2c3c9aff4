Namespace PNWCommon

    ''' <summary>
    ''' A notice the user may choose not to see again. The caller keeps the choice, in
    ''' options.ini [msgdisplay].
    ''' </summary>
    Public Class clsMsgCheck
        ''' <summary>Shows text under title and asks whether to hide it from now on; Yes = don't show again.</summary>
        Public Function Response(ByVal title As String, ByVal text As String) As MsgBoxResult
            Return MsgBox(text & vbCrLf & vbCrLf & "Don't show this message again?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, title)
        End Function
    End Class

End Namespace
