''' <summary>
''' Shown by Start.DownLoadUpdate while an update downloads.
''' </summary>
Public Class downloadmessage

End Class
