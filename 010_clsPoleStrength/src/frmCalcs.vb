''' <summary>
''' Debug window of the limit-state calculation: shows the log of intermediate values that
''' calcLimitState gathers when misc/debugmode is "yes".
''' </summary>
Public Class frmCalcs

End Class
