' SI <-> FPS conversions through GARDENIA.UnitSystems' public functions, as the program calls them.
' The library's own constants (0.453592 kg/lb, 32.17405 ft/s^2) hold cross-system forces to about 1e-6.
Public Class UnitSystemsTests

    <Fact>
    Public Sub LengthBothWays()
        ' 1 ft is 304.8 mm exactly, and 1000 mm / 25.4 gives 39.37008 in, both checked to 5
        ' decimals.
        Assert.Equal(304.8, ConvertLength(1, LengthUnits.ft, LengthUnits.mm).value, 5)
        Assert.Equal(39.37008, ConvertLength(1000, LengthUnits.mm, LengthUnits.inch).value, 5)
    End Sub

    <Fact>
    Public Sub ForceBothWays()
        ' 1000 N / 4.44822 N per lbf gives 224.809 lbf, checked to within 0.001.
        Assert.Equal(224.809, ConvertForce(1, ForceUnits.kN, ForceUnits.lbf).value, 0.001)
        Assert.Equal(4.44822, ConvertForce(1, ForceUnits.lbf, ForceUnits.N).value, 5)
    End Sub

    <Fact>
    Public Sub StressNewtonPerMmToPsi()
        ' 1 N/mm2 is 645.16 mm2 per in2 divided by 4.44822 N per lbf, 145.038 psi; the unit string
        ' names force over length squared.
        Dim s As Stress = ConvertStress(1, ForceUnits.N, LengthUnits.mm, ForceUnits.lbf, LengthUnits.inch)
        Assert.Equal(145.038, s.value, 0.001)
        Assert.Equal("lbf/inch^2", s.UnitString)
    End Sub

    <Fact>
    Public Sub MomentKilonewtonMetreToPoundFoot()
        ' 224.809 lbf times 3.28084 ft gives 737.56 lbf ft; the SI and FPS systems go in as the
        ' last two arguments.
        Dim m As Moment = ConvertMoment(1, ForceUnits.kN, LengthUnits.m, ForceUnits.lbf, LengthUnits.ft, DefineSystemSI(), DefineSystemFPS())
        Assert.Equal(737.562, m.value, 0.002)
    End Sub

    <Fact>
    Public Sub VelocityMetrePerSecondToFootPerMinute()
        ' 1 m/s times 60 s, divided by 0.3048 m per ft, gives 196.85039 ft/min.
        Dim v As Velocity = ConvertVelocity(1, TimeUnits.eSecond, TimeUnits.eMinute, LengthUnits.m, LengthUnits.ft)
        Assert.Equal(196.85039, v.value, 5)
        Assert.Equal("ft/min", v.UnitString)
    End Sub

    <Fact>
    Public Sub UnitsListedAsDataTableBySystem()
        ' System 0 lists the SI length units and 1 the FPS ones, matching the row order of
        ' GetUnitSystem.
        Dim si As DataTable = GetLengthUnitsBySystem(0)
        Dim fps As DataTable = GetLengthUnitsBySystem(1)
        Assert.Equal(7, si.Rows.Count)
        Assert.Equal("m", si.Rows(0)("Symbol"))
        Assert.Equal(5, fps.Rows.Count)
        Assert.Equal(21, fps.Rows(0)("Value"))
        Assert.Equal("FPS", GetUnitSystem().Rows(1)("Symbol"))
    End Sub

    <Fact>
    Public Sub CentigramIsOneHundredThousandthOfAKilogram()
        ' With the same volume unit on both sides the factor is the mass ratio alone, 1 kg =
        ' 100000 cg.
        Assert.Equal(100000, ConvertDensity(1, MassUnits.Kg, LengthUnits.m, MassUnits.cg, LengthUnits.m).value, 5)
    End Sub

    <Fact>
    Public Sub UkTonForceIs2240PoundForce()
        Assert.Equal(2240, ConvertForce(1, ForceUnits.tUKf, ForceUnits.lbf).value, 5)
    End Sub

End Class
