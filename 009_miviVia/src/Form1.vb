''' <summary>
''' Holds the file dialog that GroundImport shows to pick the workbook; the form itself is not shown.
''' </summary>
Public Class Form1

End Class
