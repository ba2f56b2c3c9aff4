''' <summary>
''' Shows a text the user can copy: the activation request when it cannot be mailed (activation.vb).
''' </summary>
Public Class frmText

End Class
