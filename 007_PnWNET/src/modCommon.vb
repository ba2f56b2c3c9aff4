Option Compare Text

''' <summary>
''' The program's shared API instance and its conductor collection (typed with 019's classes, so
''' they live here rather than in PNWCommon, which 019 references).
''' </summary>
Module modCommon
    ''' <summary>
    ''' Made in Start.Main; options, databases and icons for every form of the program.
    ''' </summary>
    Public Api As PnWAPI.clsPnWAPI
    ''' <summary>
    ''' The conductors of the database (clsPnWAPI.CondParameters) keyed by code; filled by LoadConds.
    ''' </summary>
    Public CondsDB As New Collection
    ''' <summary>
    ''' The open Sag Tension form (frmSagTen sets and clears it).
    ''' </summary>
    Public aSagFrm As frmSagTen

    Public Sub LoadConds()
        CondsDB = modVarious.ExtractCondsInfoFromCollection()
    End Sub
End Module
