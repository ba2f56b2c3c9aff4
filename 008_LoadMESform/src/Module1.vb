''' <summary>
''' Declares CalcdMES, a public Single visible across the whole project.
''' </summary>
Module Module1
    Public CalcdMES As Single
End Module
