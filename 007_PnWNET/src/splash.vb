''' <summary>
''' Shown by Start.Main while the program loads (not for /s or /ps); closed before the front window opens.
''' </summary>
Public Class splash

End Class
