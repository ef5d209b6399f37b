Public Class RuleTests

    Private Shared Function mm(ByVal v As Double) As Length
        Return ConvertLength(v, LengthUnits.mm, LengthUnits.mm)
    End Function

    ' IS 456 Annex C: shrinkage deflection k3 * Scs * L^2, k3 by support condition.
    <Theory>
    <InlineData(RCDesign.BeamType.Cantilever, 0.5)>
    <InlineData(RCDesign.BeamType.SimplySupported, 0.125)>
    <InlineData(RCDesign.BeamType.ContinuousOneEnd, 0.086)>
    <InlineData(RCDesign.BeamType.ContinuousBothEnds, 0.063)>
    Public Sub ShrinkageDeflectionUsesK3OfTheBeamType(ByVal ty As RCDesign.BeamType, ByVal k3 As Double)
        Dim Ast, Asc As Area
        Ast.value = 942
        Dim acs As Length = RCDesign.DeflectionShrinkage(mm(6000), mm(230), mm(450), mm(50), Ast, Asc, ty, False)
        Dim pt As Double = 100 * 942 / (230 * 450.0)
        Dim Scs As Double = 0.72 * pt / Math.Sqrt(pt) * 0.0003 / 500
        Assert.Equal(k3 * Scs * 6000 ^ 2, acs.value, 9)
    End Sub

    ' IS 13920 7.4.7: circular hoops need Ash = 0.09 s Dk fck / fy (Ag / Ak - 1), Dk the core's
    ' diameter. A 400 column with a 300 core, s = 100, M25, Fe415: 2700 x 25 / 415 x 7 / 9 = 126.5.
    <Fact>
    Public Sub CircularHoopAreaTakesTheCoreDiameter()
        Dim Ash, Ag, Ak As Area
        Dim fck, fy As Stress
        Ag.value = Math.PI / 4 * 400 ^ 2 : Ak.value = Math.PI / 4 * 300 ^ 2
        fck.value = 25 : fy.value = 415
        RCDesign.sqColSplConfReinfCircular(Ash, mm(100), Ag, Ak, fck, fy)
        Assert.Equal(0.09 * 100 * 300 * 25 / 415 * 7 / 9, Ash.value, 6)
    End Sub

    ' A quarter circle in 6 isolines: 7 points 15 degrees apart, the last at the end angle.
    <Fact>
    Public Sub ArcEndsAtItsEndAngle()
        Dim pts() As Double = Nothing
        RCDesign.ArcAlgorithm(New Double() {0, 0}, 1, 6, 0, Math.PI / 2, pts)
        Assert.Equal(14, pts.Length)
        Assert.Equal(0, pts(12), 9)
        Assert.Equal(1, pts(13), 9)
    End Sub

    <Fact>
    Public Sub ShearsSortByChainage()
        Dim list As New List(Of Shears)
        For Each c As Double In New Double() {3, 1, 2}
            list.Add(New Shears With {.Chinage = c})
        Next
        list.Sort()
        Assert.Equal(New Double() {1, 2, 3}, list.Select(Function(s) s.Chinage).ToArray())
    End Sub

    ' IS 13920 6.3.5: at joints min(d/4, 8 bar) but not below 100; elsewhere at most d/2.
    <Fact>
    Public Sub HoopSpacingLimits()
        Dim p As New RCDesignProperties
        Dim hsp As Length
        RCDesign.sqBeamHoopSpacingCriticalSection(p, hsp, mm(450), mm(12), False)
        Assert.Equal(100, hsp.value)
        RCDesign.sqBeamHoopSpacingCriticalSection(p, hsp, mm(1000), mm(20), False)
        Assert.Equal(160, hsp.value)
        RCDesign.sqBeamHoopSpacingNonCriticalSection(p, hsp, mm(300), mm(450), False)
        Assert.Equal(225, hsp.value)
        RCDesign.sqBeamHoopSpacingNonCriticalSection(p, hsp, mm(200), mm(450), False)
        Assert.Equal(200, hsp.value)
    End Sub

    ' The beam's parameter table keeps the rows of the column's, which DesignFlexure reads (13, 15).
    <Fact>
    Public Sub BeamDesignParametersKeepTheColumnRows()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "rcd" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(dir)
        Dim p As RCDesignProperties = JobTests.BeamInputs(dir)
        Dim Ast As Area = ConvertArea(300, LengthUnits.mm, LengthUnits.mm, p.inSys, p.outSys)
        Dim beam As Object(,) = RCDesign.DesignParameters(p, p.outSys, p.fck, p.gc, p.Ec, p.fy, p.gs, p.Es, p.L, p.b, p.Dg, p.dc, Ast, Ast, p.ptt, p.ptc, p.wc, p.ws, p.gl, p.bDia, p.fys, p.s_bar, p.Sv, p.minSv, p.Df, p.limitL, p.CreepCoeft, p.BeamTy, p.WcrLimit, p.spanLEFT, p.spanRIGHT, False)
        RCDesign.CreateHTML("P", dir)
        RCDesign.OpenHTML("P", dir)
        Dim col As Object(,) = RCDesign.DesignParametersColumn(p, p.outSys, p.fck, p.gc, p.Ec, p.fy, p.gs, p.Es, p.L, p.b, p.Dg, p.dc, Ast, Ast, p.ptt, p.ptc, p.wc, p.ws, p.gl, p.bDia, p.fys, p.s_bar, p.Sv, p.minSv, p.bf, p.limitL, p.CreepCoeft, p.BeamTy, p.WcrLimit, p.minSp, p.maxSp)
        RCDesign.CloseHTMLFile()
        Assert.Equal(UBound(col, 1), UBound(beam, 1))
        For Each r As Integer In New Integer() {3, 8, 12, 13, 15, 19, 24, 28, 29}
            Assert.Equal(col(r, 1), beam(r, 1))
            Assert.Equal(col(r, 0), beam(r, 0))
        Next
        Assert.Equal(p.ptt.value, beam(15, 0))
        Assert.Equal(Ast.UnitString, beam(13, 3))
        Assert.Equal(p.Dg.value, beam(11, 0))
    End Sub

    ' Shear stress above tc,max without a report: the section is recorded as FAIL.
    <Fact>
    Public Sub ShearAboveTcMaxIsRecordedAsFail()
        Dim p As RCDesignProperties = JobTests.BeamInputs(Path.GetTempPath())
        Dim Sv As Length = mm(300)
        Dim legs As Integer = 2
        Dim pt As Percentage = ConvertPercentage(1, NumberUnits.uni, NumberUnits.uni)
        ' 1000 kN on 300 x 467 gives 7.1 N/mm2, over 3.1 for M25.
        RCDesign.ShearChecks(p, "S1", 1000000.0, p.tSteelTies, 1.5, p.fck, pt, p.b, mm(467), p.dc, p.fys, mm(16), mm(8), Sv, p.minSv, legs, False, p.inSys, p.outSys, False, False)
        Assert.Equal("FAIL", p.tSteelTies(0).Remarks)
        Assert.Equal("S1", p.tSteelTies(0).Sec)
    End Sub

    ' Steel weighs 78.5 kN/m3 beside the 25 of concrete, in the same unit.
    <Fact>
    Public Sub ParameterAssignmentsGiveSteelItsUnitWeightInKNPerCubicMetre()
        Dim minSp, maxSp, dc, bDia, s_bar, Sv, minSv, bf, limitL, wcr As Length
        Dim elong, ptMin, ptMax As Percentage
        Dim fck, fy, Ec, Es, fys As Stress
        Dim AsMin, Ast As Area
        Dim wc, ws As Weight
        Dim gc, gs, gl, creep As Double
        RCDesign.ParameterAssignments(mm(300), mm(450), gc, gs, gl, minSp, maxSp, dc, bDia, elong, fck, fy, Ec, Es, AsMin, Ast, ptMin, ptMax, wc, ws, fys, s_bar, Sv, minSv, bf, limitL, creep, wcr, DefineSystemSI(), DefineSystemSI())
        Assert.Equal(25, wc.value)
        Assert.Equal(78.5, ws.value)
    End Sub

    ' IS 456 C-2.1, Table 25: k1 rises with k2 = (M1 + M2) / (MF1 + MF2) to 1 at 1.4 and above,
    ' so Ieff is then the mean of the end values, (100 + 100) / 2.
    <Fact>
    Public Sub ContinuousBeamInertiaTakesK1OfOneAtAMomentRatioOf14()
        Dim M1, M2, MF1, MF2 As Moment
        M1.value = 70 : M2.value = 70 : MF1.value = 50 : MF2.value = 50
        Assert.Equal(100, RCDesign.ModificationFactorsForIgrMsIr(100, 100, 200, M1, M2, MF1, MF2), 9)
    End Sub

    ' IS 456 Annex C: the cracked neutral axis of a singly reinforced section,
    ' x = (-m As + Sqrt((m As)^2 + 2 b m As d)) / b; 300 x 450, As 1350, m = 8 gives 148.
    <Fact>
    Public Sub CrackedInertiaTakesTheNeutralAxisOfTheCrackedSection()
        Dim Igr, Ir As MomentOfInertia
        Dim Es, Ec As Stress
        Dim Ast, Asc As Area
        Es.value = 200000 : Ec.value = 25000 : Ast.value = 1350
        RCDesign.MomentsOfInteriaCrackedSection(Igr, Ir, Es, Ec, mm(300), mm(450), mm(50), Asc, Ast, DefineSystemSI(), DefineSystemSI(), False)
        Dim mAs As Double = 8 * 1350
        Dim K As Double = Math.Round((-mAs + Math.Sqrt(mAs ^ 2 + 2 * 300 * mAs * 450)) / 300) / 450
        Assert.Equal(148 / 450, K, 9)
        Assert.Equal(mAs * 450 ^ 2 * (1 - K) * (1 - K / 3), Ir.value, 3)
    End Sub

End Class
