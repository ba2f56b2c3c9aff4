''' <summary>
''' Degree-based sine and cosine, converting degrees to radians as deg / 180 × π before calling
''' Math.
''' </summary>
Public Module Trig_Functions


    Function Sind(ByVal deg As Single) As Single
        Return Math.Sin(deg / 180 * Math.PI)
    End Function

    Function Cosd(ByVal deg As Single) As Single
        Return Math.Cos(deg / 180 * Math.PI)
    End Function
End Module
