' The reports share one static writer (RCDesign.fileName), so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class JobTests

    Private Shared Function NewDir() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "rcd" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(d)
        Return d
    End Function

    Private Shared Function mm(ByVal v As Double) As Length
        Return ConvertLength(v, LengthUnits.mm, LengthUnits.mm)
    End Function

    Private Shared Function Nmm2(ByVal v As Double) As Stress
        Return ConvertStress(v, ForceUnits.N, LengthUnits.mm, ForceUnits.N, LengthUnits.mm)
    End Function

    ' The inputs AutoCADUtil.BeamDesign (001) gives: a 300 x 500 beam, M25, Fe415.
    Friend Shared Function BeamInputs(ByVal dir As String) As RCDesignProperties
        Dim p As New RCDesignProperties
        p.WriteToFile = True
        p.HtmlFileName = "B1"
        p.outputFilePath = dir
        p.inSys = DefineSystemSI()
        p.outSys = DefineSystemSI()
        p.b = mm(300) : p.Dg = mm(500) : p.L = mm(5000) : p.bDia = mm(16) : p.dc = mm(25)
        p.BeamTy = RCDesign.BeamType.SimplySupported
        p.gs = 1.15 : p.gc = 1.5 : p.gl = 1.5
        p.fck = Nmm2(25) : p.fy = Nmm2(415) : p.Ec = Nmm2(25000) : p.Es = Nmm2(200000) : p.fys = Nmm2(415)
        p.minSp = mm(25) : p.maxSp = mm(300)
        p.ptMax = ConvertPercentage(2.5, NumberUnits.uni, NumberUnits.uni)
        p.ptMin = ConvertPercentage(0.85, NumberUnits.uni, NumberUnits.uni)
        p.elong = ConvertPercentage(15, NumberUnits.uni, NumberUnits.uni)
        p.ptt = ConvertPercentage(0.12, NumberUnits.uni, NumberUnits.uni)
        p.ptc = ConvertPercentage(0.12, NumberUnits.uni, NumberUnits.uni)
        p.wc = ConvertWeight(25, ForceUnits.kN, LengthUnits.m, ForceUnits.kN, LengthUnits.m, p.inSys, p.outSys)
        p.ws = ConvertWeight(78.5, ForceUnits.kN, LengthUnits.m, ForceUnits.kN, LengthUnits.m, p.inSys, p.outSys)
        p.s_bar = mm(8) : p.Sv = mm(300) : p.minSv = mm(75)
        p.CreepCoeft = 1.6 : p.Df = mm(125) : p.limitL = ConvertLength(10, LengthUnits.m, LengthUnits.m)
        p.WcrLimit = mm(0.3) : p.spanLEFT = mm(2500) : p.spanRIGHT = mm(3000) : p.IsTEEEffect = True
        p.SevereBeamForces = New MyTables.BeamsDataTable
        ' MID, LC, LC of MZ, Loc, FY (kN), MZ (kN m), IsMax, FX
        p.SevereBeamForces.AddBeamsRow(1, "1", 1, 0, 120, 0, True, 2)
        p.SevereBeamForces.AddBeamsRow(1, "1", 1, 2.5, 10, 150, True, 2)
        p.SevereBeamForces.AddBeamsRow(1, "2", 2, 0, -120, -60, False, 2)
        p.BeamDeflection = New MyTables.BeamDeflectionDataTable
        p.BeamDeflection.AddBeamDeflectionRow(1, 1, 1, 0, 0)
        p.BeamDeflection.AddBeamDeflectionRow(1, 2, 1, 2.5, -4.2)
        p.CodeRefs = New MyTables.CodeRefsDataTable
        p.CodeRefs.AddCodeRefsRow("fck", "Cl: 5.2 of IS 13920")
        p.UsableBarDias = New MyTables.UsableBarDiasDataTable
        For Each d As Double In New Double() {8, 10, 12, 16, 20, 25, 32}
            p.UsableBarDias.AddUsableBarDiasRow(d)
        Next
        p.MemberID = 1 : p.FoYmin = 60 : p.Legs = 2 : p.NrOfFloors = 3
        p.IsExtJoint = True : p.IsDeformedSteel = True : p.IsDuctileDesign = True
        p.tblSteelMain = New MyTables.tblSteelMainDataTable
        p.tSteelTies = New MyTables.tSteelTiesDataTable
        Return p
    End Function

    <Fact>
    Public Sub BeamDesignFillsSteelAndTiesAndWritesReport()
        Dim dir As String = NewDir()
        Dim p As RCDesignProperties = BeamInputs(dir)
        Dim steel As MyTables.tblSteelMainDataTable = p.tblSteelMain
        Dim ties As MyTables.tSteelTiesDataTable = p.tSteelTies
        RCDesign.BeamDesign(p, steel, ties, True)

        Assert.Equal(3, steel.Count)
        Dim mid As MyTables.tblSteelMainRow = steel.FindByID(1)
        Assert.Equal("Section Sagging at 2.5", mid.Sec)
        ' 150 kN m on 300 x (500 - 25 - 16 / 2 = 467): IS 456 G-1.1 gives
        ' 0.5 x 25 / 415 x (1 - Sqrt(1 - 4.6 x 150E6 / (25 x 300 x 467^2))) x 300 x 467 = 1011.2 mm2;
        ' the design raises pt in steps of 0.02 %, 28 mm2 here. 5 bars of 16 give 1005, within 2 %.
        Assert.InRange(mid.AstR, 1011.2, 1011.2 + 0.0002 * 300 * 467)
        Assert.Equal("5-16&Phi;", mid.AstStr)
        Assert.True(mid.AstP >= 0.98 * mid.AstR)
        ' 120 kN at the support: concrete takes tc b d, 2 legs of 8 carry the rest at 259 mm.
        Assert.Equal(2, ties.Count)
        Assert.Equal("0", ties(0).Sec)
        Assert.Equal("Design", ties(0).Remarks)
        Assert.Equal(259.0, ties(0).Spa)
        Assert.Equal("Min", ties(1).Remarks)
        Dim html As String = File.ReadAllText(dir & "BEAM B1 DESIGN IS 456.html")
        Assert.Contains("2L8mm @259c/c", html)
        ' At the soffit acr is the cover, so IS 456 F-1 gives 3 x 25 x 0.00341 / 1 = 0.256 mm.
        Assert.Matches("Crack width at mid span soffit</TD><TD>[^<]*</TD><TD>Wcr</TD><TD>=</TD><TD>0.256</TD>", html)
        Assert.EndsWith("</HTML>", html.TrimEnd())
    End Sub

    ' A 16 m span is over the span/depth limit, so the report works the deflections out: the creep
    ' part takes the gross inertia 300 x 525^3 / 12 and its own long-term cracked inertia, not zeros.
    <Fact>
    Public Sub BeamDesignReportsTheCreepDeflectionFromTheWorkedOutInertias()
        Dim dir As String = NewDir()
        Dim p As RCDesignProperties = BeamInputs(dir)
        p.L = mm(16000)
        RCDesign.BeamDesign(p, p.tblSteelMain, p.tSteelTies, True)
        Dim html As String = File.ReadAllText(dir & "BEAM B1 DESIGN IS 456.html")
        Assert.Contains("IIf(3036004982.4<3617578125,", html)
        Assert.DoesNotContain("NaN", html)
    End Sub

    ' The same 16 m beam: its creep deflection is worked out on the service moment, so it is not nought.
    <Fact>
    Public Sub BeamDesignReportsACreepDeflectionOverTheSpanDepthLimit()
        Dim dir As String = NewDir()
        Dim p As RCDesignProperties = BeamInputs(dir)
        p.L = mm(16000)
        RCDesign.BeamDesign(p, p.tblSteelMain, p.tSteelTies, True)
        Dim html As String = File.ReadAllText(dir & "BEAM B1 DESIGN IS 456.html")
        Assert.Contains("<TD>Net Deflection acc</TD>", html)
        Assert.DoesNotContain("<TD>Net Deflection acc</TD><TD>=0-0</TD>", html)
    End Sub

    ' 600 kN at the support gives 600000 / (300 x 467) = 4.28 N/mm2, over tc,max 3.1 for M25: with
    ' the report too, the section is recorded as FAIL only, with no stirrups designed.
    <Fact>
    Public Sub BeamDesignRecordsShearAboveTcMaxAsFail()
        Dim p As RCDesignProperties = BeamInputs(NewDir())
        p.SevereBeamForces(0).FY = 600
        RCDesign.BeamDesign(p, p.tblSteelMain, p.tSteelTies, True)
        Dim support As System.Data.DataRow() = p.tSteelTies.Select("Sec='0'")
        Assert.Single(support)
        Assert.Equal("FAIL", support(0)("Remarks"))
    End Sub

    ' 350 kN at the support needs more than 2 legs of 8 (75 mm minimum spacing): 3 legs give
    ' 0.87 x 415 x 151 x 467 / (350000 - tc b d) = 86 mm, and the ties record 3 legs.
    <Fact>
    Public Sub BeamDesignRecordsTheLegsItSpacedTheTiesFor()
        Dim p As RCDesignProperties = BeamInputs(NewDir())
        p.SevereBeamForces(0).FY = 350
        RCDesign.BeamDesign(p, p.tblSteelMain, p.tSteelTies, True)
        Assert.Equal("Design", p.tSteelTies(0).Remarks)
        Assert.Equal(3, p.tSteelTies(0).Legs)
        Assert.Equal(86.0, p.tSteelTies(0).Spa)
    End Sub

    ' The inputs AutoCADUtil.ColumnDesign (001) gives: a 400 x 400 column 3 m high, M25, Fe415.
    Friend Shared Function ColumnInputs(ByVal dir As String) As RCDesignProperties
        Dim p As RCDesignProperties = BeamInputs(dir)
        p.HtmlFileName = "C1"
        p.BeamTy = RCDesign.BeamType.SimplySupported
        p.Dx = mm(400) : p.Dz = mm(400) : p.L = mm(3000) : p.dc = mm(40) : p.bDia = mm(16)
        p.bf = ConvertLength(0, LengthUnits.m, LengthUnits.m)
        p.ptMax = ConvertPercentage(4, NumberUnits.pct, NumberUnits.pct)
        p.ptMin = ConvertPercentage(0.8, NumberUnits.pct, NumberUnits.pct)
        p.Sv = mm(400)
        p.SevereColumnForces = New MyTables.ColumnsDataTable
        ' MID, LoadCase, Load, JT, FX, FY, FZ, MX, MY, MZ (kN, kN m)
        p.SevereColumnForces.AddColumnsRow(1, "1.5(DL+LL)", 1, 1, 10, 1200, 8, 40, 0, 60)
        p.SevereColumnForces.AddColumnsRow(1, "1.2(DL+LL+EQ)", 2, 1, 12, 900, 9, 80, 0, 30)
        p.SevereColumnForces.AddColumnsRow(1, "1.5(DL+EQ)", 3, 2, 15, 700, 6, 20, 0, 90)
        p.tSteelTies = New MyTables.tSteelTiesDataTable
        Return p
    End Function

    <Fact>
    Public Sub ColumnDesignGivesBarsHoopsAndReport()
        Dim dir As String = NewDir()
        Dim p As RCDesignProperties = ColumnInputs(dir)
        Dim bars As Object = Nothing, coords As Object = Nothing, hoops As String = Nothing, stg As String = Nothing
        Dim ties As MyTables.tSteelTiesDataTable = p.tSteelTies
        RCDesign.ColumnDesign13920(p, bars, coords, stg, ties, hoops)

        ' 1200 kN and 60 kN m on 400 x 400: 12 bars of 12 (1357 mm2, above 0.8 % = 1280 mm2).
        Assert.Equal("12-12&Phi;", stg)
        Assert.StartsWith("8&Phi;-2 leg@100mm c/c", hoops)
        Assert.NotNull(bars)
        Assert.NotNull(coords)
        Dim html As String = File.ReadAllText(dir & "COLUMN C1 DESIGN IS 13920.html")
        Assert.Contains("<TD>12-12&Phi;</TD>", html)
        Assert.Contains("context.bezierCurveTo(", html)
    End Sub

    ' A shear of -40 kN in the first row outweighs the 12 and 15 kN after it: the XX design shear
    ' starts from its size, 40000 N.
    <Fact>
    Public Sub ColumnDesignTakesTheLargestShearWhateverItsSign()
        Dim dir As String = NewDir()
        Dim p As RCDesignProperties = ColumnInputs(dir)
        p.SevereColumnForces(0).FX = -40
        Dim bars As Object = Nothing, coords As Object = Nothing, hoops As String = Nothing, stg As String = Nothing
        RCDesign.ColumnDesign13920(p, bars, coords, stg, p.tSteelTies, hoops)

        Dim html As String = File.ReadAllText(dir & "COLUMN C1 DESIGN IS 13920.html")
        Assert.Contains("= If(40000>", html)
    End Sub

    ' IS 13920 5.2: a building of more than three storeys needs at least M20, so a column of M15
    ' in a ten-storey building fails the concrete grade check.
    <Fact>
    Public Sub ColumnDesignChecksTheConcreteGradeForItsStoreyCount()
        Dim dir As String = NewDir()
        Dim p As RCDesignProperties = ColumnInputs(dir)
        p.NrOfFloors = 10 : p.fck = Nmm2(15)
        Dim bars As Object = Nothing, coords As Object = Nothing, hoops As String = Nothing, stg As String = Nothing
        RCDesign.ColumnDesign13920(p, bars, coords, stg, p.tSteelTies, hoops)

        Dim html As String = File.ReadAllText(dir & "COLUMN C1 DESIGN IS 13920.html")
        Assert.Contains("<TD>Concrete grade FAIL</TD><TD>Since more than = 10</TD>", html)
    End Sub

    <Fact>
    Public Sub ColumnDesignReportsMidHeightTiesAndConfiningBarAdequacy()
        Dim dir As String = NewDir()
        Dim p As RCDesignProperties = ColumnInputs(dir)
        Dim bars As Object = Nothing, coords As Object = Nothing, hoops As String = Nothing, stg As String = Nothing
        RCDesign.ColumnDesign13920(p, bars, coords, stg, p.tSteelTies, hoops)

        Dim html As String = File.ReadAllText(dir & "COLUMN C1 DESIGN IS 13920.html")
        ' The concrete carries the shear on both axes, so the ties take the 400 / 2 = 200 mm limit.
        Assert.Contains("<TD>8&Phi;@200mm C/C</TD>", html)
        ' One 8 mm bar (50.3 mm2) is less than the Ash of 155 mm2 the hoops need.
        Assert.Contains("<TD>needs next higer bar dia</TD>", html)
    End Sub

    <Fact>
    Public Sub ColumnDesignRaisesSteelUntilTheBiaxialCheckPassesAtItsOwnCapacity()
        Dim dir As String = NewDir()
        Dim p As RCDesignProperties = ColumnInputs(dir)
        ' A 300 x 400 column; the EQ cases bend it 60 kN m about both axes.
        p.Dx = mm(300)
        p.SevereColumnForces(1).MX = 60 : p.SevereColumnForces(1).MZ = 60
        p.SevereColumnForces(2).FY = 1100 : p.SevereColumnForces(2).MX = 60 : p.SevereColumnForces(2).MZ = 60
        Dim bars As Object = Nothing, coords As Object = Nothing, hoops As String = Nothing, stg As String = Nothing
        RCDesign.ColumnDesign13920(p, bars, coords, stg, p.tSteelTies, hoops)

        ' 20 bars of 12 (1.88 %) give Puz 2,026,800 N and a biaxial factor of 1.022 under 1100 kN,
        ' so the steel goes up to 2.39 %.
        Assert.Equal("4-16&Phi;+20-12&Phi;", stg)
        ' On the way 4-20 + 8-16 is tried: its layers 91 mm deep hold two bars of 16 each, 2 x 201 mm2.
        Dim html As String = File.ReadAllText(dir & "COLUMN C1 DESIGN IS 13920.html")
        Assert.Matches("<TD>=2\*201\*\([^<]*</TD>(<TD>[^<]*</TD>){4}<TD>Lvl= 91\|", html)
    End Sub

    <Fact>
    Public Sub ColumnDesignPlacesBarsBeyondThePerimeterInAnInnerLayer()
        Dim dir As String = NewDir()
        Dim p As RCDesignProperties = ColumnInputs(dir)
        ' A 460 x 460 column under 3200 kN.
        p.Dx = mm(460) : p.Dz = mm(460)
        p.SevereColumnForces(0).FY = 3200
        Dim bars As Object = Nothing, coords As Object = Nothing, hoops As String = Nothing, stg As String = Nothing
        RCDesign.ColumnDesign13920(p, bars, coords, stg, p.tSteelTies, hoops)

        ' 40 bars of 12; at a pitch of 25 + 12 the faces of 460 hold 36 (46 mm to the bar centres),
        ' so the last 4 go in the next layer in, whose top pair lies 2 x 46 mm deep.
        Assert.Equal("40-12&Phi;", stg)
        Dim c As Object(,) = coords
        Assert.Equal(40, c.GetLength(1))
        For i As Integer = 0 To 39
            Assert.NotNull(c(2, i))
        Next
        Assert.Equal(92.0, CDbl(c(2, 36)))
        Assert.Equal(92.0, CDbl(c(2, 37)))
    End Sub

    ' The inputs AutoCADUtil.StairCaseDesign (001) gives: a flight of 10 steps rising 1.5 m over 3 m, 1.2 m wide.
    Friend Shared Function StairInputs(ByVal dir As String) As RCDesignProperties
        Dim p As RCDesignProperties = BeamInputs(dir)
        Dim m As Func(Of Double, Length) = Function(v) ConvertLength(v, LengthUnits.m, LengthUnits.m)
        p.HtmlFileName = "1S"
        p.StartLandingLength = m(1.2) : p.EndLandingLength = m(1.2)
        p.WaistWidth = m(1.2) : p.WaistThickness = m(0.2)
        p.LF = m(3) : p.LT = m(4.5)
        p.StartSupportBeamWidth = m(0.23) : p.EndSupportBeamWidth = m(0.23)
        p.nrOfSteps = 10
        p.LiveLoad = ConvertStress(3, ForceUnits.kN, LengthUnits.m, ForceUnits.kN, LengthUnits.m)
        p.FinishLoad = ConvertStress(1, ForceUnits.kN, LengthUnits.m, ForceUnits.kN, LengthUnits.m)
        p.isLandingAtStart = True
        p.StartPoint(0) = 0 : p.StartPoint(1) = 0 : p.StartPoint(2) = 0
        p.EndPoint(0) = 0 : p.EndPoint(1) = 3 : p.EndPoint(2) = 1.5
        p.dc = mm(20) : p.bDia = mm(12)
        p.dBarDia = mm(10) : p.dBarSpacing = mm(200) : p.mBarDia = mm(12) : p.mBarSpacing = mm(200)
        p.FlightGeometry = New MyTables.FlightGeometryDataTable
        p.StepsGeometry = New MyTables.StepsGeometryDataTable
        p.SCaseMainBars = New MyTables.SCaseMainBarsDataTable
        p.SCaseDistBars = New MyTables.SCaseDistBarsDataTable
        p.Result = True
        Return p
    End Function

    <Fact>
    Public Sub StairCaseDesignFillsGeometryBarsAndReport()
        Dim dir As String = NewDir()
        Dim p As RCDesignProperties = StairInputs(dir)
        Dim main As MyTables.SCaseMainBarsDataTable = p.SCaseMainBars
        Dim dist As MyTables.SCaseDistBarsDataTable = p.SCaseDistBars
        Dim dt As Length = mm(8), brv As Length = mm(8)
        Dim mainSp As Double, distSp As Double, flag As Boolean
        RCDesign.DesignStairCaseHTML(p, main, dist, dt, mainSp, brv, distSp, flag)

        Assert.True(p.Result)
        Assert.Equal(9, p.FlightGeometry.Count)
        Assert.Equal(22, p.StepsGeometry.Count)
        For Each name As String In New String() {"Bottom Main Crank", "End Landing Crank", "Start Landing Crank", "StartLandingBotm"}
            Assert.NotEmpty(main.Select("Narration='" & name & "'"))
        Next
        Assert.True(dist.Count > 0)
        ' The main bar starts 1.2 m back under the start landing, 20 + 10/2 mm below its soffit.
        Assert.Equal(-1.175, main(0).Y, 6)
        Assert.Equal(-0.025, main(0).Z, 6)
        Assert.Equal(mainSp, p.mBarSpacing.value)
        Assert.InRange(mainSp, 50, 300)
        Assert.True(File.Exists(dir & "1S DESIGN.html"))
    End Sub

    ' The staircase report of the worked stair.
    Private Shared Function StairCaseReport() As String
        Dim dir As String = NewDir()
        Dim p As RCDesignProperties = StairInputs(dir)
        Dim dt As Length = mm(8), brv As Length = mm(8)
        Dim mainSp As Double, distSp As Double, flag As Boolean
        RCDesign.DesignStairCaseHTML(p, p.SCaseMainBars, p.SCaseDistBars, dt, mainSp, brv, distSp, flag)

        Return File.ReadAllText(dir & "1S DESIGN.html")
    End Function

    <Fact>
    Public Sub StairCaseReportShowsTheEndSupportBeamWidthInFull()
        Dim html As String = StairCaseReport()
        Assert.Contains("<TD>End Support Beam Width</TD><TD> </TD><TD>=</TD><TD>0.23</TD>", html)
    End Sub

    ' The stair spans 5.63 m between its supports; the moment diagram labels its peak at mid-span.
    <Fact>
    Public Sub StairCaseReportLabelsTheMomentPeakWhereItLies()
        Dim html As String = StairCaseReport()
        Assert.Contains("context.fillText('2.815 ',", html)
    End Sub

    ' The start/stop animation writes a whole script, closed by its end tag.
    <Fact>
    Public Sub AnimationStartStopClosesItsScript()
        Dim dir As String = NewDir()
        RCDesign.CreateHTML("A", dir)
        RCDesign.OpenHTML("A", dir)
        Call New RCDesign().ContextAnimationStartStop()
        RCDesign.CloseHTMLFile()
        Assert.EndsWith("</script>", File.ReadAllText(dir & "A.html").TrimEnd())
    End Sub

    <Fact>
    Public Sub BeamAnalysisGivesReactionsShearMomentDeflection()
        ' 10 kN/m over a 4 m pinned beam, 1 m x 0.15 m, E = 25e6 kN/m2.
        Dim loads As New List(Of LoadorForce)
        loads.Add(New LoadorForce(10, 0, 4, LoadorForce.Nature.Load, LoadorForce.LoadingPattern.UniformLoad, 2 * Math.Atan(1), LoadorForce.Variation.None, 0))
        Dim r1, r2 As Double
        Dim sf As New List(Of Double), bm As New List(Of Double), df As New List(Of Double)
        RCDesign.BeamAnalysis(4, 1, 0.15, 25000000.0, loads, RCDesign.Support.Pinned, RCDesign.Support.Pinned, r1, r2, sf, bm, df, False)

        Assert.Equal(-20, r1, 6)
        Assert.Equal(-20, r2, 6)
        Dim maxBM, maxDf As Double
        For i As Integer = 1 To bm.Count - 1 Step 2
            maxBM = Math.Max(maxBM, Math.Abs(bm(i)))
        Next
        For i As Integer = 1 To df.Count - 1 Step 2
            maxDf = Math.Max(maxDf, Math.Abs(df(i)))
        Next
        Assert.Equal(0, sf(0))
        Assert.Equal(-20, sf(1), 6)
        ' wL2/8 = 20 at mid-span (the grid points nearest are 1.95 and 2.05).
        Assert.InRange(maxBM, 19.9, 20.0001)
        ' 5wL4/384EI = 4.74 mm.
        Assert.InRange(maxDf, 0.00474 * 0.99, 0.00474 * 1.01)
    End Sub

    <Fact>
    Public Sub BeamAnalysisDeflectsABeamPinnedAtOneEndAndSimplySupportedAtTheOther()
        ' The same beam and load, pinned at the home end and simple at the far end: 4.74 mm.
        Dim loads As New List(Of LoadorForce)
        loads.Add(New LoadorForce(10, 0, 4, LoadorForce.Nature.Load, LoadorForce.LoadingPattern.UniformLoad, 2 * Math.Atan(1), LoadorForce.Variation.None, 0))
        Dim r1, r2, maxDf As Double
        Dim sf As New List(Of Double), bm As New List(Of Double), df As New List(Of Double)
        RCDesign.BeamAnalysis(4, 1, 0.15, 25000000.0, loads, RCDesign.Support.Pinned, RCDesign.Support.Simple, r1, r2, sf, bm, df, False)
        For i As Integer = 1 To df.Count - 1 Step 2
            maxDf = Math.Max(maxDf, Math.Abs(df(i)))
        Next
        Assert.InRange(maxDf, 0.00474 * 0.99, 0.00474 * 1.01)
    End Sub

    <Fact>
    Public Sub BeamAnalysisPutsTheCantileverReactionAtItsFixedFarEnd()
        ' 10 kN/m over a 4 m cantilever, free at the home end: the fixed far end takes all 40 kN
        ' and the shear starts from zero at the free end.
        Dim loads As New List(Of LoadorForce)
        loads.Add(New LoadorForce(10, 0, 4, LoadorForce.Nature.Load, LoadorForce.LoadingPattern.UniformLoad, 2 * Math.Atan(1), LoadorForce.Variation.None, 0))
        Dim r1, r2 As Double
        Dim sf As New List(Of Double), bm As New List(Of Double), df As New List(Of Double)
        RCDesign.BeamAnalysis(4, 1, 0.15, 25000000.0, loads, RCDesign.Support.Free, RCDesign.Support.Fixed, r1, r2, sf, bm, df, False)

        Assert.Equal(0, r1, 6)
        Assert.Equal(-40, r2, 6)
        Assert.Equal(0, sf(1), 6)
    End Sub

    <Fact>
    Public Sub BeamAnalysisLabelsTheCantileverMomentsAtTheirOwnPoints()
        ' 10 kN/m over a 4 m cantilever fixed at the home end, taken as 1 kN at the middle of each
        ' 0.1 m strip: wL2/2 = 80 at x = 0, and 0.1 + 0.2 + ... + 3.9 = 78 at the first strip, 0.05.
        Dim loads As New List(Of LoadorForce)
        loads.Add(New LoadorForce(10, 0, 4, LoadorForce.Nature.Load, LoadorForce.LoadingPattern.UniformLoad, 2 * Math.Atan(1), LoadorForce.Variation.None, 0))
        Dim r1, r2 As Double
        Dim sf As New List(Of Double), bm As New List(Of Double), df As New List(Of Double)
        RCDesign.BeamAnalysis(4, 1, 0.15, 25000000.0, loads, RCDesign.Support.Fixed, RCDesign.Support.Free, r1, r2, sf, bm, df, False)

        Assert.Equal(0, bm(0), 6)
        Assert.Equal(80, bm(1), 6)
        Assert.Equal(0.05, bm(2), 6)
        Assert.Equal(78, bm(3), 6)
    End Sub

    ' Analyses a pinned beam (1 m x 0.15 m, E = 25e6 kN/m2) under one load and returns the largest
    ' moment; r1 and the shear list come back for the caller's checks.
    Private Shared Function PinnedBeamMaxMoment(ByVal span As Double, ByVal load As LoadorForce, ByRef r1 As Double, ByVal sf As List(Of Double)) As Double
        Dim loads As New List(Of LoadorForce) From {load}
        Dim r2 As Double
        Dim bm As New List(Of Double), df As New List(Of Double)
        RCDesign.BeamAnalysis(span, 1, 0.15, 25000000.0, loads, RCDesign.Support.Pinned, RCDesign.Support.Pinned, r1, r2, sf, bm, df, False)
        Dim maxBM As Double
        For i As Integer = 1 To bm.Count - 1 Step 2
            maxBM = Math.Max(maxBM, Math.Abs(bm(i)))
        Next
        Return maxBM
    End Function

    <Fact>
    Public Sub BeamAnalysisAppliesALoadStartingBetweenGridPointsToItsEnd()
        ' 10 kN/m from 0.05 to 3.95 m on a 4 m pinned beam: 19.5 kN at each end, and
        ' 19.5 x 2 - 10 x 1.95^2 / 2 = 19.99 kNm at mid-span.
        Dim r1 As Double, sf As New List(Of Double)
        Dim maxBM As Double = PinnedBeamMaxMoment(4, New LoadorForce(10, 0.05, 3.9, LoadorForce.Nature.Load, LoadorForce.LoadingPattern.UniformLoad, 2 * Math.Atan(1), LoadorForce.Variation.None, 0), r1, sf)
        Assert.InRange(maxBM, 19.9, 20.0)
        Assert.Equal(0, sf(sf.Count - 1), 6)
    End Sub

    <Fact>
    Public Sub BeamAnalysisSpreadsATriangularLoadStartingInsideTheSpan()
        ' 6 m pinned beam, a load rising from 0 at 3 m to 12 kN/m at 6 m: 18 kN at 5 m, so
        ' 3 kN and 15 kN at the ends; shear is zero 1.22 m past 3 m, where M = 11.45 kNm.
        Dim r1 As Double, sf As New List(Of Double)
        Dim maxBM As Double = PinnedBeamMaxMoment(6, New LoadorForce(12, 3, 3, LoadorForce.Nature.Load, LoadorForce.LoadingPattern.TriangularLoad, 2 * Math.Atan(1), LoadorForce.Variation.Increasing, 1), r1, sf)
        Assert.Equal(-3, r1, 6)
        Assert.InRange(maxBM, 11.4, 11.46)
        Assert.Equal(0, sf(sf.Count - 1), 6)
    End Sub

    <Fact>
    Public Sub DxfWritesBoxAndStairCase()
        Dim dir As String = NewDir()
        Dim p As New RCDesignProperties
        p.outputFilePath = dir : p.DxfFileName = "box" : p.LayerName = "L1"
        p.BlockName = New String() {"BOX"}
        p.DrgObj = RCDesign.DrgObject.Box
        p.BasePoint = New Double() {0, 0, 0}
        p.Length = 2 : p.Width = 1 : p.Height = 3
        Dim ins(2, 0) As Double
        p.InsertionPoints = ins
        RCDesign.DXFCommonAlgorithms(p)
        Dim box As String = File.ReadAllText(dir & "box.dxf")
        Assert.Equal(6, p.Faces.GetLength(0))
        Assert.Equal(6, CountOf(box, "3DFACE"))
        Assert.Equal(1, CountOf(box, "INSERT"))

        Dim s As RCDesignProperties = StairInputs(dir)
        s.WriteToFile = False
        Dim dt As Length = mm(8), brv As Length = mm(8)
        Dim mainSp, distSp As Double, flag As Boolean
        RCDesign.DesignStairCaseHTML(s, s.SCaseMainBars, s.SCaseDistBars, dt, mainSp, brv, distSp, flag)
        s.DxfFileName = "stair" : s.LayerName = "L1"
        s.BlockName = New String() {"MainBars", "DistBars", "Solid"}
        s.ObjectNames = New String() {"Bottom Main Crank", "End Landing Crank", "Start Landing Crank", "StartLandingBotm"}
        s.DrgObj = RCDesign.DrgObject.StairCase
        RCDesign.DXFCommonAlgorithms(s)
        Dim stair As String = File.ReadAllText(dir & "stair.dxf")
        ' One polyline per named main bar and per distribution bar row, faces for the solid.
        Assert.Equal(4 + 1, CountOf(stair, "POLYLINE"))
        Assert.Equal(s.Faces.GetLength(0), CountOf(stair, "3DFACE"))
        ' Main bars at 1.2 / spacing, one insert per distribution bar row, one solid.
        Assert.Equal(Int(1.2 / (s.mBarSpacing.value / 1000)) + s.SCaseDistBars.Count + 1, CountOf(stair, "INSERT"))
        Assert.EndsWith("EOF", stair.TrimEnd())
    End Sub

    ' A tie in a 400 x 400 outline (in the stand-in drawing) runs round all four sides: after the
    ' fourth corner it comes back to the first one, at (72, 36), and goes round it again to its hook.
    <Fact>
    Public Sub TieRunsRoundAllFourSidesBeforeItsEndHook()
        Dim app As New Autodesk.AutoCAD.Interop.AcadApplication()
        Dim outline As Object = app.ActiveDocument.ModelSpace.AddLightWeightPolyline(New Double() {0, 0, 400, 0, 400, 400, 0, 400})
        outline.Closed = True
        RCDesign.DrawTiesToPolygonalColumns3DMade2D(outline, 8, 10, 135)
        Dim tie As Double() = DirectCast(app.ActiveDocument.ModelSpace.Item(1), Autodesk.AutoCAD.Interop.Common.AcadLWPolyline).Coordinates
        Assert.Equal(31, tie.Length \ 2)
        Assert.Equal(72, tie(46), 6)
        Assert.Equal(36, tie(47), 6)
    End Sub

    Private Shared Function CountOf(ByVal text As String, ByVal entity As String) As Integer
        Return text.Split(New String() {vbLf}, StringSplitOptions.None).Count(Function(l) l.Trim() = entity)
    End Function

End Class

' Wind and scheduling write their reports to D:\ (a folder "D:" in the working directory here).
Public Class FixedPathJobTests

    <Fact>
    Public Sub WindLoadAndSchedulingWriteTheirReports()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "rcd" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(dir, "D:"))
        Dim old As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = dir
        Try
            RCDesign.WindLoadCalculation()
            Dim wind As String = File.ReadAllText(Path.Combine(dir, "D:", "Wind Pressure Calculations.html"))
            Assert.Contains("<TD>Short side area</TD><TD>=12*51</TD><TD></TD><TD>=</TD><TD>612</TD>", wind)
            Assert.Contains("<TD>All wall area</TD><TD>=2 * (18+12) * 51</TD><TD></TD><TD>=</TD><TD>3060</TD>", wind)

            Scheduling.ShortestJobFirstScheduling()
            Scheduling.QScheduling()
            Scheduling.CriticalDuration()
            Dim tasks As Object(,) = Scheduling.Tasks(Scheduling.TaskGroups(), Scheduling.Units())
            Assert.Equal("Col", tasks(0, 3))
            Assert.Equal("Concrete Works", tasks(1, 3))
            Scheduling.GraphActivity()
            Dim cpm As String = File.ReadAllText(Path.Combine(dir, "D:", "CPM.html"))
            Assert.Contains("canvas", cpm)
        Finally
            Environment.CurrentDirectory = old
        End Try
    End Sub

End Class
