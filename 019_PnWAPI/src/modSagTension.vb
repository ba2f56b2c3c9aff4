Option Compare Text

Imports System.Math

''' <summary>
''' Sag and tension of a conductor: the calculations behind the clsPnWAPI wrappers and the tip load.
''' Everything here is metric: kN, m, °C, mm², 1/°C, GPa, kg/m, mm, Pa, N/m (the wrappers convert
''' imperial input). Tensions are horizontal tensions. A conductor given by code is read through
''' mCondParams, so it carries the ice of the current Loading; an unknown code is reported there.
''' The standard state is the conductor bare (InitMass) in still air at StandardTemperature.
''' </summary>
Friend Module modSagTension

    '---------------------------------------------------------------------- loads

    ''' <summary>Resultant load per metre in N/m: weight and wind on the diameter, plus the constant k.</summary>
    Public Function mCondLoad(ByVal Cond As String, ByVal WindPress As Single, ByVal SpanforSRF As Single, ByVal k As Single) As Single
        Dim cp As clsPnWAPI.CondParameters = mCondParams(Cond)
        Return CSng(Resultant(cp.Mass, WindLoad(cp.Diam, WindPress, SpanforSRF, True)) + k)
    End Function

    ''' <summary>Horizontal wind load on the span in kN (wind on the diameter over the span length).</summary>
    Public Function mHorCondLoad(ByVal SpanforSRF As Single, ByVal Conductor As String, ByVal WindPress As Single) As Single
        Dim cp As clsPnWAPI.CondParameters = mCondParams(Conductor)
        Return CSng(WindLoad(cp.Diam, WindPress, SpanforSRF, False) * SpanforSRF / 1000)
    End Function

    ''' <summary>Wind per metre in N/m on a diameter in mm; the pressure is modified by ModWindPress
    ''' (terrain, drag, span reduction). No wind asks nothing of the SRF plug-in.</summary>
    Private Function WindLoad(ByVal Diam As Single, ByVal WindPress As Single, ByVal SpanforSRF As Single, ByVal Tension As Boolean) As Double
        If WindPress = 0 Then Return 0
        Return ModWindPress(WindPress, SpanforSRF, Tension) * Diam / 1000.0
    End Function

    ''' <summary>Weight (kg/m) and horizontal load (N/m) combined, in N/m.</summary>
    Private Function Resultant(ByVal Mass As Single, ByVal HorLoad As Double) As Double
        Return Sqrt((Mass * GG) ^ 2 + HorLoad ^ 2)
    End Function

    '---------------------------------------------------------------------- change of state

    ''' <summary>
    ''' Change-of-state equation over the ruling span L, from state 1 (H1 N, w1 N/m, t1 °C) to
    ''' state 2 (w2, t2), EA in N, alpha in 1/°C:
    '''   H2²·(H2 − H1 + EA·α·(t2 − t1) + EA·w1²·L²/(24·H1²)) = EA·w2²·L²/24
    ''' The cubic H³ + B·H² − C = 0 has one positive root. Newton starts right of it, where the
    ''' cubic is positive and convex, so the steps fall on the root from above.
    ''' </summary>
    Private Function ChangeOfState(ByVal H1 As Double, ByVal w1 As Double, ByVal t1 As Double, ByVal w2 As Double, ByVal t2 As Double, ByVal L As Double, ByVal EA As Double, ByVal alpha As Double) As Double
        If H1 <= 0 Then Return 0
        Dim B As Double = EA * alpha * (t2 - t1) + EA * w1 ^ 2 * L ^ 2 / (24 * H1 ^ 2) - H1
        Dim C As Double = EA * w2 ^ 2 * L ^ 2 / 24
        Dim H As Double = Max(0, -B) + C ^ (1 / 3)
        Dim dH As Double
        For i As Integer = 1 To 200
            Dim f As Double = H ^ 3 + B * H ^ 2 - C
            Dim df As Double = 3 * H ^ 2 + 2 * B * H
            If df <= 0 Then Exit For
            dH = f / df
            H -= dH
            If Abs(dH) <= 0.000000001 * H Then Exit For
        Next
        Return H
    End Function

    ''' <summary>EA in N from the modulus in GPa and the area in mm².</summary>
    Private Function EA(ByVal ModElast As Single, ByVal CSA As Single) As Double
        Return CDbl(ModElast) * CSA * 1000.0
    End Function

    ''' <summary>The standard temperature in °C (the option is kept in the install's units).</summary>
    Private Function StdTempC() As Single
        Return Conv_F2C(clsPnWAPI.StandardTemperature)
    End Function

    ''' <summary>Tension in kN at Temp under the given loading, from the standard (stringing) tension.</summary>
    Public Function mActTensCalc(ByVal StdTens As Single, ByVal MES As Single, ByVal Temp As Single, ByVal CSA As Single, ByVal ExpCoeff As Single, ByVal ModElast As Single, ByVal Mass As Single, ByVal InitMass As Single, ByVal Diam As Single, ByVal WindPress As Single, ByVal SpanforSRF As Single, ByVal k As Single) As Single
        Dim w2 As Double = Resultant(Mass, WindLoad(Diam, WindPress, SpanforSRF, True)) + k
        Return CSng(ChangeOfState(StdTens * 1000.0, InitMass * GG, StdTempC(), w2, Temp, MES, EA(ModElast, CSA), ExpCoeff) / 1000)
    End Function

    Public Function mActTensCalc(ByVal StdTens As Single, ByVal MES As Single, ByVal Temp As Single, ByVal Conductor As String, ByVal WindPress As Single, ByVal SpanforSRF As Single, ByVal k As Single) As Single
        Dim cp As clsPnWAPI.CondParameters = mCondParams(Conductor)
        Return mActTensCalc(StdTens, MES, Temp, cp.CSA, cp.ExpCoeff, cp.ModElast, cp.Mass, cp.InitMass, cp.Diam, WindPress, SpanforSRF, k)
    End Function

    ''' <summary>The inverse: standard tension in kN from the tension at Temp (still air, weight Mass).</summary>
    Public Function mStdTensCalc(ByVal ActTens As Single, ByVal MES As Single, ByVal Temp As Single, ByVal CSA As Single, ByVal ExpCoeff As Single, ByVal ModElast As Single, ByVal Mass As Single, ByVal InitMass As Single, ByVal CBL As Single, ByVal Diam As Single) As Single
        Return CSng(ChangeOfState(ActTens * 1000.0, Mass * GG, Temp, InitMass * GG, StdTempC(), MES, EA(ModElast, CSA), ExpCoeff) / 1000)
    End Function

    Public Function mStdTensCalc(ByVal ActTens As Single, ByVal MES As Single, ByVal Temp As Single, ByVal Conductor As String) As Single
        Dim cp As clsPnWAPI.CondParameters = mCondParams(Conductor)
        Return mStdTensCalc(ActTens, MES, Temp, cp.CSA, cp.ExpCoeff, cp.ModElast, cp.Mass, cp.InitMass, cp.CBL, cp.Diam)
    End Function

    ''' <summary>Stringing (standard) tension in kN that gives the wanted sag in the span at Temp.</summary>
    Public Function mStrTensfromSag(ByVal Sag As Single, ByVal Temp As Single, ByVal Span As Single, ByVal Mass As Single, ByVal InitMass As Single, ByVal CSA As Single, ByVal ExpCoeff As Single, ByVal ModElast As Single, ByVal CBL As Single, ByVal Diam As Single, ByVal MES As Single, ByVal VertDiff As Single) As Single
        Dim ActTens As Single = mTensCalc(Sag, CSng(Mass * GG), Span, VertDiff)
        Return mStdTensCalc(ActTens, MES, Temp, CSA, ExpCoeff, ModElast, Mass, InitMass, CBL, Diam)
    End Function

    Public Function mStrTensfromSag(ByVal Sag As Single, ByVal Temp As Single, ByVal Span As Single, ByVal Conductor As String, ByVal MES As Single, ByVal VertDiff As Single) As Single
        Dim cp As clsPnWAPI.CondParameters = mCondParams(Conductor)
        Return mStrTensfromSag(Sag, Temp, Span, cp.Mass, cp.InitMass, cp.CSA, cp.ExpCoeff, cp.ModElast, cp.CBL, cp.Diam, MES, VertDiff)
    End Function

    '---------------------------------------------------------------------- catenary

    ''' <summary>
    ''' Sag (m) of a catenary y = a·cosh((x − xl)/a) + c through (0, 0) and (L, h): the largest
    ''' vertical distance below the chord, at the point whose slope equals the chord's. The low
    ''' point lies at xl = L/2 − a·asinh(h / (2a·sinh(L/2a))); level span: a·(cosh(L/2a) − 1).
    ''' </summary>
    Private Function SagFromConst(ByVal a As Double, ByVal L As Double, ByVal h As Double) As Double
        Dim xl As Double = LowPoint(a, L, h)
        Dim s As Double = h / L
        Dim xs As Double = xl + a * Asinh(s)
        Return s * xs - a * (Sqrt(1 + s ^ 2) - Cosh(xl / a))
    End Function

    ''' <summary>Distance (m) of the low point from the left support (negative: beyond it).</summary>
    Private Function LowPoint(ByVal a As Double, ByVal L As Double, ByVal h As Double) As Double
        Return L / 2 - a * Asinh(h / (2 * a * Sinh(L / (2 * a))))
    End Function

    ''' <summary>The catenary constant (m) for a sag: bisection between bounds found from the
    ''' parabolic value L²/8D (the sag falls as the constant grows).</summary>
    Private Function ConstFromSag(ByVal D As Double, ByVal L As Double, ByVal h As Double) As Double
        Dim lo, hi, a As Double
        lo = L ^ 2 / (8 * D) : hi = lo
        For i As Integer = 1 To 200
            If SagFromConst(lo, L, h) >= D Then Exit For
            lo /= 2
        Next
        For i As Integer = 1 To 200
            If SagFromConst(hi, L, h) <= D Then Exit For
            hi *= 2
        Next
        For i As Integer = 1 To 100
            a = (lo + hi) / 2
            If SagFromConst(a, L, h) > D Then lo = a Else hi = a
        Next
        Return (lo + hi) / 2
    End Function

    Private Function Asinh(ByVal x As Double) As Double
        Return Log(x + Sqrt(x ^ 2 + 1))
    End Function

    ''' <summary>Sag in m from the tension (kN) and the load (N/m), catenary constant H/w.</summary>
    Public Function mSagCalc(ByVal ActTens As Single, ByVal CondLoad As Single, ByVal Span As Single, ByVal VertDiff As Single) As Single
        ' No load or no tension: no catenary to speak of
        If CondLoad <= 0 Or ActTens <= 0 Then Return 0
        Return CSng(SagFromConst(ActTens * 1000.0 / CondLoad, Span, VertDiff))
    End Function

    ''' <summary>Tension in kN that gives the sag under the load (N/m).</summary>
    Public Function mTensCalc(ByVal Sag As Single, ByVal CondLoad As Single, ByVal Span As Single, ByVal VertDiff As Single) As Single
        If Sag <= 0 Or CondLoad <= 0 Then Return 0
        Return CSng(ConstFromSag(Sag, Span, VertDiff) * CondLoad / 1000)
    End Function

    ''' <summary>Catenary constant H/w in m of the conductor with this sag (0 for no sag).</summary>
    Public Function mCalcCatConst(ByVal Sag As Single, ByVal VertDiff As Single, ByVal Span As Single) As Single
        If Sag <= 0 Then Return 0
        Return CSng(ConstFromSag(Sag, Span, VertDiff))
    End Function

    ''' <summary>Conductor length in m between the supports: √(h² + (2a·sinh(L/2a))²); the chord for no catenary.</summary>
    Public Function mCalcCondLen(ByVal CatConst As Single, ByVal Span As Single, ByVal VertDiff As Single) As Single
        If CatConst <= 0 Then Return CSng(Sqrt(CDbl(Span) ^ 2 + CDbl(VertDiff) ^ 2))
        Return CSng(Sqrt(CDbl(VertDiff) ^ 2 + (2 * CatConst * Sinh(Span / (2.0 * CatConst))) ^ 2))
    End Function

    ''' <summary>Ruling span (MES) in the units given: √(ΣL³ / ΣL).</summary>
    Public Function mCalcMES(ByVal Spans() As Single) As Single
        Dim sum, sum3 As Double
        For Each s As Single In Spans
            sum += s
            sum3 += CDbl(s) ^ 3
        Next
        If sum = 0 Then Return 0
        Return CSng(Sqrt(sum3 / sum))
    End Function

    '---------------------------------------------------------------------- results

    ''' <summary>
    ''' Horizontal displacement in m of the conductor under wind at Temp: the sag in the plane of
    ''' the resultant load times the sine of the swing angle (wind load / resultant).
    ''' </summary>
    Public Function mBlowout(ByVal Vertical As Single, ByVal Span As Single, ByVal Temp As Single, ByVal StdTens As Single, ByVal MES As Single, ByVal Conductor As String, ByVal WindPress As Single) As Single
        Dim cp As clsPnWAPI.CondParameters = mCondParams(Conductor)
        Dim wh As Double = WindLoad(cp.Diam, WindPress, Span, True)
        Dim w As Double = Resultant(cp.Mass, wh)
        If w <= 0 Then Return 0
        Dim H As Single = mActTensCalc(StdTens, MES, Temp, cp.CSA, cp.ExpCoeff, cp.ModElast, cp.Mass, cp.InitMass, cp.Diam, WindPress, Span, 0)
        Return CSng(mSagCalc(H, CSng(w), Span, Vertical) * wh / w)
    End Function

    ''' <summary>
    ''' Vertical load in kN of the conductor on each support {left, right}, Vertical being the
    ''' height of the right support above the left: positive = uplift, negative = download. The
    ''' tension and the weight set the catenary (a = H/w); each support carries H times the slope
    ''' there, i.e. the weight from it to the low point, lifted when the low point lies beyond it.
    ''' </summary>
    Public Function mCalcUplift(ByVal Span As Single, ByVal Vertical As Single, ByVal Sag As Single, ByVal ActTens As Single, ByVal Mass As Single) As List(Of Single)
        Dim result As New List(Of Single) From {0, 0}
        If Mass <= 0 Or ActTens <= 0 Then Return result
        Dim a As Double = ActTens * 1000.0 / (Mass * GG)
        Dim xl As Double = LowPoint(a, Span, Vertical)
        result(0) = CSng(-ActTens * Sinh(xl / a))
        result(1) = CSng(-ActTens * Sinh((Span - xl) / a))
        Return result
    End Function

    ''' <summary>Time in s for Waves return waves on a sag in m: N·√(8·sag/g).</summary>
    Public Function mSag2Time(ByVal Sag As Single, ByVal Waves As Short) As Single
        Return CSng(Waves * Sqrt(8 * Sag / GG))
    End Function

    ''' <summary>
    ''' Mid-span sag from a height measured in the span (parabola below the chord): at DistP1 from
    ''' pole 1 the conductor hangs D·(1 − 4F) below the chord, F = (DistP1/Span − 0.5)².
    ''' InSpan + GndOffset is the measured height; the same formula as 007 frmSagCalc.
    ''' </summary>
    Public Function mSagFromMeas(ByVal P1Ht As Single, ByVal P2Ht As Single, ByVal DistP1 As Single, ByVal InSpan As Single, ByVal Span As Single, ByVal GndOffset As Single) As Single
        Dim A As Single = (P2Ht - P1Ht) / Span
        Dim F As Single = (DistP1 / Span - 0.5) ^ 2
        Return (InSpan + GndOffset - P1Ht - DistP1 * A) / (F * 4 - 1)
    End Function

    ''' <summary>Sag from the height measured at mid-span.</summary>
    Public Function mSagFromMeas(ByVal P1Ht As Single, ByVal P2Ht As Single, ByVal MidSpan As Single, ByVal Span As Single) As Single
        Return mSagFromMeas(P1Ht, P2Ht, Span / 2, MidSpan, Span, 0)
    End Function

End Module
