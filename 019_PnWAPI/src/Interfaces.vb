Namespace Interfaces

    ''' <summary>
    ''' Tension-table plug-in (tensiontable.dll): converts a tension in kN to the table value of a
    ''' conductor and back.
    ''' </summary>
    Public Interface Table2Tension
        Function kN2Table(ByVal Valu As Single, ByVal Cond As String) As String
        Function Table2kN(ByVal Valu As String, ByVal Cond As String) As Single
        Function Valid(ByVal Valu As Object) As Boolean
    End Interface

    ''' <summary>
    ''' Ice plug-in (ice.dll): iced diameter and mass of a conductor for a named ice loading.
    ''' </summary>
    Public Interface IceLoading
        Function Diameter(ByVal LoadingSetting As String, ByVal OrigMass As Single, ByVal OrigDiam As Single, ByVal mPartial As Single) As Single
        Function Mass(ByVal LoadingSetting As String, ByVal OrigMass As Single, ByVal OrigDiam As Single, ByVal mPartial As Single) As Single
    End Interface

    ''' <summary>
    ''' Ground-profile import plug-in (import_*.dll).
    ''' </summary>
    Public Interface GroundImport
        Function GndImp() As Collection
        Function Desc() As String
    End Interface

End Namespace
