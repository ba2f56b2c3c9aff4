''' <summary>
''' Declares the form class Form1; this file gives it no members.
''' </summary>
Public Class Form1

End Class
