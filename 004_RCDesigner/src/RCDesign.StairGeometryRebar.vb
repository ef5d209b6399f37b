' Builds the side section of a stair flight from point Sp to point ep with a landing at each end,
' works out where its reinforcement runs, and includes helpers for geometry, canvas scaling and
' concrete stress values. StairGeometryWithREBAR computes each outline and bar line, then adds the
' vertices as rows to RC's FlightGeometry, StepsGeometry, SCaseDistBars and SCaseMainBars tables.
' When RC.WriteToFile is set, it also draws them on an HTML canvas whose scale
' ConavsGetScaleUniform fixes from the outline before any other drawing. Distribution bars come
' from DistributeBarsTwoPointsStairCase, which rewrites the shared Coords array on every call, so
' each call's rows must be copied out before the next call. GenerateRebarCoords works on the
' filled SCaseMainBars table and copies each main-bar vertex across the waist width into
' CoordsMain.
Imports AEC.UnitSystems

Partial Public Class RCDesign
    ''' <summary>
    ''' Works in a plane where X stays at Sp(0) or ep(0), Y runs horizontally along the flight and Z
    ''' is vertical. LF and Lt give the rise, and WST is the vertical depth subtracted for soffit
    ''' points. SLW and LW are the landing lengths behind Sp and beyond ep. dc plus half of dBar is
    ''' the cover to bar centres, and dSp is the distribution bar spacing. The results go into RC's
    ''' tables and are handed back through MainSteel and DistSteel.
    ''' </summary>
    Public Shared Sub StairGeometryWithREBAR(ByRef RC As RCDesignProperties, ByRef MainSteel As MyTables.SCaseMainBarsDataTable, ByRef DistSteel As MyTables.SCaseDistBarsDataTable, _
                                             ByVal Sp() As Double, _
                                             ByVal ep() As Double, _
                                             ByVal LF As Double, ByVal Lt As Double, _
                                             ByVal nrOfSteps As Integer, _
                                             ByVal WST As Double, _
                                             ByVal WSW As Double, _
                                             ByVal LW As Double, _
                                             ByVal SLW As Double, _
                                             ByVal dc As Double, _
                                             ByVal dSp As Double, _
                                             ByVal dBar As Double, _
                                             ByVal StSupBeamD As Double, _
                                             ByVal L As Double _
                                             )
        Dim OffSet(2) As Double
        Dim p1() As Double
        Dim p2() As Double
        Dim Coords(,) As Double
        Dim P0() As Double
        Dim PEndCrank() As Double
        Dim PStartCrank() As Double
        Dim Pall() As Double
        ReDim P0(11), PEndCrank(8), PStartCrank(8), Pall(8)
        Dim Pright() As Double
        Dim p3d() As Double
        Dim p4d() As Double
        Dim TopEdgePoint() As Double
        ReDim Pright(2), p1(2), p2(2), p4d(2), p3d(2)
        Dim cA As Double
        Dim dSt As Double
        Dim dsB As Double
        Dim Bound() As Double
        Dim CoordsProcessed() As Double
        Dim StepCoords() As Double
        Dim StepOffSet As Double
        Dim StepLength As Double
        Dim alpha As Double
        Dim LSpep As Double
        Dim CoverLSpep As Double
        Dim ptDivide() As Double
        Dim NrBars As Integer
        Dim sca As Double
        Dim CNW As Double
        Dim CNH As Double
        Dim ky As Integer
        Dim CTitle As String
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim ClearNarration As Boolean

        ClearNarration = True
        ReDim Bound(2)
        ' Vertical rise of the flight. Together with LSpep, the X/Y distance from Sp to ep, it
        ' gives the run and rise of each step and the slope angle alpha.
        dSt = Lt - LF
        LSpep = GetDistTwoPs2D(Sp, ep)

        StepOffSet = LSpep / nrOfSteps
        StepLength = dSt / nrOfSteps
        alpha = System.Math.Atan(dSt / LSpep)
        ' Sloped length of the waist. For example, a run of 3.0 and a rise of 1.8 give alpha ≈
        ' 30.96° and 3.0/cos(alpha) ≈ 3.499. It is the divisor of the lap fractions used further
        ' down.
        CoverLSpep = Math.Round(LSpep / System.Math.Cos(alpha), 3)
        Dim CoverWST As Double = Math.Round(WST / System.Math.Cos(alpha), 3)
        dsB = dc + dBar / 2
        ' Vertical offset that produces a perpendicular cover of dsB on the slope. For example,
        ' dsB 0.03 at alpha 30° becomes 0.03/0.866 ≈ 0.035.
        Dim dSbInclined As Double = Math.Round((dc + dBar / 2) / System.Math.Cos(alpha), 3)
        Dim sgn As Double = 1

        ' The development length is divided by 1000 before it is compared with CoverLSpep and SLW
        ' to decide where the cranked bars stop.
        Dim ss As Length = DevelopmentLength(RC.fy, RC.bDia, RC.fck, False, RC.IsDeformedSteel, RC.inSys, RC.outSys, RC.WriteToFile)
        ss.Value = ss.Value / 1000

        ' Nine vertices, three values each, trace the closed outline: the start landing top, down
        ' its end face, along the soffit under Sp and under ep, out to the end landing edge, up,
        ' and back along the top surfaces. The last point repeats the first so the drawn polygon
        ' closes.
        Dim Coords3D(26) As Double
        '0,0,0
        Pright(0) = Sp(0)
        Pright(1) = Sp(1) - SLW
        Pright(2) = Sp(2)
        Coords3D(0) = Pright(0)
        Coords3D(1) = Pright(1)
        Coords3D(2) = Pright(2)
        RC.FlightGeometry.AddFlightGeometryRow("Start Landing top line", Coords3D(0), Coords3D(1), Coords3D(2))

        '0,0,-1
        p4d(0) = Pright(0)
        p4d(1) = Pright(1)
        p4d(2) = Pright(2) - WST
        Coords3D(3) = p4d(0)
        Coords3D(4) = p4d(1)
        Coords3D(5) = p4d(2)
        RC.FlightGeometry.AddFlightGeometryRow("Vertical Line at the start of the Start Landing", Coords3D(3), Coords3D(4), Coords3D(5))

        '0,3,-1

        p3d(0) = Sp(0)
        p3d(1) = Sp(1)
        p3d(2) = Sp(2) - WST
        Coords3D(6) = p3d(0)
        Coords3D(7) = p3d(1)
        Coords3D(8) = p3d(2)
        RC.FlightGeometry.AddFlightGeometryRow("Soffit of Start Landing", Coords3D(6), Coords3D(7), Coords3D(8))

        '0,4,-1
        p4d(0) = ep(0)
        p4d(1) = ep(1)
        p4d(2) = ep(2) - WST
        Coords3D(9) = p4d(0)
        Coords3D(10) = p4d(1)
        Coords3D(11) = p4d(2)
        ' Under ep the soffit is a plain vertical drop of WST, the same as under Sp.
        RC.FlightGeometry.AddFlightGeometryRow("Soffit Wasit slab line", Coords3D(9), Coords3D(10), Coords3D(11))
        '0,4,0
        p3d(0) = ep(0)
        p3d(1) = ep(1) + LW
        p3d(2) = ep(2) - WST
        Coords3D(12) = p3d(0)
        Coords3D(13) = p3d(1)
        Coords3D(14) = p3d(2)
        RC.FlightGeometry.AddFlightGeometryRow("End Landing Edge line", Coords3D(12), Coords3D(13), Coords3D(14))

        'project point 3 on to 0-1: point 6
        p4d(0) = ep(0)
        p4d(1) = ep(1) + LW
        p4d(2) = ep(2)
        Coords3D(15) = p4d(0)
        Coords3D(16) = p4d(1)
        Coords3D(17) = p4d(2)
        RC.FlightGeometry.AddFlightGeometryRow("End landing Bottom line", Coords3D(15), Coords3D(16), Coords3D(17))

        '0,4,1
        Coords3D(18) = ep(0)
        Coords3D(19) = ep(1)
        Coords3D(20) = ep(2)
        RC.FlightGeometry.AddFlightGeometryRow("End landing top line", Coords3D(18), Coords3D(19), Coords3D(20))

        '0,3,1
        Coords3D(21) = Sp(0)
        Coords3D(22) = Sp(1)
        Coords3D(23) = Sp(2)
        RC.FlightGeometry.AddFlightGeometryRow("Waist Top line", Coords3D(21), Coords3D(22), Coords3D(23))

        '0,0,1
        Coords3D(24) = Pright(0)
        Coords3D(25) = Pright(1)
        Coords3D(26) = Pright(2)
        RC.FlightGeometry.AddFlightGeometryRow("Closing Start Landing Top", Coords3D(24), Coords3D(25), Coords3D(26))

        ' Only the second and third values of each point are kept, because X is constant across
        ' the section. The resulting 2D list sizes the canvas.
        Covert3dCoordsTo2DCoords(Coords3D, CoordsProcessed)


        ' The canvas scale and origin are set once here from the outline. Bound and sca are then
        ' reused for every later drawing, so the steps and bars line up with the outline.
        If RC.WriteToFile Then
            CNW = 400
            CNH = 250
            CTitle = "Staircase Geometry"
            HTMLCanvas(CTitle, CNW, CNH, "", "", "", "")
            ConavsGetScaleUniform(Bound, sca, CNW, CNH, CoordsProcessed)
            StaircaseGeometryCanvas(Bound, sca, Coords3D, CTitle, False)
        End If

        ' Holds 6·nrOfSteps+6 values: the start point, two points per step and the closing point.
        ' For example, 2 steps give 18 values, and ky ends at 15 for the closing point.
        ReDim Preserve StepCoords(nrOfSteps * 2 * 3 + 5)
        StepCoords(0) = Sp(0)
        StepCoords(1) = Sp(1)
        StepCoords(2) = Sp(2)

        RC.StepsGeometry.AddStepsGeometryRow("Steps Start", StepCoords(0), StepCoords(1), StepCoords(2))

        ' ky is the write index. It starts after the three start values and advances by six for
        ' each step.
        ky = 3
        For j = 0 To nrOfSteps - 1

            p4d(0) = Sp(0)
            p4d(1) = Sp(1) + j * StepOffSet
            p4d(2) = Sp(2) + j * StepLength

            ' Riser: same Y as the start of the step, raised by one StepLength.
            p1(0) = Sp(0)
            p1(1) = Sp(1) + j * StepOffSet
            p1(2) = Sp(2) + (j + 1) * StepLength
            StepCoords(ky) = p1(0)
            StepCoords(ky + 1) = p1(1)
            StepCoords(ky + 2) = p1(2)
            RC.StepsGeometry.AddStepsGeometryRow("Steps Bottom", StepCoords(ky), StepCoords(ky + 1), StepCoords(ky + 2))

            ' Tread: moves forward by one StepOffSet at the new height. On the last step this
            ' reaches Sp(1)+LSpep in Y and Sp(2)+dSt in Z.
            p2(0) = Sp(0)
            p2(1) = Sp(1) + (j + 1) * StepOffSet
            p2(2) = Sp(2) + (j + 1) * StepLength
            StepCoords(ky + 3) = p2(0)
            StepCoords(ky + 4) = p2(1)
            StepCoords(ky + 5) = p2(2)
            ky = ky + 6
            RC.StepsGeometry.AddStepsGeometryRow("Steps Top", p2(0), p2(1), p2(2))
        Next

        StepCoords(ky) = ep(0)
        StepCoords(ky + 1) = ep(1)
        StepCoords(ky + 2) = ep(2)
        RC.StepsGeometry.AddStepsGeometryRow("Steps Closing", StepCoords(ky), StepCoords(ky + 1), StepCoords(ky + 2))
        If RC.WriteToFile Then StaircaseGeometryCanvas(Bound, sca, StepCoords, CTitle, False)

        '-------------------------------------------------------------------------------------
        '--------------------------- RE-BAR placing 
        '-------------------------------------------------------------------------------------

        '-------------------------------------------------------------------------------------
        'STAIR CASE SOFFIT BAR PLACING 

        p1(0) = Sp(0)
        p1(1) = Sp(1)
        p1(2) = Sp(2) - WST + dsB
        p2(0) = ep(0)
        p2(1) = ep(1) - dsB
        p2(2) = ep(2) - WST + dsB
        ' The bar count is the distance divided by the spacing, rounded, plus one; for example,
        ' 3.0/0.15 gives 21 bars. GetDistTwoPs2D ignores Z, so along the slope the count comes
        ' from the plan length.
        NrBars = (Math.Round(((GetDistTwoPs2D(p1, p2) / dSp)), 0)) + 1
        ' Each call rewrites Coords, and its points are then copied row by row into the table.
        ' That loop must run before the next call.
        DistributeBarsTwoPointsStairCase(Coords, CTitle, p1, p2, NrBars, dBar, True, False, RC.WriteToFile)
        For j = 0 To UBound(Coords, 2)
            RC.SCaseDistBars.AddSCaseDistBarsRow("Soffit", Coords(0, j), Coords(1, j), Coords(2, j))
        Next

        k = NrBars - 1
        'START LANDING BOTTOM BAR
        p4d(0) = Pright(0)
        p4d(1) = Pright(1) + dsB
        p4d(2) = Pright(2) - WST + dsB

        ' First vertex of the start landing crank bar, set in by dsB from both the landing end and
        ' the soffit.
        PStartCrank(0) = p4d(0)
        PStartCrank(1) = p4d(1)
        PStartCrank(2) = p4d(2)
        NrBars = (Math.Round(((GetDistTwoPs2D(p4d, p1) / dSp)), 0)) + 1
        DistributeBarsTwoPointsStairCase(Coords, CTitle, p4d, p1, NrBars, dBar, True, False, RC.WriteToFile)
        For j = 0 To UBound(Coords, 2)
            RC.SCaseDistBars.AddSCaseDistBarsRow("START LANDING BOTTOM BAR", Coords(0, j), Coords(1, j), Coords(2, j))
        Next
        k = k + NrBars - 1

        'START LANDING TOP BAR

        p4d(0) = Sp(0)
        p4d(1) = Sp(1)
        p4d(2) = Sp(2) - dsB
        ' Pright is overwritten here. From now on it is the covered position of the top bar, not
        ' the outline corner, and P0 and the start-side waist bar both use this new value.
        Pright(0) = Sp(0)
        Pright(1) = Sp(1) - SLW + dsB
        Pright(2) = Sp(2) - dsB
        P0(0) = Pright(0)
        P0(1) = Pright(1)
        P0(2) = Pright(2)
        NrBars = (Math.Round(((GetDistTwoPs2D(p4d, Pright) / dSp)), 0)) + 1
        ' Bars are laid from the landing end towards Sp. Because IsTop is False, each one is
        ' shifted down by dBar.
        DistributeBarsTwoPointsStairCase(Coords, CTitle, Pright, p4d, NrBars, dBar, False, False, RC.WriteToFile)
        For j = 0 To UBound(Coords, 2)
            RC.SCaseDistBars.AddSCaseDistBarsRow("START LANDING TOP BAR", Coords(0, j), Coords(1, j), Coords(2, j))
        Next
        k = k + NrBars - 1

        'WAIST TOP BAR; end point is where it intersects with the soffit line

        TopEdgePoint = GetIntersectPointTwoLines3D_Alternative(p1, p2, p4d, Pright)
        Pall(0) = Pright(0)
        Pall(1) = Pright(1)
        Pall(2) = Pright(2)
        Pall(3) = TopEdgePoint(0)
        Pall(4) = TopEdgePoint(1)
        Pall(5) = TopEdgePoint(2)
        P0(3) = TopEdgePoint(0)
        P0(4) = TopEdgePoint(1)
        P0(5) = TopEdgePoint(2)

        ' The lap fraction is the larger of the development length over the sloped waist length
        ' and 0.15. For example, 0.6/3.5 ≈ 0.171 is kept, while 0.3/3.5 ≈ 0.086 is raised to 0.15.
        Dim mFraction As Double = IIf(ss.Value / CoverLSpep > 0.15, ss.Value / CoverLSpep, 0.15)
        ' Pall ends at that fraction of the way from TopEdgePoint towards p2.
        ptDivide = GetPointDividing_TwoPoints_in_MN_Ratio3D(TopEdgePoint, p2, mFraction)
        Pall(6) = ptDivide(0)
        Pall(7) = ptDivide(1)
        Pall(8) = ptDivide(2)


        'END LANDING TOP BAR

        p4d(0) = ep(0)
        p4d(1) = ep(1)
        p4d(2) = ep(2) - dsB

        p3d(0) = ep(0)
        p3d(1) = ep(1) + LW
        p3d(2) = ep(2) - dsB

        'Where does it meet with the waist end point?
        TopEdgePoint = GetIntersectPointTwoLines3D_Alternative(p1, p2, p4d, p3d)
        ' Third vertex of P0. The fourth vertex, P0(9..11), is the end of the landing with no
        ' cover taken off in Y.
        P0(6) = TopEdgePoint(0)
        P0(7) = TopEdgePoint(1)
        P0(8) = TopEdgePoint(2)
        P0(9) = ep(0)
        P0(10) = ep(1) + LW
        P0(11) = ep(2) - dsB

        ' The end is pulled back by dsB only for the distribution bars; P0 has already taken the
        ' uncovered end.
        p3d(1) = ep(1) + LW - dsB
        NrBars = (Math.Round(((GetDistTwoPs2D(TopEdgePoint, p3d) / dSp)), 0)) + 1
        ' Because IsLastBar is True, the bar at TopEdgePoint is drawn here. Runs that pass False
        ' leave their last point undrawn.
        DistributeBarsTwoPointsStairCase(Coords, CTitle, p3d, TopEdgePoint, NrBars, dBar, False, True, RC.WriteToFile)
        For j = 0 To UBound(Coords, 2)
            RC.SCaseDistBars.AddSCaseDistBarsRow("END LANDING TOP BAR", Coords(0, j), Coords(1, j), Coords(2, j))
            i = i + 1
        Next
        k = k + NrBars

        'END LANDING BOTTOM BAR

        p3d(0) = ep(0)
        p3d(1) = ep(1) + LW
        p3d(2) = ep(2) - WST + dsB

        p4d(0) = ep(0)
        p4d(1) = ep(1)
        p4d(2) = ep(2) - WST + dsB

        ' p1→p2 now becomes a line below the waist top surface, dSbInclined below it at each end,
        ' with p2 also pulled back by dsB in Y. The waist top-face bars are placed against this
        ' line.
        p1(0) = Sp(0)
        p1(1) = Sp(1)
        p1(2) = Sp(2) - dSbInclined

        p2(0) = ep(0)
        p2(1) = ep(1) - dsB
        p2(2) = ep(2) - dSbInclined

        ' Point returned for this line and the end landing bottom bar line. It becomes the second
        ' vertex of PEndCrank.
        TopEdgePoint = GetIntersectPointTwoLines3D_Alternative(p1, p2, p4d, p3d)
        PEndCrank(0) = ep(0)
        PEndCrank(1) = ep(1) + LW
        PEndCrank(2) = ep(2) - WST + dsB

        PEndCrank(3) = TopEdgePoint(0)
        PEndCrank(4) = TopEdgePoint(1)
        PEndCrank(5) = TopEdgePoint(2)
        NrBars = (Math.Round(((GetDistTwoPs2D(TopEdgePoint, p3d) / dSp)), 0)) + 1
        DistributeBarsTwoPointsStairCase(Coords, CTitle, p3d, TopEdgePoint, NrBars, dBar, True, False, RC.WriteToFile)
        For j = 0 To UBound(Coords, 2)
            RC.SCaseDistBars.AddSCaseDistBarsRow("END LANDING BOTTOM BAR", Coords(0, j), Coords(1, j), Coords(2, j))
            i = i + 1
        Next
        k = k + NrBars - 1

        'WAIST TOP BAR ON END LANDING SIDE

        mFraction = IIf(ss.Value / CoverLSpep > 0.3, ss.Value / CoverLSpep, 0.3)
        ptDivide = GetPointDividing_TwoPoints_in_MN_Ratio3D(p2, p1, mFraction)
        PEndCrank(6) = ptDivide(0)
        PEndCrank(7) = ptDivide(1)
        PEndCrank(8) = ptDivide(2)

        ' Distribution bars fill the stretch from ptDivide to the waist-side point of the end
        ' landing crank.
        NrBars = (Math.Round(((GetDistTwoPs2D(TopEdgePoint, ptDivide) / dSp)), 0)) + 1
        DistributeBarsTwoPointsStairCase(Coords, CTitle, ptDivide, TopEdgePoint, NrBars, dBar, False, True, RC.WriteToFile)
        For j = 0 To UBound(Coords, 2)
            RC.SCaseDistBars.AddSCaseDistBarsRow("WAIST TOP BAR ON END LANDING SIDE", Coords(0, j), Coords(1, j), Coords(2, j))
            i = i + 1
        Next
        k = k + NrBars

        'WAIST TOP BAR ON START LANDING SIDE
        p4d(0) = Pright(0)
        p4d(1) = Pright(1) + dsB
        p4d(2) = Sp(2) - WST + dsB

        p3d(0) = Sp(0)
        p3d(1) = Sp(1)
        p3d(2) = Sp(2) - WST + dsB

        ' Point returned for the waist top-face line and the start landing bottom bar line.
        ' PStartCrank(0..2) already holds that bar's start vertex.
        TopEdgePoint = GetIntersectPointTwoLines3D_Alternative(p1, p2, p4d, p3d)
        PStartCrank(3) = TopEdgePoint(0)
        PStartCrank(4) = TopEdgePoint(1)
        PStartCrank(5) = TopEdgePoint(2)

        mFraction = IIf(ss.Value / CoverLSpep > 0.3, ss.Value / CoverLSpep, 0.3)
        ' Measured from p1 towards p2, that is, forward from the start landing.
        ptDivide = GetPointDividing_TwoPoints_in_MN_Ratio3D(p1, p2, mFraction)
        PStartCrank(6) = ptDivide(0)
        PStartCrank(7) = ptDivide(1)
        PStartCrank(8) = ptDivide(2)

        NrBars = (Math.Round(((GetDistTwoPs2D(TopEdgePoint, ptDivide) / dSp)), 0)) + 1
        DistributeBarsTwoPointsStairCase(Coords, CTitle, ptDivide, TopEdgePoint, NrBars, dBar, False, False, RC.WriteToFile)
        For j = 0 To UBound(Coords, 2)
            RC.SCaseDistBars.AddSCaseDistBarsRow("WAIST TOP BAR ON START LANDING SIDE", Coords(0, j), Coords(1, j), Coords(2, j))
            i = i + 1
        Next
        k = k + NrBars - 1
        mFraction = IIf(ss.Value / SLW > 0.15, ss.Value / SLW, 0.15)
        ptDivide = GetPointDividing_TwoPoints_in_MN_Ratio3D(p3d, p4d, mFraction)

        If RC.WriteToFile Then
            StaircaseGeometryCanvas(Bound, sca, P0, CTitle, False)
            StaircaseGeometryCanvas(Bound, sca, PEndCrank, CTitle, False)
            StaircaseGeometryCanvas(Bound, sca, PStartCrank, CTitle, False)
            StaircaseGeometryCanvas(Bound, sca, Pall, CTitle, False)
        End If

        ' Each main bar is stored as one row per vertex, and every row of a bar shares its
        ' narration. P0 gives four rows and each of the other bars gives three.
        For j = 0 To UBound(P0) Step 3
            RC.SCaseMainBars.AddSCaseMainBarsRow("Bottom Main Crank", P0(j), P0(j + 1), P0(j + 2))
        Next
        For j = 0 To UBound(PEndCrank) Step 3
            RC.SCaseMainBars.AddSCaseMainBarsRow("End Landing Crank", PEndCrank(j), PEndCrank(j + 1), PEndCrank(j + 2))
        Next
        For j = 0 To UBound(PStartCrank) Step 3
            RC.SCaseMainBars.AddSCaseMainBarsRow("Start Landing Crank", PStartCrank(j), PStartCrank(j + 1), PStartCrank(j + 2))
        Next
        For j = 0 To UBound(Pall) Step 3
            RC.SCaseMainBars.AddSCaseMainBarsRow("StartLandingBotm", Pall(j), Pall(j + 1), Pall(j + 2))
        Next

        ' The ByRef outputs are set to RC's tables, which received all the rows added above.
        MainSteel = RC.SCaseMainBars
        DistSteel = RC.SCaseDistBars
    End Sub

    ''' <summary>
    ''' Returns the point at Fraction along p1→p2. Since n = 1 - m, the divisor m + n is 1, so the
    ''' result is p1 + Fraction·(p2 - p1). A Fraction of 0 gives p1 and 1 gives p2; 0.2 on
    ''' (0,0,0)-(10,0,5) gives (2,0,1). Values outside 0..1 extend past the ends.
    ''' </summary>
    Public Shared Function GetPointDividing_TwoPoints_in_MN_Ratio3D(ByVal p1() As Double, ByVal p2() As Double, ByVal Fraction As Double) As Double()
        Dim m As Double = Fraction
        Dim n As Double = 1 - m
        Dim mn(2) As Double
        mn(0) = ((m * p2(0)) + (n * p1(0))) / (m + n)
        mn(1) = ((m * p2(1)) + (n * p1(1))) / (m + n)
        mn(2) = ((m * p2(2)) + (n * p1(2))) / (m + n)
        Return mn
    End Function

    ''' <summary>
    ''' Uses only indices 0 and 1, so two points that differ only in height are at distance 0.
    ''' </summary>
    Public Shared Function GetDistTwoPs2D(ByVal p1() As Double, ByVal p2() As Double) As Double
        Return Math.Sqrt(Math.Pow((p1(0) - p2(0)), 2) + Math.Pow((p1(1) - p2(1)), 2))
    End Function

    ''' <summary>
    ''' Fills Coords (3 rows × nr columns) with nr evenly spaced points from Sp1 to ep1. Each
    ''' point's Z is moved by dBar, up when IsTop is set and down otherwise. When WriteToFIle is
    ''' set, points are drawn as circles of diameter |dBar| on canvas CN.
    ''' </summary>
    Public Shared Sub DistributeBarsTwoPointsStairCase(ByRef Coords(,) As Double, ByVal CN As String, ByVal Sp1() As Double, _
                                          ByVal ep1() As Double, ByVal nr As Integer, _
                                          ByVal dBar As Double, ByVal IsTop As Boolean, ByVal IsLastBar As Boolean, ByVal WriteToFIle As Boolean)
        Dim pt() As Double
        Dim pTemp(2) As Double
        ReDim pt(2)
        ' At least two points are used so that nr - 1 is never zero; the first and last points are
        ' then the two ends.
        If nr < 2 Then nr = 2
        For i = 0 To nr - 1
            ' ReDim Preserve to column i shrinks any longer array left from an earlier call at i =
            ' 0 and grows it one column at a time, so afterwards UBound(Coords, 2) is exactly nr -
            ' 1.
            ReDim Preserve Coords(2, i)
            ' Linear interpolation by i/(nr-1); for example, nr 3 gives fractions 0, 0.5 and 1.
            pTemp(0) = Sp1(0) - ((Sp1(0) - ep1(0)) * (i / (nr - 1)))
            pTemp(1) = Sp1(1) - ((Sp1(1) - ep1(1)) * (i / (nr - 1)))
            Coords(0, i) = pTemp(0)
            Coords(1, i) = pTemp(1)
            If IsTop = False Then
                pTemp(2) = Sp1(2) - ((Sp1(2) - ep1(2)) * (i / (nr - 1))) - dBar
            Else
                pTemp(2) = Sp1(2) - ((Sp1(2) - ep1(2)) * (i / (nr - 1))) + dBar
            End If
            Coords(2, i) = pTemp(2)
            ' The last point is always stored in Coords but is drawn only when IsLastBar is True.
            If i <> nr - 1 Then
                If WriteToFIle Then
                    HTMLArc(CN, pTemp, Math.Abs(dBar) / 2, 0, 2 * Math.PI, True, 1, True, "blue")
                End If
            ElseIf IsLastBar = True Then
                If WriteToFIle Then
                    HTMLArc(CN, pTemp, Math.Abs(dBar) / 2, 0, 2 * Math.PI, True, 1, True, "blue")
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Drops the first value of every triple and keeps the second and third as a 2D pair, so 27
    ''' values (9 points) become 18. The input length must be a multiple of 3.
    ''' </summary>
    Public Shared Sub Covert3dCoordsTo2DCoords(ByVal Coords3D() As Double, ByRef Coords2D() As Double)
        Dim p As Integer
        Dim D As Integer
        ' (26+1)·2/3 - 1 = 17, which is the upper bound for 18 elements.
        ReDim Coords2D((UBound(Coords3D, 1) + 1) * 2 / 3 - 1)
        p = 0
        For D = 0 To UBound(Coords3D, 1) Step 3
            Coords2D(p) = Coords3D(D + 1)
            Coords2D(p + 1) = Coords3D(D + 2)
            p = p + 2
        Next
    End Sub
    ''' <summary>
    ''' Picks one uniform scale DSF so that the coordinate extents fit the canvas with 10 units to
    ''' spare. It also sets O to the scaled offsets used as the drawing origin.
    ''' </summary>
    Public Shared Sub ConavsGetScaleUniform(ByVal O() As Double, ByRef DSF As Double, ByVal CNW As Double, ByVal CNH As Double, ByVal Coords() As Double)
        Dim Scy As Double
        Dim XMax As Double = MaxOrdinate(Coords, True)
        Dim YMax As Double
        Dim XMin As Double = MinOrdinate(Coords, True)
        YMax = MaxOrdinate(Coords, False)
        Dim YMin As Double = MinOrdinate(Coords, False)

        Scy = (CNH - 10) / (YMax - YMin)

        DSF = (CNW - 10) / (XMax - XMin)

        ' The smaller factor wins. For example, ranges of 6 and 3 on a 400×250 canvas give 65 and
        ' 80, so 65 is used for both axes. A zero range makes its own factor infinite, so the
        ' other factor is chosen.
        DSF = IIf(DSF < Scy, DSF, Scy)
        ' O(1) comes from YMax and O(0) from XMin, each as the absolute value of the scaled
        ' ordinate.
        O(1) = System.Math.Abs(YMax * DSF)
        O(0) = System.Math.Abs(XMin * DSF)
    End Sub

    ''' <summary>
    ''' Copies each main-bar vertex across the waist width along X into CoordsMain, symmetric about
    ''' the original X.
    ''' </summary>
    Public Shared Sub GenerateRebarCoords(ByRef RC As RCDesignProperties)

        Dim MainSteel As MyTables.SCaseMainBarsDataTable = RC.SCaseMainBars
        ' The spacing value is divided by 1000 before it is used as an X offset.
        Dim mBarSpacing As Double = RC.mBarSpacing.Value / 1000
        Dim c As MyTables.SCaseMainBarsRow
        Dim Coords As MyTables.CoordsMainDataTable = RC.CoordsMain
        Dim WaistWidth As Double = RC.WaistWidth.Value
        Dim j As Integer

        'Fill in the waist side of the slab first:

        For Each c In MainSteel
            ' The count per side is Int(WaistWidth/2/spacing). For example, width 1.2 and spacing
            ' 0.15 give 4, so j = 0..3 writes the original plus three pairs: 7 rows from X-0.45 to
            ' X+0.45. If the count is 0, the vertex adds no rows at all.
            For j = 0 To Int(WaistWidth / 2 / mBarSpacing) - 1
                If j = 0 Then
                    Coords.AddCoordsMainRow(c.Narration, c.X, c.Y, c.Z)
                Else
                    Coords.AddCoordsMainRow(c.Narration, c.X - (j * mBarSpacing), c.Y, c.Z)
                    Coords.AddCoordsMainRow(c.Narration, c.X + (j * mBarSpacing), c.Y, c.Z)
                End If
            Next

        Next
    End Sub

    ''' <summary>
    ''' Converts fck to kgf and cm if needed and takes 0.28·√fck rounded to one decimal, capped at
    ''' 1.9. The result is multiplied by 1.6 for deformed steel and by 1.25 for bars in compression,
    ''' and is always labelled kgf and cm.
    ''' </summary>
    Public Shared Function TaBeeDee(ByVal fck As Stress, ByVal UsingFormula As Boolean, ByVal IsDeformedSteel As Boolean, ByVal IsBarInCompression As Boolean, ByVal inSys As UnitSystem, ByVal outSys As UnitSystem) As Stress
        '^^taud
        Dim tabd As New Stress
        Dim fu As ForceUnits
        Dim lu As LengthUnits
        If fck.UnitForce = ForceUnits.Kgf And fck.UnitLength = LengthUnits.cm Then
            ' For example, fck 200 gives √200 ≈ 14.14 and 0.28·14.14 ≈ 3.96, which rounds to 4.0
            ' and is capped at 1.9. For a deformed bar in compression this becomes 1.9·1.6·1.25 =
            ' 3.8.
            tabd.Value = IIf(Math.Round(0.28 * Math.Sqrt(fck.Value), 1) > 1.9, 1.9, Math.Round(0.28 * Math.Sqrt(fck.Value), 1))
        Else
            fu = fck.UnitForce
            lu = fck.UnitLength
            ' Reassigning fck here changes only this method's parameter, not the caller's
            ' variable.
            fck = ConvertStress(fck.Value, fu, lu, ForceUnits.Kgf, LengthUnits.cm, inSys, outSys)
            tabd.Value = IIf(Math.Round(0.28 * Math.Sqrt(fck.Value), 1) > 1.9, 1.9, Math.Round(0.28 * Math.Sqrt(fck.Value), 1))
            fck = ConvertStress(fck.Value, ForceUnits.Kgf, LengthUnits.cm, fu, lu, inSys, outSys)
        End If

        If IsDeformedSteel = True Then tabd.Value = tabd.Value * 1.6
        If IsBarInCompression Then tabd.Value = tabd.Value * 1.25

        tabd.UnitForce = ForceUnits.Kgf
        tabd.UnitLength = LengthUnits.cm

        Return tabd


    End Function

    ''' <summary>
    ''' Computes 0.7·√fck.Value straight from the stored value without converting fck's units, then
    ''' passes it through ConvertStress from kgf/cm to kgf/cm with the given unit systems. For
    ''' example, fck 25 gives 3.5, and the reported row rounds it to three places.
    ''' </summary>
    Public Shared Function effCeeAar(ByVal fck As Stress, ByVal inSys As UnitSystem, ByVal outSys As UnitSystem, ByVal WriteToFile As Boolean) As Stress
        'fcr = modulus of rupture of the concrete
        Dim fcr As New Stress
        fcr.Value = 0.7 * Math.Sqrt(fck.Value)
        fcr = ConvertStress(fcr.Value, ForceUnits.Kgf, LengthUnits.cm, ForceUnits.Kgf, LengthUnits.cm, inSys, outSys)
        If WriteToFile Then WriteHtmlRow("Modulus of rupture concrete", "= 0.7 * Sqrt(" & fck.Value & ")", "fcr", Math.Round(fcr.Value, 3), fcr.UnitString, "0.7 * Sqrt(fck.Value)")
        Return fcr

    End Function

    ''' <summary>
    ''' Works one of two ways: the formula 0.63·√fck capped at 4 (fck 25 gives 3.15), or a lookup on
    ''' fck values 15 to 40 in steps of 5.
    ''' </summary>
    Public Shared Function TaCeeMax(ByVal fck As Stress, ByVal UsingFormula As Boolean, ByVal inSys As UnitSystem, ByVal outSys As UnitSystem) As Stress
        'as per IS 456-2000, Table 20, Page 73
        Dim CC(5, 1) As Double
        Dim taCMax As New Stress
        Dim i As Integer
        If UsingFormula Then
            '^^taCmax = maximum shear stress in concrete, see above 
            taCMax.Value = IIf((0.63 * Math.Sqrt(fck.Value)) < 4, (0.63 * Math.Sqrt(fck.Value)), 4)
            taCMax = ConvertStress(taCMax.Value, ForceUnits.Kgf, LengthUnits.cm, ForceUnits.Kgf, LengthUnits.cm, inSys, outSys)
        Else

            CC(0, 0) = 15
            CC(1, 0) = 20
            CC(2, 0) = 25
            CC(3, 0) = 30
            CC(4, 0) = 35
            CC(5, 0) = 40

            CC(0, 1) = 2.5
            CC(1, 1) = 2.8
            CC(2, 1) = 3.1
            CC(3, 1) = 3.5
            CC(4, 1) = 3.7
            CC(5, 1) = 4


            ' The loop checks i - 1 = 0..4. Any fck of 40 or more returns 4; otherwise only an
            ' exact match to 15, 20, 25, 30 or 35 sets a value. Any other fck leaves taCMax.Value
            ' as the new Stress holds it.
            For i = 1 To 5
                If fck.Value >= 40 Then
                    taCMax.Value = CC(5, 1)
                    Exit For
                End If

                If fck.Value = CC(i - 1, 0) Then
                    taCMax.Value = CC(i - 1, 1)
                    Exit For
                End If
            Next

        End If

        Return taCMax

    End Function

    ''' <summary>
    ''' Computes beeta = 0.8·fck/(6.89·pt), rounded to three places and floored at 1. The stress is
    ''' then 0.85·√(0.8·fck)·(√(1+5·beeta) - 1)/(6·beeta).
    ''' </summary>
    Public Shared Function TaCee(ByVal fck As Stress, ByVal pt As Double, ByVal WriteToFile As Boolean, ByVal ForSlab As Boolean, ByVal inSys As UnitSystem, ByVal outSys As UnitSystem) As Stress
        '^^taC = shear stress in concrete (t Cee)
        ' IS 456-2000, Table 19, Page 72
        Dim beeta As Double = Math.Round(0.8 * fck.Value / (6.89 * pt), 3)

        Dim mD As New Length
        mD.Value = 125

        Dim taC As New Stress

        ' For example, fck 20 and pt 0.5 give beeta ≈ 4.644 and √24.22 ≈ 4.921, so the stress is
        ' 3.4·3.921/27.866 ≈ 0.478. pt must be positive, since at 0 beeta becomes infinite.
        If beeta < 1.0 Then beeta = 1.0
        taC.Value = 0.85 * Math.Sqrt(0.8 * fck.Value) * (Math.Sqrt(1 + 5 * beeta) - 1) / (6 * beeta)
        taC = ConvertStress(taC.Value, ForceUnits.Kgf, LengthUnits.cm, ForceUnits.Kgf, LengthUnits.cm, inSys, outSys)
        ' The rows are written before the slab factor is applied, so when ForSlab is set the
        ' report shows the unfactored value.
        If WriteToFile Then
            WriteHtmlRow("Given % of steel", "", "&rho;", pt, "%", "Read &tau;c from Table 19 of IS 456")
            WriteHtmlRow("beeta Constant", "= 0.8 * " & fck.Value & "/ (6.89 * " & Math.Round(pt, 3) & ")", "beeta", beeta, "Constant", "8 * fck / (6.89 * pt) ")
            WriteHtmlRow("Shear strength of concrete", "=(0.85 * Sqrt(0.8 *" & fck.Value & ")* (Sqrt(1 + 5 *" & beeta & ") - 1)) / (6 * " & beeta & ")", "tc", Math.Round(taC.Value, 3), taC.UnitString, "0.85 * Sqrt(0.8 * fck * (Sqrt(1 + 5 * beeta) - 1)) / (6 * beeta)")
        End If
        If ForSlab Then
            ' In the slab case the stress is multiplied by TaaCeeK evaluated for mD, whose value
            ' was set to 125 above.
            taC.Value = (taC.Value * TaaCeeK(mD).Value)
        End If

        Return taC

    End Function

End Class
