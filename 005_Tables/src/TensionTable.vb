' Converts between a tension in kN and a table value using the selected conductor's Mass and
' gravity G. The two conversions are inverses up to rounding, and Valid accepts only input that
' converts to a positive Single.
Imports PnWAPI.Interfaces
Imports PnWAPI.clsPnWAPI
Public Class TensionTable
    Implements Table2Tension
    'Implements Procedure in Interface
    Const G As Single = 9.80665 'Gravitation m/s^2
    Structure CondParameters0
        Dim CSA As Single
        Dim ExpCoeff As Single
        Dim ModElast As Single
        Dim Mass As Single
        Dim Diam As Single
        Dim CBL As Single
        Dim Code As String
        Dim Name1 As String
        Dim Drag As Single
    End Structure

    ''' <summary>
    ''' Copy of CondDB keyed by code, rebuilt on every kN2Table call.
    ''' </summary>
    Dim CondColl As New Collection
    '                         Mod Elast[25C], 1E6 lbs/sq.in.(lbs/in.)	Exp.Coeff.of Therm.Line.
    '            Mass  Diam CBL   AreaAl, Sq.In.	Steel		        (lbs/in.)			Drag	
    'Name1     Lbs/kft	In   Lbs	TotAl	  Core	  Alum	     Core	  1-25C	 Alum	Core	Kg/km
    'Columbia 2156   1.108 224827.5 1.1844     0.1316 1.0528	        28.5	25 	23.8           	4.67

    Public Function kN2Table(ByVal Valu As Single, ByVal Cond As String) As String Implements Table2Tension.kN2Table
        If Valu = 0 OrElse Cond.Length = 0 Then Return 0

        ' Clearing first avoids a duplicate-key error when the collection is refilled; an unknown
        ' Cond code makes the lookup throw.
        CondColl.Clear()
        For Each elem In CondDB
            CondColl.Add(elem, elem.code) 'Key =Code
        Next
        Dim Cpar As CondParameters = CondColl.Item(Cond)
        With Cpar
            ' Example: Valu 10 and Mass 2 give 1e6*2*9.80665/80000 = 245.17, which rounds to
            ' "245".
            Dim Table As Double = Math.Round(1000000.0 * .Mass * G / (Valu * 1000 * 8), 0)
            Return Table.ToString
        End With
    End Function
    Public Function Table2kN(ByVal Valu As String, ByVal Cond As String) As Single Implements Table2Tension.Table2kN
        If Valu.Length = 0 OrElse Cond.Length = 0 Then Return 0

        Dim Cpar As CondParameters = CondDB.Item(Cond)
        With Cpar
            Dim mas = .Mass
            ' Inverse of kN2Table: "245" with Mass 2 gives 10.007 kN.
            Dim Tens = Math.Round(1000000.0 * mas * G / (8 * Valu) / 1000, 3)
            Return Tens
        End With
    End Function
    Public Function Valid(ByVal Valu As Object) As Boolean Implements Table2Tension.Valid
        Try
            ' Text that is not numeric makes CSng throw, so the Catch returns False; zero and
            ' negatives also return False.
            Dim k As Single = CSng(Valu)
            If k > 0 Then Return True
            Return False
        Catch ex As Exception
            Return False
        End Try

    End Function
End Class
