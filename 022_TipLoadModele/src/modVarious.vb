''' <summary>
''' Conductor helpers typed with the API's classes, so they live here rather than in PNWCommon, which
''' 019 references. Calls written as modVarious.ExtractCondsInfoFromCollection() in this part bind here.
''' </summary>
Public Module modVarious

    ''' <summary>
    ''' The conductors of the database (clsPnWAPI.CondDB_orig, clsPnWAPI.CondParameters) in a new
    ''' collection keyed by code, so adding to it leaves the API's collection as it is.
    ''' </summary>
    Public Function ExtractCondsInfoFromCollection() As Collection
        Dim result As New Collection
        For Each cond As PnWAPI.clsPnWAPI.CondParameters In PnWAPI.clsPnWAPI.CondDB_orig
            result.Add(cond, cond.Code)
        Next
        Return result
    End Function
End Module
