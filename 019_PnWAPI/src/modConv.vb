Option Compare Text
''' <summary>
''' Every function returns its input unchanged when clsPnWAPI.Metric is set. Otherwise it converts
''' and rounds with Math.Round, which rounds midpoints to even by default. The Double result is
''' narrowed back to Single.
''' </summary>
Friend Module modConv

    Public Function Conv_mm22in2(what As Single) As Single
        ' From Millimeters Squared to Inches Squared
        If clsPnWAPI.Metric Then
            Return what
        Else
            ' 645.16 mm² gives 1.000 in². Rounding to 3 places means a round trip through
            ' Conv_in22mm2 may not return the exact input.
            Return [Math].Round(What * 0.001550003, 3)
        End If
    End Function

    Public Function Conv_in22mm2(what As Single) As Single
        ' From Inches Squared to Millimeters Squared
        If clsPnWAPI.Metric Then
            Return what
        Else
            Return [Math].Round(what / 0.001550003, 3)
        End If
    End Function

    'Length
    Public Function Conv_mm2in(what As Single) As Single
        'From Millimetres to Inches
        If clsPnWAPI.Metric Then
            Return what
        Else
            Return [Math].Round(what / 25.4, 3)
        End If
    End Function

    Public Function Conv_in2mm(what As Single, Optional Use As Boolean = True) As Single
        'From Inches to Millimetres
        'When use = false, just return the input
        If Not Use Then Return what
        If clsPnWAPI.Metric Then
            Return what
        Else
            Return [Math].Round(what * 25.4, 3)
        End If
    End Function

    Public Function Conv_m2ft(what As Single) As Single
        'From Metres to Feet
        If clsPnWAPI.Metric Then
            Return what
        Else
            ' 1 m gives 3.281 ft.
            Return [Math].Round(what * (3.28084), 3)

        End If
    End Function

    Public Function Conv_ft2m(what As Single, Optional Use As Boolean = True) As Single
        'From Feet to Metres
        'When use = false, just return the input
        If Not Use Then Return what
        If clsPnWAPI.Metric Then
            Return what
        Else
            Return [Math].Round(what / 3.28084, 3)

        End If
    End Function

    'Pressure
    Public Function Conv_pa2psi(what As Single) As Single
        'From Pascals to Pounds per Square Inch
        If clsPnWAPI.Metric Then
            Return what
        Else
            ' 6894.76 Pa gives 1.000 psi. Small pressures lose detail here, since 100 Pa gives
            ' only 0.015.
            Return [Math].Round((what * 0.0001450326), 3)
        End If
    End Function

    Public Function Conv_psi2pa(what As Single) As Single
        'From Pounds per Square Inch to Gigapascals (the modulus unit of metric rows and of the sag-tension module)
        If clsPnWAPI.Metric Then
            Return what
        Else
            Return [Math].Round((what / 0.0001450326) / 1000000000.0, 3)
        End If
    End Function

    'Mass
    Public Function Conv_kN2lbs(what As Single) As Single
        'From Kilonewtons to Pounds
        If clsPnWAPI.Metric Then
            Return what
        Else
            ' 1 kN is 1000 / 9.80665 = 101.972 kgf, times 2.204623, which gives 224.809 lb.
            Return [Math].Round(What * 1000 / 9.80665F * 2.204623, 3)
        End If
    End Function

    Public Function Conv_lbs2kN(what As Single, Optional Use As Boolean = True) As Single
        'From Pounds to Kilonewtons
        'When use = false, just return the input
        If Not Use Then Return what
        If clsPnWAPI.Metric Then
            Return what
        Else
            ' This rounds to 5 places because kN values are small. 1000 lb gives 4.44822 kN, and 3
            ' places would drop two digits.
            Return [Math].Round(What / 2.204623 * 9.80665F / 1000, 5)
        End If
    End Function

    'Temperature
    Public Function Conv_C2F(what As Single) As Single
        'From Centigrade to Fahrenheit
        If clsPnWAPI.Metric Then
            Return what
        Else
            ' 100 gives 212.
            Return [Math].Round(what * 9 / 5 + 32, 3)
        End If
    End Function

    Public Function Conv_F2C(what As Single) As Single
        'From Fahrenheit to Centigrade
        If clsPnWAPI.Metric Then
            Return what
        Else
            ' The VB "/" operator divides in floating point, so 5 / 9 is 0.5556, not 0. For
            ' example, 212 gives 100.
            Return [Math].Round((5 / 9) * (what - 32), 3)
        End If
    End Function

    Public Function Conv_perC2perF(what As Single) As Single
        'From per unit Temperature to per unit Temperature
        If clsPnWAPI.Metric Then
            Return what
        Else
            ' A coefficient per degree C becomes 5/9 of itself per degree F, because a Fahrenheit
            ' degree is 5/9 of a Celsius degree. This result is returned unrounded.
            Return what * 5 / 9
        End If
    End Function

    Public Function Conv_perF2perC(what As Single) As Single
        'From per unit Temperature to per unit Temperature
        If clsPnWAPI.Metric Then
            Return what
        Else
            Return what * 9 / 5
        End If
    End Function

    'Resistance
    Public Function Conv_ohmspkm2ohmspm(what As Single) As Single
        'From ohms/km to ohms/m
        If clsPnWAPI.Metric Then
            Return what
        Else
            ' Dividing by 1000 and then by 0.0006213712 is the same as dividing by 0.6213712. So 1
            ' gives 1.609.
            Return [Math].Round(what / 1000 / 0.0006213712, 3)
        End If
    End Function

    Public Function Conv_ohmspm2ohmspkm(what As Single) As Single
        'From ohms/m to ohms/km
        If clsPnWAPI.Metric Then
            Return what
        Else
            Return [Math].Round(what * 0.0006213712 * 1000, 3)
        End If
    End Function

    Public Function Conv_kgm2lbsf(what As Single) As Single
        'From kgf.m to lb.f
        If clsPnWAPI.Metric Then
            Return what
        Else
            Return [Math].Round(what * 0.67197, 3)
        End If
    End Function

    Public Function Conv_lbsf2kgm(what As Single) As Single
        'From lbsf.ft to kgf.m
        If clsPnWAPI.Metric Then
            Return what
        Else
            Return [Math].Round(what / 0.67197, 3)
        End If
    End Function

    'Wind Pressure (SE-A-0003 only)
    Public Function Conv_pa2lbsft2(what As Single) As Single
        'From Pascals to Pounds per Square Foot
        Dim P As New PnWAPI.clsPnWAPI
        If clsPnWAPI.Metric Then 'Conversion from Pascals to Pascals(SI unit for pressure here)
            If P.GetPnWOpt("sagten", "windunits", "pascal") = "pascal" Then
                Return what
            Else 'Convert to wind speed from Pascals
                ' The value is taken as a wind pressure and turned into a wind speed with v =
                ' sqrt(q / 0.613). For example, 613 Pa gives 31.623. This branch runs only when
                ' the metric option is not "pascal". Option Compare Text makes that string test
                ' case-insensitive.
                Return [Math].Round(([Math].Sqrt(what / 0.613)), 3)
            End If
        Else 'Convert to Pounds Per Square Foot (this is the Imperial unit for this) from Pascals.
            Return [Math].Round((what * 0.02092), 3)
        End If
    End Function

    'Mass
    Public Function Conv_lb2kg(what As Single, Optional USe As Boolean = True) As Single
        'From Pounds to Kilograms
        'When use = false, just return the input
        If Not USe Then Return what
        If clsPnWAPI.Metric Then
            Return what
        Else
            Return [Math].Round(what * 0.453592, 3)
        End If
    End Function

    Public Function Conv_kg2lb(what As Single) As Single
        'From Kilograms to Pounds
        If clsPnWAPI.Metric Then
            Return what
        Else
            Return [Math].Round(what / 0.453592, 3)
        End If
    End Function

    'Wind Pressure (SE-A-0003 only)
    Public Function Conv_lbsft22pa(what As Single) As Single
        'From Pounds per Square Foot to Pascals
        Dim P As New PnWAPI.clsPnWAPI
        If clsPnWAPI.Metric Then 'Conversion from wind speed to Pascals
            If P.GetPnWOpt("sagten", "windunits", "pascal") = "pascal" Then
                Return what
            Else   '0.613 is the conversion factor here
                ' This is the inverse of the speed form in Conv_pa2lbsft2, q = 0.613 * v^2. For
                ' example, 31.623 gives 613.002.
                Return [Math].Round(0.613 * (what ^ 2), 3)
            End If
        Else 'Conversion from Pounds Per Square Foot to Pascals
            Return [Math].Round((what / 0.02092), 3)
        End If

    End Function

    'Line Loading (course, SE-A-0011 only)
    Public Function Conv_kgpm2lbsp1000(what As Single) As Single
        'From kgf.m/m to lb.f.ft/ft
        If clsPnWAPI.Metric Then
            Return what
        Else
            Return [Math].Round(what * 0.67197 * 1000, 3)
        End If
    End Function

    Public Function Conv_lbsp10002kgpm(what As Single) As Single
        'From lbsf.ft/ft to kgf.m/m
        If clsPnWAPI.Metric Then
            Return what
        Else
            ' 671.97 is 0.67197 * 1000, which makes this the inverse of Conv_kgpm2lbsp1000.
            Return [Math].Round(what / 671.97, 3)
        End If
    End Function

    'Please see above for details
    'These two are named Line Loading, because they are being set up so that more
    'conversion options are present. These will be present in:
    'SE-A-0001 (same conversion, different unit interpretations) (kN/m, lb.f/ft)
    'SE-A-0003 (Thickness and Depth) (in.lb.f/ft.lb.f)
    Public Function Conv_Npm2lbpft(what As Single) As Single
        'From N/m to lbsf/ft
        If clsPnWAPI.Metric Then
            Return what
        Else
            Return [Math].Round(what * 0.06852, 3)
        End If
    End Function

    Public Function Conv_lbpft2Npm(what As Single) As Single
        'From lbsf/ft to N/m
        If clsPnWAPI.Metric Then
            Return what
        Else
            Return [Math].Round(what / 0.06852, 3)
        End If
    End Function

    'Volume (SE-A-0004)
    Public Function Conv_lbpft32kgpm3(what As Single) As Single
        'From (lbf)/(ft ^ 3) to (kgf)/(m ^ 3)
        If clsPnWAPI.Metric Then
            Return what
        Else
            Return [Math].Round(what * 16.01846, 3)
        End If
    End Function

End Module
