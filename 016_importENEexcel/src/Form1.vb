''' <summary>
''' Holds the file dialog that GroundImport shows to pick the workbook, text or DXF file; the form
''' itself is not shown.
''' </summary>
Public Class Form1

End Class
