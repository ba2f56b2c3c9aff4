''' <summary>
''' Shared import settings RelOne and HorAngle, read by GndImp for every converted shot.
''' </summary>
Module Vars
    Friend RelOne As Boolean, HorAngle As Single
End Module
