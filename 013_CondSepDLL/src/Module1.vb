Option Compare Text
Module Module1
    Public CurrData As String
    Public sVers As String
    Public CalcdSag As Single
    Public bSendSag As Boolean
    Friend api As PnWAPI.clsPnWAPI = New PnWAPI.clsPnWAPI()
    ''' <summary>
    ''' Stamps the general section with the given type and the module-wide sVers, so sVers should be
    ''' set before this is called.
    ''' </summary>
    Sub CommonIni(ByRef ThisIni As PNWCommon.IniReader, ByRef sType As String)
        Dim sCreate As String
        With ThisIni
            .Write("general", "type", sType)
            .Write("general", "version", sVers)
            ' Created is written only once; every later call updates last updated instead.
            sCreate = .ReadString("general", "created", "")
            If sCreate <> "" Then
                .Write("general", "last updated", CStr(Now))
            Else
                .Write("general", "created", CStr(Now))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Both strings need at least four dot-separated fields, since fields 1 to 3 are indexed
    ''' directly.
    ''' </summary>
    Function LaterVer2(sVer1 As String, sVer2 As String) As Boolean
        Dim iVer1 As Object, iVer2 As Object
        iVer1 = Split(sVer1, ".")
        iVer2 = Split(sVer2, ".")

        If Val(iVer1(1)) > Val(iVer2(1)) Or (Val(iVer1(1)) = Val(iVer2(1)) And Val(iVer1(2)) > Val(iVer2(2))) Or (Val(iVer1(1)) = Val(iVer2(1)) And Val(iVer1(2)) = Val(iVer2(2)) And Val(iVer1(3)) >= Val(iVer2(3))) Then
            LaterVer2 = True
        Else
            LaterVer2 = False
        End If
    End Function
End Module
