''' <summary>
''' Span reduction factors for the wind load on overhead-line conductors (srf.dll). 019 loads this
''' assembly by file name (clsPnWAPI.GetSRF/GetSRF_list) and scales the conductor wind pressure by
''' the factor (modCommonAPI.ModWindPress).
'''
''' The rules are the exposure categories of the gust response factor for wires of the US National
''' Electrical Safety Code, Rule 250C, Table 250-3 (the same formula as ASCE Manual of Practice 74,
''' section 2.1.5, "Gust response factor"):
'''     Grf = (1 + 2.7 * E * Sqrt(Bw)) / kv^2,  E = 4.9 * Sqrt(kappa) * (33 ft / h)^(1 / alpha),
'''     Bw = 1 / (1 + 0.8 * L / Ls)
''' with L the span, Ls the integral scale of turbulence and kappa, alpha the surface drag
''' coefficient and power-law exponent of the exposure category. The factor returned is Grf(L)
''' over Grf(0), so a very short span is not reduced and longer spans are reduced more. The wire
''' height is taken at the 10 m (33 ft) reference height.
'''
''' The "tension" curve (spare = "tension" or "True"): the conductor tension answers to the wind
''' on the whole span or strain section rather than to the load that reaches one support, so the
''' background term Bw is taken for a uniformly weighted length, the exact Davenport form
''' Bt = 2 * (x - 1 + Exp(-x)) / x^2 with x = L / Ls, on which the Table 250-3 approximation rests.
''' Span lengths are in metres.
''' </summary>
Public Class clsSRF

    ' name, surface drag coefficient kappa, power-law exponent alpha, turbulence scale Ls (m)
    Private Shared ReadOnly Rules As Object()() = {
        New Object() {"None", 0.0, 1.0, 1.0},
        New Object() {"NESC 250C exposure B (suburban, wooded)", 0.01, 4.5, 51.8},
        New Object() {"NESC 250C exposure C (open country)", 0.005, 7.5, 67.1},
        New Object() {"NESC 250C exposure D (flat coastal)", 0.003, 10.0, 76.2}}

    ''' <summary>
    ''' The rule names; element 0 ("None") is no reduction.
    ''' </summary>
    Public Function GetSRFlist() As Array
        Dim names(Rules.Length - 1) As String
        For i As Integer = 0 To Rules.Length - 1
            names(i) = CStr(Rules(i)(0))
        Next
        Return names
    End Function

    ''' <summary>
    ''' The span reduction factor for a span (m) under the named rule. An empty, "None" or unknown
    ''' rule, or a span of zero or less, gives 1 (no reduction).
    ''' </summary>
    Public Function getSRF(ByVal reg As String, ByVal span As Single, ByVal spare As String, ByVal spare2 As String) As Single
        Dim rule As Object() = Nothing
        For i As Integer = 1 To Rules.Length - 1
            If String.Equals(CStr(Rules(i)(0)), reg, StringComparison.OrdinalIgnoreCase) Then rule = Rules(i)
        Next
        If rule Is Nothing OrElse span <= 0 Then Return 1

        Dim kappa As Double = CDbl(rule(1)), alpha As Double = CDbl(rule(2)), Ls As Double = CDbl(rule(3))
        Dim h As Double = 10.0
        Dim E As Double = 4.9 * Math.Sqrt(kappa) * (10.0 / h) ^ (1 / alpha)
        Dim x As Double = span / Ls
        Dim B As Double
        If String.Equals(spare, "tension", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(spare, "True", StringComparison.OrdinalIgnoreCase) Then
            B = 2 * (x - 1 + Math.Exp(-x)) / (x * x)
        Else
            B = 1 / (1 + 0.8 * x)
        End If
        Return CSng((1 + 2.7 * E * Math.Sqrt(B)) / (1 + 2.7 * E))
    End Function

End Class
