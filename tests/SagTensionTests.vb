Imports PnWAPI
Imports PnWAPI.clsPnWAPI

''' <summary>
''' 019's sag/tension calculations through the public clsPnWAPI wrappers, as the forms call them.
''' Conductor ST-TEST: 100 mm², 19e-6 /°C, 70 GPa (EA = 7 000 000 N), 0.5 kg/m (w = 4.9033 N/m),
''' 10 mm, CBL 30 kN; standard temperature 15 °C; 100 m span = MES, 10 kN standard tension.
''' </summary>
Public Class SagTensionTests
    Implements IDisposable
    Private Const Code As String = "ST-TEST"

    Public Sub Dispose() Implements IDisposable.Dispose
        If CondDB.Contains(Code) Then CondDB.Remove(Code)
        clsPnWAPI.Metric = True
    End Sub

    Private Shared Function Api(Optional metric As Boolean = True) As clsPnWAPI
        clsPnWAPI.Metric = metric
        clsPnWAPI.StandardTemperature = If(metric, 15, 59)
        If CondDB.Contains(Code) Then CondDB.Remove(Code)
        CondDB.Add(New CondParameters With {.Code = Code, .CSA = 100, .ExpCoeff = 0.000019, .ModElast = 70, .Mass = 0.5,
                                            .InitMass = 0.5, .Diam = 10, .InitDiam = 10, .CBL = 30, .Drag = 1}, Code)
        Dim a As New clsPnWAPI With {.Loading = "", .SRF = "", .TerrainFactor = 1, .DragFactorCond = 1}
        Return a
    End Function

    <Fact>
    Public Sub SagFromTensionAndBack()
        Dim a = Api()
        ' w·L²/8H = 4.9033 × 100² / (8 × 10000) = 0.6129 m (the catenary adds 0.00003)
        Dim w = a.CondLoad(Code, 0, 100, 0)
        Assert.Equal(4.9033, w, 0.0005)
        Dim sag = a.SagCalc(10, w, 100, 0)
        Assert.Equal(0.6129, sag, 0.0005)
        ' inclined 10 m: the sag from the chord grows by 1/cos ψ = √1.01 → 0.6160 m
        Assert.Equal(0.616, a.SagCalc(10, w, 100, 10), 0.0005)
        Assert.Equal(10.0, a.TensCalc(sag, w, 100, 0), 0.01)
    End Sub

    <Fact>
    Public Sub ChangeOfStateLowersTheTensionWhenHotterAndRaisesItWhenColder()
        Dim a = Api()
        ' 15 → 50 °C: B = EAαΔt + EA·w²L²/(24H1²) − H1 = 4655 + 701.2 − 10000 = −4643.8 N,
        ' C = EA·w²L²/24 = 7.012e10; H²(H − 4643.8) = 7.012e10 gives H = 6371 N
        Dim hot = a.ActTensCalc(10, 100, 50, Code, 0, 100, 0)
        Assert.Equal(6.371, hot, 0.005)
        ' 15 → −5 °C: B = −1330 + 701.2 − 10000 = −10628.8; H²(H − 10628.8) = 7.012e10 gives H = 12414 N
        Assert.Equal(12.414, a.ActTensCalc(10, 100, -5, Code, 0, 100, 0), 0.005)
        ' the inverse brings the hot tension back to the standard one
        Assert.Equal(10.0, a.StdTensCalc(hot, 100, 50, Code), 0.01)
    End Sub

    <Fact>
    Public Sub CatenaryConstantAndConductorLength()
        Dim a = Api()
        ' a = H/w = 10000 / 4.9033 = 2039.4 m; length ≈ L + 8D²/3L = 100 + 8 × 0.6129² / 300 = 100.0100 m
        Dim c = a.CalcCatConst(0.6129463, 0, 100)
        Assert.Equal(2039.4, c, 0.5)
        Assert.Equal(100.01, a.CalcCondLen(c, 100, 0), 0.0005)
    End Sub

    <Fact>
    Public Sub UpliftOnTheLowSupportOfASteepSpan()
        Dim a = Api()
        ' level: each support carries half the weight, 4.9033 × 50 / 1000 = 0.245 kN down
        Dim level = a.CalcUplift(100, 0, 0.613, 10, 0.5)
        Assert.Equal(-0.245, level(0), 0.001)
        Assert.Equal(-0.245, level(1), 0.001)
        ' right support 5 m higher: low point at 50 − a·h/L = 50 − 2039.4 × 5 / 100 = −52 m, beyond
        ' the left support: left lifted by 4.9033 × 52 / 1000 = 0.255 kN, right carries 4.9033 × 152 / 1000 = 0.745 kN
        Dim steep = a.CalcUplift(100, 5, 0.613, 10, 0.5)
        Assert.Equal(0.255, steep(0), 0.002)
        Assert.Equal(-0.745, steep(1), 0.002)
    End Sub

    <Fact>
    Public Sub WindLoadsAndBlowout()
        Dim a = Api()
        ' 500 Pa on 10 mm = 5 N/m (SRF none, terrain and drag 1); resultant √(4.9033² + 5²) = 7.003 N/m
        Assert.Equal(7.003, a.CondLoad(Code, 500, 100, 0), 0.001)
        ' over the 100 m span: 5 × 100 / 1000 = 0.5 kN
        Assert.Equal(0.5, a.HorCondLoad(100, Code, 500), 0.0005)
        ' at 15 °C with wind: H²(H − 10000 + 701.2) = 7e6 × 7.003² × 100² / 24 = 1.4305e11 gives 10577 N;
        ' sag 7.003 × 100² / (8 × 10577) = 0.8276 m, times sin θ = 5 / 7.003 → 0.591 m
        Assert.Equal(0.591, a.CalcBlowout(0, 100, 15, 10, 100, Code, 500), 0.002)
    End Sub

    <Fact>
    Public Sub WaveReturnTimeAndSagFromMeasurement()
        Dim a = Api()
        ' three waves on a 1 m sag: 3 × √(8 × 1 / 9.80665) = 2.710 s
        Assert.Equal(2.71, a.Sag2Time(1, 3), 0.001)
        ' poles 10 and 12 m, 25 m into a 100 m span the wire is at 8 m: chord 10.5 m there, F = 0.0625,
        ' sag = (8 − 10.5) / (4F − 1) = 3.333 m (the frmSagCalc formula)
        Assert.Equal(3.333, a.SagFromMeas(10, 12, 25, 8, 100, 0), 0.001)
        ' measured at mid-span: (10 + 12) / 2 − 9 = 2 m
        Assert.Equal(2.0, a.SagFromMeas(10, 12, 9, 100), 0.001)
    End Sub

    <Fact>
    Public Sub ImperialInputIsConvertedBothWays()
        Dim a = Api(False)
        ' the same conductor in imperial units: 0.155 in², 10.556e-6 /°F, 10 152 642 psi, 335.985 lb/1000 ft,
        ' 0.3937 in; 2248.1 lb at 59 °F to 122 °F over 328.084 ft → 6.371 kN = 1432 lb
        Dim hot = a.ActTensCalc(2248.09, 328.084, 122, 0.155, 0.000010556, 10152642, 335.985, 0.3937, 335.985, 0, 328.084)
        Assert.Equal(1432.0, hot, 2.0)
        ' three waves on a 3.281 ft (1 m) sag still take 2.710 s
        Assert.Equal(2.71, a.Sag2Time(3.28084, 3), 0.002)
    End Sub

    <Fact>
    Public Sub AnUnknownConductorIsReported()
        Dim a = Api()
        Dim t As Single
        Dim seen = Answering(Sub(d) Press(d, "OK"), Sub() t = a.ActTensCalc(10, 100, 50, "NO-SUCH", 0, 100, 0))
        ' mCondParams says "Conductor NO-SUCH not found" once; the empty conductor it gives back has no
        ' weight or stiffness, so the tension comes back unchanged
        Assert.Equal({"Load Conductors|OK"}, seen)
        Assert.Equal(10.0F, t)
    End Sub
End Class
