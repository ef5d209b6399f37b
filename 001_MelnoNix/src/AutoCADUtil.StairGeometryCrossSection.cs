/*
 * Builds the concrete cross section of one stair flight in AutoCAD from a single line row, two
 * levels and a three-value offset. Both branches run the same fixed sequence, mirrored along the y
 * axis: the outline, ten risers and treads, the distribution-bar runs, then four crank point
 * lists. Each crank is found by intersecting bar lines that sit a fixed distance in from the
 * concrete faces. The scratch points PointA, PointB, P1, Q1 and Q2 are reused and overwritten step
 * after step, so later steps read values that earlier steps left behind, and the order of
 * statements matters. Results leave through the block and model space, through AddTable and
 * AddDataToTable, or through BarBendingScheduleOutputs, depending on reportMode.
 */
using System;
using System.Collections.Generic;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {
        /// <summary>
        /// Draws one staircase flight as a block, plus a right-view outline, main bar polyline and
        /// four crank shapes in model space. It then either fills a cutting-list table (CAD2D) or
        /// sends the bar shapes and counts to the bar bending schedule (BBS). Any exception goes
        /// to the caller, and whatever entities were already added stay.
        /// </summary>
        public void StairGeometryCrossSection(BuildingDBase.StairCaseRow drCurFlight, double[] UCS, bool isLandingAtStart, double LF, double LT, AutoCADUtil.ReportMode reportMode)
        {
            try
            {
                // Supplies the distance, line-intersection and 3D-to-2D helpers used below. A
                // fresh instance is made on each call.
                RebarStairCaseDesign clsRebarStaircase = new RebarStairCaseDesign();
                // Both option tables are read from row 0. An empty General or StairCaseSpec table
                // throws here, and the outer catch passes it to the caller.
                DBOptions.GeneralRow drGeneral = (DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];
                DBOptions.StairCaseSpecRow drStairCaseSpec = (DBOptions.StairCaseSpecRow)ProESTMDI.ME.dsReBarOptions.StairCaseSpec.Rows[0];
                // LsDia, LdBarStr and LdBondStr feed only the lintersect formula further down and
                // nothing else in this method.
                double LsDia = drGeneral.LdDia;
                double LdBarStr = drGeneral.LdBarStr;
                double LdBondStr = drGeneral.LdBondStr;
                double Height = 0;
                double slopeAngle = 0;
                double lcos = 0;
                double D = 0;
                // Crank point buffers. The bottom crank holds four 3D points (12 doubles) and each
                // landing crank holds three (9 doubles). The arrays ending in 2 are filled only
                // when isLandingAtStart is true, and those ending in 1 only otherwise. Each buffer
                // is filled in the order its points run along the bar.
                double[] pBottomCrank2 = new double[12];
                double[] pEndLandingCrank2 = new double[9];
                double[] pStartLandingCrank2 = new double[9];
                double[] pStartLandingAdditional2 = new double[9];
                double[] pBottomCrank1 = new double[12];
                double[] pEndLandingCrank1 = new double[9];
                double[] pStartLandingCrank1 = new double[9];
                double[] pStartLandingAdditional1 = new double[9];
                // DistCount sums the distribution-bar points over every run in the branch, and it
                // is the count the BBS row for distribution bars reports.
                int DistCount = 0;
                double lintersect = 0, lpol = 0, distbardeath = 0, dDivN = 0, lDiv1 = 0;
                int i = 0;
                // Each helper call replaces intersectionpoint and dHeightCoords. Their elements
                // are written into a crank buffer before the next call replaces them, so the
                // buffer assignments must stay between the calls.
                double[] intersectionpoint = null;
                double[] dHeightCoords = null;
                // All of these start at zero. blockInsertionPoint is never written, so the block
                // is created with its base point at the origin.
                double[] PointA = new double[3], Q1 = new double[3], Q2 = new double[3], P1 = new double[3], PointB = new double[3], blockInsertionPoint = new double[3];
                double dDivM = 0, L = 0;

                // LF1 and LF2 are the flight's start and end points from the line row. The code
                // writes the level and the offset into the arrays these properties return.
                double[] LF1 = drCurFlight.LINERow.StartPoint;
                double[] LF2 = drCurFlight.LINERow.EndPoint;

                // The row's z value is replaced, not added to: the start takes level LF and the
                // end takes level LT, and the offset is applied afterwards.
                LF1[2] = LF;
                LF2[2] = LT;

                // UCS is added with its components rotated: x gets UCS[2], y gets UCS[0] and z
                // gets UCS[1]. For example, UCS = {1, 2, 3}, a start point at (10, 20) and LF =
                // 0.5 give LF1 = (13, 21, 2.5).
                LF1[0] = UCS[2] + LF1[0];
                LF1[1] = UCS[0] + LF1[1];
                LF1[2] = UCS[1] + LF1[2];

                LF2[0] = UCS[2] + LF2[0];
                LF2[1] = UCS[0] + LF2[1];
                LF2[2] = UCS[1] + LF2[2];

                // Row values are used as they stand. Only DC and the two diameters from
                // StairCaseSpec are divided by 1000 here, and the report strings multiply
                // lMainSpac and the main diameter by 1000.
                double fFlightWidth = drCurFlight.LW;
                double lWallMinusW = drCurFlight.WSW;
                double lWidth = drCurFlight.WST;
                double lMainRun = drCurFlight.FW;
                // Dividing by 1000 brings these values to the same scale as the other lengths. For
                // example, a MainBarDia of 12 becomes 0.012.
                double ldc = drStairCaseSpec.DC / 1000;
                double DistBarDia = Convert.ToDouble(drStairCaseSpec.DistBarDia);
                DistBarDia = DistBarDia / 1000;
                double DiaBarMain = Convert.ToDouble(drStairCaseSpec.MainBarDia);
                DiaBarMain = DiaBarMain / 1000;
                double lSpac = drCurFlight.Space;
                double lMainSpac = drCurFlight.MainSpac;
                // steps is fixed at 10, so every flight is drawn with ten risers and ten treads,
                // whatever its length or rise. The main polyline buffer below therefore always
                // holds 22 points.
                int steps = 10;
                int DistrubutionpointCountStairCase = 0;
                int NoOfMainBars = 0;
                string s1 = "";
                // D is the distance between the adjusted end points, taken after both z values are
                // set. L and dDivM split D and Height into ten equal parts. For example, Height =
                // 1.5 and D = 3.0 give L = 0.3, dDivM = 0.15 and slopeAngle = atan(0.5), about
                // 0.4636 radians.
                Height = LT - LF;
                D = clsRebarStaircase.GetDistTwoPs(LF1, LF2);
                L = D / steps;
                dDivM = Height / steps;
                slopeAngle = Math.Atan(Height / D);

                // lcos is D divided by the cosine of the slope, rounded to three places. With the
                // numbers above, 3.0 / 0.8944 gives 3.354. It is used only as the divisor that
                // turns lintersect into distbardeath.
                lcos = Math.Round(D / Math.Cos(slopeAngle), 3);
                // dDivN is the distance of a bar line from a concrete face: ldc plus half the
                // distribution bar diameter, so ldc = 0.025 and a 0.010 bar give 0.030. lDiv1 is
                // the same distance measured vertically from a face sloping at slopeAngle: 0.030 /
                // 0.8944 = 0.034. This keeps a line parallel to the flight's top at a square
                // distance of dDivN.
                dDivN = ldc + DistBarDia / 2;
                lDiv1 = Math.Round((ldc + DistBarDia / 2) / Math.Cos(slopeAngle), 3);
                // lpol is fixed at 1 and acts as a scale factor. It multiplies lintersect and sets
                // the table and label offsets and the text height.
                lpol = 1;
                // lintersect comes from the General options, rounded to a whole number and divided
                // by 1000. For example, LdDia = 12, LdBarStr = 415 and LdBondStr = 1.2 give 12 ×
                // 0.87 × 415 / 4 / 1.92 = 564.1, which rounds to 564, so lintersect = 0.564.
                lintersect = lpol * Math.Round((LsDia * 0.87 * LdBarStr) / 4 / (1.6 * LdBondStr), 0) / 1000;
                // Convert.ToInt32 rounds to the nearest integer, with halves going to the even
                // one: 1.2 / 0.15 gives 8 main bars, and 1.25 / 0.5 = 2.5 gives 2. A zero spacing
                // makes the quotient infinite or NaN, so Convert throws; the empty catch swallows
                // it and NoOfMainBars stays 0, and every crank row then reports zero bars.
                try
                {
                    NoOfMainBars = Convert.ToInt32(lMainRun / lMainSpac);
                }
                catch { }
                // The diameter and spacing are turned back into millimetre strings for the bar
                // mark "#" + dia + "@" + spacing. For example, 0.012 and 0.15 give "#12@150".
                string strdiaforreport = Convert.ToString(DiaBarMain * 1000);
                string strspacingforreport = Convert.ToString(lMainSpac * 1000);
                // The report step of whichever branch runs is the only place these are set:
                // AddTable creates oTable in CAD2D mode, and the distribution shape is built for
                // BBS.
                AcadTable oTable = null;
                double[] PointPerDanglerForDistributionOnly = null;
                double[] dtTableDetails = null;
                // The two branches mirror each other. Here the lower landing extends lMainRun in
                // +y from LF1, the steps climb toward -y, and the upper landing extends
                // fFlightWidth further in -y; the else branch flips those signs. The block name
                // suffix and the "(FLIGHT@2)" label tell this branch's output apart.
                if (isLandingAtStart)
                {
                    s1 = drCurFlight.FDRow.FN + "Flight 2";
                    // The outline, steps and bar lines below go into this block definition. Every
                    // polyline is added straight to model space instead.
                    AcadBlock curblock = Program.objACAD.ActiveDocument.Blocks.Add(blockInsertionPoint, s1);
                    AcadLine oLine = null;
                    AcadLine oLine1 = null;
                    // Drawing the basic shape of the Staircase
                    AcadEntity[] allobjects = new AcadEntity[8];
                    // The outline is nine 3D points, and the first and last are both PointA, so
                    // the list is closed. In order: lower landing end, its underside, the
                    // underside at LF1, the underside at LF2, the upper landing's underside end,
                    // its top end, LF2, LF1 and PointA again.
                    double[] StaircaseObjectsCoord = new double[27];
                    // First line

                    PointA[0] = LF1[0];
                    // PointA is the far end of the lower landing, lMainRun from LF1 in +y at the
                    // start level.
                    PointA[1] = LF1[1] + lMainRun;
                    PointA[2] = LF1[2];
                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(PointA, LF1);
                        allobjects[0] = oLine;
                    }
                    StaircaseObjectsCoord[0] = PointA[0];
                    StaircaseObjectsCoord[1] = PointA[1];
                    StaircaseObjectsCoord[2] = PointA[2];
                    // Second line

                    P1[0] = PointA[0];
                    P1[1] = PointA[1];
                    // Every underside point lies lWidth below the top point above it. Here the
                    // landing end drops from PointA's level.
                    P1[2] = PointA[2] - lWidth;

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(PointA, P1);
                        allobjects[1] = oLine;
                    }
                    StaircaseObjectsCoord[3] = P1[0];
                    StaircaseObjectsCoord[4] = P1[1];
                    StaircaseObjectsCoord[5] = P1[2];

                    // Third line

                    PointB[0] = LF1[0];
                    PointB[1] = LF1[1];
                    PointB[2] = LF1[2] - lWidth;

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(P1, PointB);
                        allobjects[2] = oLine;
                    }
                    StaircaseObjectsCoord[6] = PointB[0];
                    StaircaseObjectsCoord[7] = PointB[1];
                    StaircaseObjectsCoord[8] = PointB[2];

                    // Fourth line

                    P1[0] = LF2[0];
                    // The underside under LF2 is the fourth outline point. The next two points
                    // carry the upper landing out by fFlightWidth in -y, first along its underside
                    // and then up to its top.
                    P1[1] = LF2[1];
                    P1[2] = LF2[2] - lWidth;

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(PointB, P1);
                        allobjects[3] = oLine;
                    }
                    StaircaseObjectsCoord[9] = P1[0];
                    StaircaseObjectsCoord[10] = P1[1];
                    StaircaseObjectsCoord[11] = P1[2];

                    PointB[0] = LF2[0];
                    PointB[1] = LF2[1] - fFlightWidth;
                    PointB[2] = LF2[2] - lWidth;

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(PointB, P1);
                        allobjects[4] = oLine;
                    }
                    StaircaseObjectsCoord[12] = PointB[0];
                    StaircaseObjectsCoord[13] = PointB[1];
                    StaircaseObjectsCoord[14] = PointB[2];

                    // Fifth line
                    P1[0] = LF2[0];
                    P1[1] = LF2[1] - fFlightWidth;
                    P1[2] = LF2[2];

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(PointB, P1);
                        allobjects[5] = oLine;
                    }
                    StaircaseObjectsCoord[15] = P1[0];
                    StaircaseObjectsCoord[16] = P1[1];
                    StaircaseObjectsCoord[17] = P1[2];

                    // Sixth line
                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(P1, LF2);
                        allobjects[6] = oLine;
                    }

                    StaircaseObjectsCoord[18] = LF2[0];
                    StaircaseObjectsCoord[19] = LF2[1];
                    StaircaseObjectsCoord[20] = LF2[2];

                    // Seventh Line

                    StaircaseObjectsCoord[21] = LF1[0];
                    StaircaseObjectsCoord[22] = LF1[1];
                    StaircaseObjectsCoord[23] = LF1[2];

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(LF1, PointA);
                        allobjects[7] = oLine;
                    }

                    StaircaseObjectsCoord[24] = PointA[0];
                    StaircaseObjectsCoord[25] = PointA[1];
                    StaircaseObjectsCoord[26] = PointA[2];
                    if (reportMode == ReportMode.CAD2D)
                    {
                        AcadLWPolyline LwPo1 = null;

                        // StaircaseGeometryRightView fills a buffer of the same length from the 3D
                        // outline. The result becomes a lightweight polyline in model space, in
                        // CAD2D mode only.
                        double[] pRightView = new double[StaircaseObjectsCoord.Length];
                        StaircaseGeometryRightView(StaircaseObjectsCoord, ref pRightView);

                        LwPo1 = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(pRightView);
                    }

                    double[] DrawingCoordinates1 = null;
                    clsRebarStaircase.Covert3dCoordsTo2DCoords(StaircaseObjectsCoord, ref DrawingCoordinates1);

                    double[] pMainBarsPointsPerDangler = null;
                    // Buffer for the step profile: LF1, then two points per step (the riser top
                    // and the tread end), then LF2. That is 3 + 10 × 6 + 3 = 66 doubles. count1 is
                    // the next free index; it grows by six per step and ends at 63, where LF2
                    // goes.
                    Array.Resize(ref pMainBarsPointsPerDangler, steps * 2 * 3 + 6);
                    int count1 = 0;
                    pMainBarsPointsPerDangler[0] = LF1[0];
                    pMainBarsPointsPerDangler[1] = LF1[1];
                    pMainBarsPointsPerDangler[2] = LF1[2];
                    count1 = 3;
                    // Step i rises at y1 - i·L from z1 + i·dDivM to z1 + (i+1)·dDivM, then treads
                    // to y1 - (i+1)·L. With L = 0.3 and dDivM = 0.15, step 0 goes from (y1, z1) up
                    // to z1 + 0.15 and across to y1 - 0.3. The last tread ends at y1 - 3.0, z1 +
                    // 1.5, which meets LF2 when LF2 lies D from LF1 along -y at the same x.
                    for (i = 0; i <= steps - 1; i++)
                    {
                        P1[0] = LF1[0];
                        P1[1] = LF1[1] - i * L;
                        P1[2] = LF1[2] + i * dDivM;

                        Q1[0] = LF1[0];
                        Q1[1] = LF1[1] - i * L;
                        Q1[2] = LF1[2] + (i + 1) * dDivM;

                        if (reportMode == ReportMode.CAD2D)
                        {
                            oLine = curblock.AddLine(P1, Q1);
                        }

                        // Only riser tops and tread ends are stored. Each riser bottom equals the
                        // previous tread end (or LF1 for the first step), so storing it would
                        // repeat a point.
                        pMainBarsPointsPerDangler[count1] = Q1[0];
                        pMainBarsPointsPerDangler[count1 + 1] = Q1[1];
                        pMainBarsPointsPerDangler[count1 + 2] = Q1[2];

                        Q2[0] = LF1[0];
                        Q2[1] = LF1[1] - (i + 1) * L;
                        Q2[2] = LF1[2] + (i + 1) * dDivM;

                        if (reportMode == ReportMode.CAD2D)
                        {
                            oLine = curblock.AddLine(Q1, Q2);
                        }

                        pMainBarsPointsPerDangler[count1 + 3] = Q2[0];
                        pMainBarsPointsPerDangler[count1 + 4] = Q2[1];
                        pMainBarsPointsPerDangler[count1 + 5] = Q2[2];
                        count1 = count1 + 6;
                    }
                    // LF2 is appended after the last tread end. When the flight runs straight
                    // along -y, both name the same spot, so the last two vertices coincide.
                    pMainBarsPointsPerDangler[count1] = LF2[0];
                    pMainBarsPointsPerDangler[count1 + 1] = LF2[1];
                    pMainBarsPointsPerDangler[count1 + 2] = LF2[2];
                    double[] PointPerDanglerIn3dMain = new double[pMainBarsPointsPerDangler.Length];
                    StaircaseGeometryRightView(pMainBarsPointsPerDangler, ref PointPerDanglerIn3dMain);

                    AcadLWPolyline MainLWPolyline = null;
                    // Unlike the outline polyline, this magenta polyline with a 0.20 mm lineweight
                    // is added to model space whatever the report mode.
                    MainLWPolyline = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(PointPerDanglerIn3dMain);
                    MainLWPolyline.color = ACAD_COLOR.acMagenta;
                    MainLWPolyline.Lineweight = ACAD_LWEIGHT.acLnWt020;

                    // END - Drawing the main bars

                    // BEGIN - Distribution Bars.

                    // First Distributon Bars along the flight

                    Q1[0] = LF1[0];
                    // Q1→Q2 is the bar line along the flight's underside, dDivN above the soffit,
                    // and Q2's y is shifted by dDivN from LF2's. Q1 and Q2 stay unchanged until
                    // the top bar line reuses them, so the next two intersections both meet this
                    // line.
                    Q1[1] = LF1[1];
                    Q1[2] = LF1[2] - lWidth + dDivN;

                    Q2[0] = LF2[0];
                    Q2[1] = LF2[1] - dDivN;
                    Q2[2] = LF2[2] - lWidth + dDivN;

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine1 = curblock.AddLine(Q1, Q2);
                    }

                    // Number of bars along a run is its length over the spacing, rounded, plus one
                    // for the end. For example, 1.0 / 0.15 = 6.67 rounds to 7, giving 8 points.
                    // Math.Round uses banker's rounding at .5, and a zero lSpac makes the division
                    // infinite so Convert.ToInt32 throws, through the outer catch, to the caller.
                    DistrubutionpointCountStairCase = Convert.ToInt32(Math.Round(clsRebarStaircase.GetDistTwoPs(Q1, Q2) / lSpac, 0) + 1);
                    // The distribute call gets the block and runs in every report mode. It takes
                    // the run ends, the point count, the bar diameter and two flags.
                    DistributeBarsTwoPointsStairCase(Q1, Q2, DistrubutionpointCountStairCase, DistBarDia, true, false, curblock);

                    // A run whose call passes true as the last flag adds its full point count to
                    // DistCount; every other run adds one less. This run adds count - 1.
                    int DistributionBarCount1 = DistrubutionpointCountStairCase - 1;
                    DistCount = DistrubutionpointCountStairCase - 1;

                    // P1 is dDivN in from the lower landing's end and dDivN above its underside,
                    // so P1→Q1 is the landing's bottom bar line. P1 is also kept as the first
                    // vertex of the start-landing crank.
                    P1[0] = PointA[0];
                    P1[1] = PointA[1] - dDivN;
                    P1[2] = PointA[2] - lWidth + dDivN;

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(P1, Q1);
                    }

                    pStartLandingCrank2[0] = P1[0];
                    pStartLandingCrank2[1] = P1[1];
                    pStartLandingCrank2[2] = P1[2];

                    // For example, a 0.9 run at lSpac 0.3 gives 3 + 1 = 4 points, and 3 of them go
                    // to DistCount.
                    DistrubutionpointCountStairCase = Convert.ToInt32(Math.Round(clsRebarStaircase.GetDistTwoPs(P1, Q1) / lSpac, 0) + 1);
                    DistributeBarsTwoPointsStairCase(P1, Q1, DistrubutionpointCountStairCase, DistBarDia, true, false, curblock);

                    int DistributionBarCount2 = DistrubutionpointCountStairCase - 1;
                    DistCount = DistCount + DistrubutionpointCountStairCase - 1;

                    //Vertical Line for the Landing Level

                    P1[0] = LF1[0];
                    // P1 and PointA now mark the lower landing's top bar, dDivN below its top.
                    // PointA is overwritten here, and the start-landing crank later builds on this
                    // new value, not the outline end.
                    P1[1] = LF1[1];
                    P1[2] = LF1[2] - dDivN;

                    PointA[0] = LF1[0];
                    PointA[1] = LF1[1] + lMainRun - dDivN;
                    PointA[2] = LF1[2] - dDivN;

                    // The bottom crank starts at this end of the landing's top bar.
                    pBottomCrank2[0] = PointA[0];
                    pBottomCrank2[1] = PointA[1];
                    pBottomCrank2[2] = PointA[2];

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(P1, PointA);
                    }

                    DistrubutionpointCountStairCase = Convert.ToInt32(Math.Round(clsRebarStaircase.GetDistTwoPs(P1, PointA) / lSpac, 0) + 1);
                    DistributeBarsTwoPointsStairCase(PointA, P1, DistrubutionpointCountStairCase, DistBarDia, false, false, curblock);
                    DistributionBarCount1 = DistributionBarCount1 + DistrubutionpointCountStairCase - 1;
                    int DistributionBarCount3 = DistrubutionpointCountStairCase - 1 + 2;
                    DistCount = DistCount + DistrubutionpointCountStairCase - 1;

                    // Intersecting the underside bar line Q1→Q2 with the landing's top bar line
                    // P1→PointA gives the kink where the bottom crank leaves the landing top and
                    // runs along the flight. The same point is the second vertex of both the
                    // bottom crank and the start-landing additional bar.
                    intersectionpoint = clsRebarStaircase.GetIntersectPointTwoLines3D_Alternative(Q1, Q2, P1, PointA);
                    pStartLandingAdditional2[0] = PointA[0];
                    pStartLandingAdditional2[1] = PointA[1];
                    pStartLandingAdditional2[2] = PointA[2];
                    pStartLandingAdditional2[3] = intersectionpoint[0];
                    pStartLandingAdditional2[4] = intersectionpoint[1];
                    pStartLandingAdditional2[5] = intersectionpoint[2];

                    pBottomCrank2[3] = intersectionpoint[0];
                    pBottomCrank2[4] = intersectionpoint[1];
                    pBottomCrank2[5] = intersectionpoint[2];

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(intersectionpoint, P1);
                    }

                    // distbardeath is lintersect as a ratio of the sloped length lcos, with a
                    // floor of 0.15. With lintersect 0.564 and lcos 3.354, the ratio 0.168 is
                    // kept. A lintersect of 0.4 gives 0.119, so 0.15 is used instead.
                    if ((lintersect / lcos) > 0.15)
                    {
                        distbardeath = lintersect / lcos;
                    }
                    else
                    {
                        distbardeath = 0.15;
                    }

                    // The helper derives the additional bar's third vertex from intersectionpoint,
                    // Q2 and distbardeath.
                    dHeightCoords = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(intersectionpoint, Q2, distbardeath);
                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(intersectionpoint, dHeightCoords);
                        // acByBlock makes this leg take its colour from the block reference it is
                        // shown through.
                        oLine.color = ACAD_COLOR.acByBlock;
                    }

                    pStartLandingAdditional2[6] = dHeightCoords[0];
                    pStartLandingAdditional2[7] = dHeightCoords[1];
                    pStartLandingAdditional2[8] = dHeightCoords[2];

                    // P1→PointB lies dDivN below LF2's level. It serves only as the level line
                    // that the underside bar is intersected with, so its direction along y does
                    // not change the intersection.
                    P1[0] = LF2[0];
                    P1[1] = LF2[1];
                    P1[2] = LF2[2] - dDivN;

                    PointB[0] = LF2[0];
                    PointB[1] = LF2[1] + fFlightWidth;
                    PointB[2] = LF2[2] - dDivN;
                    intersectionpoint = clsRebarStaircase.GetIntersectPointTwoLines3D_Alternative(Q1, Q2, P1, PointB);

                    // Bottom crank vertices three and four: where the underside bar reaches the
                    // upper top-bar level, then the upper landing's far end at that same level.
                    pBottomCrank2[6] = intersectionpoint[0];
                    pBottomCrank2[7] = intersectionpoint[1];
                    pBottomCrank2[8] = intersectionpoint[2];
                    pBottomCrank2[9] = LF2[0];
                    pBottomCrank2[10] = LF2[1] - fFlightWidth;
                    pBottomCrank2[11] = LF2[2] - dDivN;

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(Q2, intersectionpoint);
                    }

                    // Only y changes: PointB moves to dDivN inside the upper landing's end, so
                    // this run follows the upper top bar.
                    PointB[1] = LF2[1] - fFlightWidth + dDivN;
                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(intersectionpoint, PointB);
                    }
                    DistrubutionpointCountStairCase = Convert.ToInt32(Math.Round(clsRebarStaircase.GetDistTwoPs(intersectionpoint, PointB) / lSpac, 0) + 1);
                    DistributionBarCount1 = DistributionBarCount1 + DistrubutionpointCountStairCase;
                    DistributeBarsTwoPointsStairCase(PointB, intersectionpoint, DistrubutionpointCountStairCase, DistBarDia, false, true, curblock);
                    DistCount = DistCount + DistrubutionpointCountStairCase;

                    // End-landing crank: PointB→P1 is the upper landing's underside bar line.
                    // Q1→Q2 becomes the flight's top bar line, lDiv1 below the top at both ends,
                    // and it stays that way for every intersection that follows.
                    PointB[0] = LF2[0];
                    PointB[1] = LF2[1] - fFlightWidth;
                    PointB[2] = LF2[2] - lWidth + dDivN;

                    P1[0] = LF2[0];
                    P1[1] = LF2[1];
                    P1[2] = LF2[2] - lWidth + dDivN;

                    Q1[0] = LF1[0];
                    Q1[1] = LF1[1];
                    Q1[2] = LF1[2] - lDiv1;

                    Q2[0] = LF2[0];
                    Q2[1] = LF2[1] + dDivN;
                    Q2[2] = LF2[2] - lDiv1;

                    intersectionpoint = clsRebarStaircase.GetIntersectPointTwoLines3D_Alternative(Q1, Q2, P1, PointB);

                    // The first vertex is the far end of the upper landing's underside bar. The
                    // second is where that line meets the top bar.
                    pEndLandingCrank2[0] = LF2[0];
                    pEndLandingCrank2[1] = LF2[1] - fFlightWidth;
                    pEndLandingCrank2[2] = LF2[2] - lWidth + dDivN;
                    pEndLandingCrank2[3] = intersectionpoint[0];
                    pEndLandingCrank2[4] = intersectionpoint[1];
                    pEndLandingCrank2[5] = intersectionpoint[2];

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(P1, PointB);
                    }

                    DistrubutionpointCountStairCase = Convert.ToInt32(Math.Round(clsRebarStaircase.GetDistTwoPs(intersectionpoint, PointB) / lSpac, 0) + 1);
                    DistributeBarsTwoPointsStairCase(PointB, intersectionpoint, DistrubutionpointCountStairCase, DistBarDia, true, false, curblock);
                    int DistributionBarCount4 = DistrubutionpointCountStairCase - 1;
                    DistCount = DistCount + DistrubutionpointCountStairCase - 1;

                    // Same ratio, with a floor of 0.3 for the landing cranks. With the running
                    // numbers, 0.168 is below 0.3, so distbardeath becomes 0.3.
                    if ((lintersect / lcos) > 0.3)
                    {
                        distbardeath = lintersect / lcos;
                    }
                    else
                    {
                        distbardeath = 0.3;
                    }
                    // Here the helper gets Q2 then Q1; the start-landing crank below passes them
                    // as Q1 then Q2.
                    dHeightCoords = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(Q2, Q1, distbardeath);

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(intersectionpoint, dHeightCoords);
                        oLine.color = ACAD_COLOR.acByBlock;
                    }

                    pEndLandingCrank2[6] = dHeightCoords[0];
                    pEndLandingCrank2[7] = dHeightCoords[1];
                    pEndLandingCrank2[8] = dHeightCoords[2];

                    DistrubutionpointCountStairCase = Convert.ToInt32(Math.Round(clsRebarStaircase.GetDistTwoPs(intersectionpoint, dHeightCoords) / lSpac, 0) + 1);
                    // This run passes true as the last flag, so its full count goes to both
                    // DistributionBarCount4 and DistCount.
                    DistributeBarsTwoPointsStairCase(dHeightCoords, intersectionpoint, DistrubutionpointCountStairCase, DistBarDia, false, true, curblock);
                    DistributionBarCount4 = DistributionBarCount4 + DistrubutionpointCountStairCase;
                    DistCount = DistCount + DistrubutionpointCountStairCase;

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(intersectionpoint, P1);
                    }

                    // P1 returns to y1 + lMainRun, because PointA was moved dDivN inward and dDivN
                    // is added back. PointB sits at LF1, and both lie dDivN above the landing
                    // underside.
                    P1[0] = PointA[0];
                    P1[1] = PointA[1] + dDivN;
                    P1[2] = LF1[2] - lWidth + dDivN;

                    PointB[0] = LF1[0];
                    PointB[1] = LF1[1];
                    PointB[2] = LF1[2] - lWidth + dDivN;

                    intersectionpoint = clsRebarStaircase.GetIntersectPointTwoLines3D_Alternative(Q1, Q2, P1, PointB);

                    // The top bar line meets the lower landing underside here. This becomes the
                    // middle vertex of the start-landing crank, whose first vertex was stored
                    // earlier.
                    pStartLandingCrank2[3] = intersectionpoint[0];
                    pStartLandingCrank2[4] = intersectionpoint[1];
                    pStartLandingCrank2[5] = intersectionpoint[2];

                    if ((lintersect / lcos) > 0.3)
                    {
                        distbardeath = lintersect / lcos;
                    }
                    else
                    {
                        distbardeath = 0.3;
                    }
                    dHeightCoords = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(Q1, Q2, distbardeath);

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(intersectionpoint, dHeightCoords);
                        oLine.color = ACAD_COLOR.acByBlock;
                    }

                    pStartLandingCrank2[6] = dHeightCoords[0];
                    pStartLandingCrank2[7] = dHeightCoords[1];
                    pStartLandingCrank2[8] = dHeightCoords[2];

                    DistrubutionpointCountStairCase = Convert.ToInt32(Math.Round(clsRebarStaircase.GetDistTwoPs(intersectionpoint, dHeightCoords) / lSpac, 0) + 1);
                    DistributeBarsTwoPointsStairCase(dHeightCoords, intersectionpoint, DistrubutionpointCountStairCase, DistBarDia, false, false, curblock);
                    DistributionBarCount2 = DistributionBarCount2 + DistrubutionpointCountStairCase - 1;
                    DistCount = DistCount + DistrubutionpointCountStairCase - 1;
                    PointPerDanglerForDistributionOnly = null;
                    // The distribution bar shape for the schedule is a straight run between two 2D
                    // points, (0, 0) and (lWallMinusW - 2·ldc, 0). For example, WSW = 1.2 and ldc
                    // = 0.025 give 1.15. This branch builds it only in BBS mode.
                    if (reportMode == ReportMode.BBS)
                    {
                        List<double> DistEntities = new List<double>();
                        DistEntities.Add(0);
                        DistEntities.Add(0);
                        DistEntities.Add(lWallMinusW - 2 * ldc);
                        DistEntities.Add(0);
                        PointPerDanglerForDistributionOnly = DistEntities.ToArray();
                    }
                    // The last leg uses lMainRun as the divisor, with a floor of 0.15; with
                    // lintersect 0.564 and lMainRun 1.2, the ratio 0.47 is kept. The point is only
                    // drawn in CAD2D mode and goes into no crank buffer.
                    if ((lintersect / lMainRun) > 0.15)
                    {
                        distbardeath = lintersect / lMainRun;
                    }
                    else
                    {
                        distbardeath = 0.15;
                    }
                    dHeightCoords = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(PointB, P1, distbardeath);
                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(intersectionpoint, dHeightCoords);
                        oLine.color = ACAD_COLOR.acByBlock;

                        // Each crank buffer goes through StaircaseGeometryRightView, and the
                        // result becomes a model-space polyline. Copy makes a duplicate of each in
                        // place, and the copies, not the originals, are handed to AddDataToTable.
                        double[] bottomdists = new double[pBottomCrank2.Length];
                        StaircaseGeometryRightView(pBottomCrank2, ref bottomdists);
                        double[] lTOendlandingdists = new double[pEndLandingCrank2.Length];
                        StaircaseGeometryRightView(pEndLandingCrank2, ref lTOendlandingdists);
                        double[] startleveldists = new double[pStartLandingCrank2.Length];
                        StaircaseGeometryRightView(pStartLandingCrank2, ref startleveldists);
                        double[] startleveldistsadditional = new double[pStartLandingAdditional2.Length];
                        StaircaseGeometryRightView(pStartLandingAdditional2, ref startleveldistsadditional);

                        AcadLWPolyline Po1 = default(AcadLWPolyline);
                        AcadLWPolyline Po2 = default(AcadLWPolyline);
                        AcadLWPolyline Po3 = default(AcadLWPolyline);
                        AcadLWPolyline Po4 = default(AcadLWPolyline);

                        int slno = 1;
                        Po1 = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(bottomdists);
                        Po2 = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(lTOendlandingdists);
                        Po3 = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(startleveldists);
                        Po4 = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(startleveldistsadditional);

                        AcadLWPolyline Po1o = default(AcadLWPolyline);
                        AcadLWPolyline Po2o = default(AcadLWPolyline);
                        AcadLWPolyline Po3o = default(AcadLWPolyline);
                        AcadLWPolyline Po4o = default(AcadLWPolyline);

                        Po1o = (AcadLWPolyline)Po1.Copy();
                        Po2o = (AcadLWPolyline)Po2.Copy();
                        Po3o = (AcadLWPolyline)Po3.Copy();
                        Po4o = (AcadLWPolyline)Po4.Copy();

                        dtTableDetails = new double[3];
                        // The table anchor uses LF2's y and z as the drawing's x and y, moved
                        // 33·lpol toward -y and lpol/4 down. The other branch moves +3·lpol
                        // instead.
                        dtTableDetails[0] = LF2[1] - (33 * lpol);
                        dtTableDetails[1] = LF2[2] - (1 * (lpol / 4));
                        dtTableDetails[2] = 0;

                        AddTable(dtTableDetails, ref oTable, drCurFlight.FDRow.FN.ToString(), drCurFlight.GP.ToString() + "(FLIGHT@2)");
                        // Rows 2 to 5 carry the four cranks in a fixed order: bottom, end landing,
                        // start landing, then the additional bar.
                        slno = 2;
                        // The dia column is filled with the main bar diameter in millimetres,
                        // matching the label's main bar dia and spacing. Each
                        // crank is counted once per main bar.
                        AddDataToTable(oTable, "#" + strdiaforreport + "@" + strspacingforreport, "Bottom Main Crank", DiaBarMain * 1000, NoOfMainBars, slno, bottomdists, Po1o, dtTableDetails, isLandingAtStart);
                        slno = slno + 1;
                        AddDataToTable(oTable, "#" + strdiaforreport + "@" + strspacingforreport, "End Landing Crank", DiaBarMain * 1000, NoOfMainBars, slno, lTOendlandingdists, Po2o, dtTableDetails, isLandingAtStart);
                        slno = slno + 1;
                        AddDataToTable(oTable, "#" + strdiaforreport + "@" + strspacingforreport, "Start Landing Crank", DiaBarMain * 1000, NoOfMainBars, slno, startleveldists, Po3o, dtTableDetails, isLandingAtStart);
                        slno = slno + 1;
                        AddDataToTable(oTable, "#" + strdiaforreport + "@" + strspacingforreport, "Start Landing Additional", DiaBarMain * 1000, NoOfMainBars, slno, startleveldistsadditional, Po4o, dtTableDetails, isLandingAtStart);
                        slno = slno + 1;
                    }
                    else if (reportMode == ReportMode.BBS)
                    {
                        // Each crank goes through three steps before it is reported:
                        // RotateObjAbtXYZAxes2D with true for this branch,
                        // Convert3Dto2DCoordinates, and ReverseCoords into a new array of the same
                        // length. Only the first row passes the storey FN and the GP label; later
                        // rows pass empty strings.
                        RotateObjAbtXYZAxes2D(ref pBottomCrank2, true);
                        pBottomCrank2 = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(pBottomCrank2);

                        double[] DistsEntities = new double[pBottomCrank2.Length];
                        ReverseCoords(pBottomCrank2, ref DistsEntities);
                        BarBendingScheduleOutputs.BBSStairCaseBars(drCurFlight.FDRow.FN.ToString(), drCurFlight.GP.ToString() + "(FLIGHT@2)", "#" + strdiaforreport + "@" + strspacingforreport,
                            "Bottom Main Crank", DiaBarMain * 1000, NoOfMainBars, DistsEntities, 1);

                        RotateObjAbtXYZAxes2D(ref pEndLandingCrank2, true);
                        pEndLandingCrank2 = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(pEndLandingCrank2);

                        double[] DistsEntities2 = new double[pEndLandingCrank2.Length];
                        ReverseCoords(pEndLandingCrank2, ref DistsEntities2);
                        BarBendingScheduleOutputs.BBSStairCaseBars("", "", "#" + strdiaforreport + "@" + strspacingforreport,
                            "End Landing Crank", DiaBarMain * 1000, NoOfMainBars, DistsEntities2, 1);

                        RotateObjAbtXYZAxes2D(ref pStartLandingCrank2, true);
                        pStartLandingCrank2 = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(pStartLandingCrank2);

                        double[] DistsEntities3 = new double[pStartLandingCrank2.Length];
                        ReverseCoords(pStartLandingCrank2, ref DistsEntities3);
                        BarBendingScheduleOutputs.BBSStairCaseBars("", "", "#" + strdiaforreport + "@" + strspacingforreport,
                            "Start Landing Crank", DiaBarMain * 1000, NoOfMainBars, DistsEntities3, 1);

                        RotateObjAbtXYZAxes2D(ref pStartLandingAdditional2, true);
                        pStartLandingAdditional2 = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(pStartLandingAdditional2);

                        double[] DistsEntities4 = new double[pStartLandingAdditional2.Length];
                        ReverseCoords(pStartLandingAdditional2, ref DistsEntities4);
                        BarBendingScheduleOutputs.BBSStairCaseBars("", "", "#" + strdiaforreport + "@" + strspacingforreport,
                            "Start Landing Additional", DiaBarMain * 1000, NoOfMainBars, DistsEntities4, 1);

                        // Distribution bars are reported with the DistBarDia diameter in
                        // millimetres and the accumulated DistCount.
                        BarBendingScheduleOutputs.BBSStairCaseBars("", "", "",
                            "Distribution Bars", DistBarDia * 1000, DistCount, PointPerDanglerForDistributionOnly, 1);
                    }
                }
                else
                {
                    // Only this branch writes a storey label. It goes at LF1's y - 8·lpol and z -
                    // lpol/4 as the drawing's x and y, at height lpol/2 (0.5 with lpol = 1).
                    if (reportMode == ReportMode.CAD2D)
                    {
                        AcadModelSpace modelspace = Program.objACAD.ActiveDocument.ModelSpace;
                        string Storey = "Storey: " + drCurFlight.FDRow.FN;
                        double[] text = new double[3];
                        text[0] = (LF1[1] - 8 * lpol);
                        text[1] = (LF1[2] - (lpol / 4));
                        AcadText Storeytext;
                        Storeytext = modelspace.AddText(Storey, text, lpol / 2);
                        Storeytext.color = ACAD_COLOR.acWhite;
                    }
                    AcadLine oLine = null;
                    AcadLine oLine1 = null;
                    // Drawing the basic shape of the Staircase
                    AcadEntity[] StaircaseObjects = new AcadEntity[8];
                    // Block naming follows the other branch but uses "Flight1", with no space.
                    s1 = drCurFlight.FDRow.FN + "Flight1";
                    AcadBlock curblock = Program.objACAD.ActiveDocument.Blocks.Add(blockInsertionPoint, s1);
                    double[] StaircaseObjectsCoord = new double[27];
                    // First line

                    PointA[0] = LF1[0];
                    // Mirror of the other branch: the lower landing runs lMainRun in -y from LF1,
                    // so PointA is at y1 - lMainRun.
                    PointA[1] = LF1[1] - lMainRun;
                    PointA[2] = LF1[2];
                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(PointA, LF1);
                        StaircaseObjects[0] = oLine;
                    }

                    StaircaseObjectsCoord[0] = PointA[0];
                    StaircaseObjectsCoord[1] = PointA[1];
                    StaircaseObjectsCoord[2] = PointA[2];

                    // Second line

                    P1[0] = PointA[0];
                    P1[1] = PointA[1];
                    P1[2] = PointA[2] - lWidth;

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(PointA, P1);
                        StaircaseObjects[1] = oLine;
                    }

                    StaircaseObjectsCoord[3] = P1[0];
                    StaircaseObjectsCoord[4] = P1[1];
                    StaircaseObjectsCoord[5] = P1[2];

                    // Third line

                    PointB[0] = LF1[0];
                    PointB[1] = LF1[1];
                    PointB[2] = LF1[2] - lWidth;

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(P1, PointB);
                        StaircaseObjects[2] = oLine;
                    }
                    StaircaseObjectsCoord[6] = PointB[0];
                    StaircaseObjectsCoord[7] = PointB[1];
                    StaircaseObjectsCoord[8] = PointB[2];

                    // Fourth line

                    P1[0] = LF2[0];
                    P1[1] = LF2[1];
                    P1[2] = LF2[2] - lWidth;

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(PointB, P1);
                        StaircaseObjects[3] = oLine;
                    }
                    StaircaseObjectsCoord[9] = P1[0];
                    StaircaseObjectsCoord[10] = P1[1];
                    StaircaseObjectsCoord[11] = P1[2];

                    PointB[0] = LF2[0];
                    // The upper landing extends fFlightWidth beyond LF2 in +y, the opposite
                    // direction to the other branch.
                    PointB[1] = LF2[1] + fFlightWidth;
                    PointB[2] = LF2[2] - lWidth;
                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(PointB, P1);
                        StaircaseObjects[4] = oLine;
                    }

                    StaircaseObjectsCoord[12] = PointB[0];
                    StaircaseObjectsCoord[13] = PointB[1];
                    StaircaseObjectsCoord[14] = PointB[2];

                    // Fifth line

                    P1[0] = LF2[0];
                    P1[1] = LF2[1] + fFlightWidth;
                    P1[2] = LF2[2];

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(PointB, P1);
                        StaircaseObjects[5] = oLine;
                    }

                    StaircaseObjectsCoord[15] = P1[0];
                    StaircaseObjectsCoord[16] = P1[1];
                    StaircaseObjectsCoord[17] = P1[2];

                    // Sixth line
                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(P1, LF2);
                        StaircaseObjects[6] = oLine;
                    }

                    StaircaseObjectsCoord[18] = LF2[0];
                    StaircaseObjectsCoord[19] = LF2[1];
                    StaircaseObjectsCoord[20] = LF2[2];

                    // Seventh Line

                    StaircaseObjectsCoord[21] = LF1[0];
                    StaircaseObjectsCoord[22] = LF1[1];
                    StaircaseObjectsCoord[23] = LF1[2];

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(LF1, PointA);
                        StaircaseObjects[7] = oLine;
                    }

                    StaircaseObjectsCoord[24] = PointA[0];
                    StaircaseObjectsCoord[25] = PointA[1];
                    StaircaseObjectsCoord[26] = PointA[2];
                    // Outline right-view polyline, CAD2D mode only, as in the other branch.
                    if (reportMode == ReportMode.CAD2D)
                    {
                        AcadLWPolyline LwPo = null;

                        double[] pRightView = new double[StaircaseObjectsCoord.Length];
                        StaircaseGeometryRightView(StaircaseObjectsCoord, ref pRightView);

                        LwPo = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(pRightView);
                    }
                    double[] DrawingCoordinates = null;
                    clsRebarStaircase.Covert3dCoordsTo2DCoords(StaircaseObjectsCoord, ref DrawingCoordinates);

                    double[] pMainBarsPointsPerDangler = null;
                    // Same 66-double layout as the other branch; count2 ends at 63 for LF2.
                    Array.Resize(ref pMainBarsPointsPerDangler, steps * 2 * 3 + 6);
                    int count2 = 0;
                    pMainBarsPointsPerDangler[0] = LF1[0];
                    pMainBarsPointsPerDangler[1] = LF1[1];
                    pMainBarsPointsPerDangler[2] = LF1[2];
                    count2 = 3;
                    // Steps climb toward +y: step i rises at y1 + i·L and treads to y1 + (i+1)·L.
                    // With D = 2.5 and Height = 1.75, L = 0.25 and dDivM = 0.175. The third step
                    // (i = 2) rises at y1 + 0.5 from z1 + 0.35 to z1 + 0.525 and treads to y1 +
                    // 0.75.
                    for (i = 0; i <= steps - 1; i++)
                    {
                        // First Line

                        P1[0] = LF1[0];
                        P1[1] = LF1[1] + i * L;
                        P1[2] = LF1[2] + i * dDivM;

                        Q1[0] = LF1[0];
                        Q1[1] = LF1[1] + i * L;
                        Q1[2] = LF1[2] + (i + 1) * dDivM;

                        if (reportMode == ReportMode.CAD2D)
                        {
                            oLine = curblock.AddLine(P1, Q1);
                        }

                        pMainBarsPointsPerDangler[count2] = Q1[0];
                        pMainBarsPointsPerDangler[count2 + 1] = Q1[1];
                        pMainBarsPointsPerDangler[count2 + 2] = Q1[2];

                        // Second Line

                        Q2[0] = LF1[0];
                        Q2[1] = LF1[1] + (i + 1) * L;
                        Q2[2] = LF1[2] + (i + 1) * dDivM;

                        if (reportMode == ReportMode.CAD2D)
                        {
                            oLine = curblock.AddLine(Q1, Q2);
                        }

                        pMainBarsPointsPerDangler[count2 + 3] = Q2[0];
                        pMainBarsPointsPerDangler[count2 + 4] = Q2[1];
                        pMainBarsPointsPerDangler[count2 + 5] = Q2[2];
                        count2 = count2 + 6;
                    }
                    pMainBarsPointsPerDangler[count2] = LF2[0];
                    pMainBarsPointsPerDangler[count2 + 1] = LF2[1];
                    pMainBarsPointsPerDangler[count2 + 2] = LF2[2];

                    double[] PointPerDanglerIn3dMain = new double[pMainBarsPointsPerDangler.Length];
                    StaircaseGeometryRightView(pMainBarsPointsPerDangler, ref PointPerDanglerIn3dMain);

                    AcadLWPolyline MainLWPolyline = null;
                    MainLWPolyline = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(PointPerDanglerIn3dMain);
                    MainLWPolyline.color = ACAD_COLOR.acMagenta;
                    MainLWPolyline.Lineweight = ACAD_LWEIGHT.acLnWt020;

                    // END - Drawing the main bars

                    // BEGIN - Distribution Bars.

                    // First Distributon Bars along the flight

                    Q1[0] = LF1[0];
                    // Same underside bar line as the other branch. Q2's y is still LF2.y - dDivN,
                    // with the same sign as there.
                    Q1[1] = LF1[1];
                    Q1[2] = LF1[2] - lWidth + dDivN;

                    Q2[0] = LF2[0];
                    Q2[1] = LF2[1] - dDivN;
                    Q2[2] = LF2[2] - lWidth + dDivN;

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine1 = curblock.AddLine(Q1, Q2);
                    }

                    // Here each count is stored before the distribute call rather than after it.
                    // The values reaching DistributionBarCount1 and DistCount are the same.
                    DistrubutionpointCountStairCase = Convert.ToInt32(Math.Round(clsRebarStaircase.GetDistTwoPs(Q1, Q2) / lSpac, 0) + 1);
                    int DistributionBarCount1 = DistrubutionpointCountStairCase - 1;
                    DistributeBarsTwoPointsStairCase(Q1, Q2, DistrubutionpointCountStairCase, DistBarDia, true, false, curblock);
                    DistCount = DistrubutionpointCountStairCase - 1;

                    // P1 sits dDivN inside PointA, toward LF1 (+y here), and dDivN above the
                    // landing underside. It starts the start-landing crank.
                    P1[0] = PointA[0];
                    P1[1] = PointA[1] + dDivN;
                    P1[2] = PointA[2] - lWidth + dDivN;

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(P1, Q1);
                    }

                    pStartLandingCrank1[0] = P1[0];
                    pStartLandingCrank1[1] = P1[1];
                    pStartLandingCrank1[2] = P1[2];

                    DistrubutionpointCountStairCase = Convert.ToInt32(Math.Round(clsRebarStaircase.GetDistTwoPs(P1, Q1) / lSpac, 0) + 1);
                    int DistributionBarCount2 = DistrubutionpointCountStairCase - 1;
                    DistributeBarsTwoPointsStairCase(P1, Q1, DistrubutionpointCountStairCase, DistBarDia, true, false, curblock);
                    DistCount = DistCount + DistrubutionpointCountStairCase - 1;

                    //Vertical Line for the Landing Level

                    P1[0] = LF1[0];
                    P1[1] = LF1[1];
                    P1[2] = LF1[2] - dDivN;

                    // PointA moves to the lower landing's top bar, dDivN below the top and dDivN
                    // in from its far end. The start-landing crank further down uses this new
                    // value.
                    PointA[0] = LF1[0];
                    PointA[1] = LF1[1] - lMainRun + dDivN;
                    PointA[2] = LF1[2] - dDivN;

                    pBottomCrank1[0] = PointA[0];
                    pBottomCrank1[1] = PointA[1];
                    pBottomCrank1[2] = PointA[2];

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(P1, PointA);
                    }
                    DistrubutionpointCountStairCase = Convert.ToInt32(Math.Round(clsRebarStaircase.GetDistTwoPs(P1, PointA) / lSpac, 0) + 1);
                    DistributionBarCount1 = DistributionBarCount1 + DistrubutionpointCountStairCase - 1;
                    int DistributionBarCount3 = DistrubutionpointCountStairCase - 1 + 2;
                    DistributeBarsTwoPointsStairCase(PointA, P1, DistrubutionpointCountStairCase, DistBarDia, false, false, curblock);
                    DistCount = DistCount + DistrubutionpointCountStairCase - 1;

                    // The underside bar meets the landing's top bar here. This point is the second
                    // vertex of both the bottom crank and the additional bar.
                    intersectionpoint = clsRebarStaircase.GetIntersectPointTwoLines3D_Alternative(Q1, Q2, P1, PointA);

                    pStartLandingAdditional1[0] = PointA[0];
                    pStartLandingAdditional1[1] = PointA[1];
                    pStartLandingAdditional1[2] = PointA[2];
                    pStartLandingAdditional1[3] = intersectionpoint[0];
                    pStartLandingAdditional1[4] = intersectionpoint[1];
                    pStartLandingAdditional1[5] = intersectionpoint[2];

                    pBottomCrank1[3] = intersectionpoint[0];
                    pBottomCrank1[4] = intersectionpoint[1];
                    pBottomCrank1[5] = intersectionpoint[2];

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(intersectionpoint, P1);
                    }

                    // For example, D = 2.5 and Height = 1.25 give lcos = 2.795. A lintersect of
                    // 0.45 then gives 0.161, which is above the 0.15 floor, so 0.161 is used.
                    if ((lintersect / lcos) > 0.15)
                    {
                        distbardeath = lintersect / lcos;
                    }
                    else
                    {
                        distbardeath = 0.15;
                    }

                    dHeightCoords = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(intersectionpoint, Q2, distbardeath);
                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(intersectionpoint, dHeightCoords);
                        oLine.color = ACAD_COLOR.acByBlock;
                    }

                    pStartLandingAdditional1[6] = dHeightCoords[0];
                    pStartLandingAdditional1[7] = dHeightCoords[1];
                    pStartLandingAdditional1[8] = dHeightCoords[2];

                    P1[0] = LF2[0];
                    P1[1] = LF2[1];
                    P1[2] = LF2[2] - dDivN;

                    // Here PointB's +fFlightWidth matches the direction of this branch's upper
                    // landing, so the crank's last vertex uses the same offset.
                    PointB[0] = LF2[0];
                    PointB[1] = LF2[1] + fFlightWidth;
                    PointB[2] = LF2[2] - dDivN;

                    intersectionpoint = clsRebarStaircase.GetIntersectPointTwoLines3D_Alternative(Q1, Q2, P1, PointB);

                    pBottomCrank1[6] = intersectionpoint[0];
                    pBottomCrank1[7] = intersectionpoint[1];
                    pBottomCrank1[8] = intersectionpoint[2];
                    pBottomCrank1[9] = LF2[0];
                    pBottomCrank1[10] = LF2[1] + fFlightWidth;
                    pBottomCrank1[11] = LF2[2] - dDivN;

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(Q2, intersectionpoint);
                    }

                    // PointB's y moves dDivN back from the upper landing's end, so this run
                    // follows the upper top bar.
                    PointB[1] = LF2[1] + fFlightWidth - dDivN;

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(intersectionpoint, PointB);
                    }
                    DistrubutionpointCountStairCase = Convert.ToInt32(Math.Round(clsRebarStaircase.GetDistTwoPs(intersectionpoint, PointB) / lSpac, 0) + 1);
                    DistributionBarCount1 = DistributionBarCount1 + DistrubutionpointCountStairCase;
                    DistributeBarsTwoPointsStairCase(PointB, intersectionpoint, DistrubutionpointCountStairCase, DistBarDia, false, true, curblock);
                    DistCount = DistCount + DistrubutionpointCountStairCase;

                    // The top bar line again lies lDiv1 below the flight top. Q2's y is LF2.y -
                    // dDivN here, where the other branch uses + dDivN.
                    PointB[0] = LF2[0];
                    PointB[1] = LF2[1] + fFlightWidth;
                    PointB[2] = LF2[2] - lWidth + dDivN;

                    P1[0] = LF2[0];
                    P1[1] = LF2[1];
                    P1[2] = LF2[2] - lWidth + dDivN;

                    Q1[0] = LF1[0];
                    Q1[1] = LF1[1];
                    Q1[2] = LF1[2] - lDiv1;

                    Q2[0] = LF2[0];
                    Q2[1] = LF2[1] - dDivN;
                    Q2[2] = LF2[2] - lDiv1;

                    intersectionpoint = clsRebarStaircase.GetIntersectPointTwoLines3D_Alternative(Q1, Q2, P1, PointB);

                    pEndLandingCrank1[0] = LF2[0];
                    pEndLandingCrank1[1] = LF2[1] + fFlightWidth;
                    pEndLandingCrank1[2] = LF2[2] - lWidth + dDivN;
                    pEndLandingCrank1[3] = intersectionpoint[0];
                    pEndLandingCrank1[4] = intersectionpoint[1];
                    pEndLandingCrank1[5] = intersectionpoint[2];

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(P1, PointB);
                    }

                    DistrubutionpointCountStairCase = Convert.ToInt32(Math.Round(clsRebarStaircase.GetDistTwoPs(intersectionpoint, PointB) / lSpac, 0) + 1);
                    int DistributionBarCount4 = DistrubutionpointCountStairCase - 1;
                    DistributeBarsTwoPointsStairCase(PointB, intersectionpoint, DistrubutionpointCountStairCase, DistBarDia, true, false, curblock);
                    DistCount = DistCount + DistrubutionpointCountStairCase - 1;

                    // Same 0.3 floor as the other branch. With 0.161 from the example above, 0.3
                    // is used.
                    if ((lintersect / lcos) > 0.3)
                    {
                        distbardeath = lintersect / lcos;
                    }
                    else
                    {
                        distbardeath = 0.3;
                    }
                    dHeightCoords = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(Q2, Q1, distbardeath);

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(intersectionpoint, dHeightCoords);
                        oLine.color = ACAD_COLOR.acByBlock;
                    }

                    pEndLandingCrank1[6] = dHeightCoords[0];
                    pEndLandingCrank1[7] = dHeightCoords[1];
                    pEndLandingCrank1[8] = dHeightCoords[2];

                    DistrubutionpointCountStairCase = Convert.ToInt32(Math.Round(clsRebarStaircase.GetDistTwoPs(intersectionpoint, dHeightCoords) / lSpac, 0) + 1);
                    DistributionBarCount4 = DistributionBarCount4 + DistrubutionpointCountStairCase;
                    DistributeBarsTwoPointsStairCase(dHeightCoords, intersectionpoint, DistrubutionpointCountStairCase, DistBarDia, false, true, curblock);
                    DistCount = DistCount + DistrubutionpointCountStairCase;

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(intersectionpoint, P1);
                    }

                    // P1 gets PointA.y + dDivN. Because PointA was set to y1 - lMainRun + dDivN,
                    // that is y1 - lMainRun + 2·dDivN in this branch.
                    P1[0] = PointA[0];
                    P1[1] = PointA[1] + dDivN;
                    P1[2] = LF1[2] - lWidth + dDivN;

                    PointB[0] = LF1[0];
                    PointB[1] = LF1[1];
                    PointB[2] = LF1[2] - lWidth + dDivN;

                    intersectionpoint = clsRebarStaircase.GetIntersectPointTwoLines3D_Alternative(Q1, Q2, P1, PointB);

                    // The top bar meets the lower landing underside here, giving the start-landing
                    // crank's middle vertex.
                    pStartLandingCrank1[3] = intersectionpoint[0];
                    pStartLandingCrank1[4] = intersectionpoint[1];
                    pStartLandingCrank1[5] = intersectionpoint[2];

                    if ((lintersect / lcos) > 0.3)
                    {
                        distbardeath = lintersect / lcos;
                    }
                    else
                    {
                        distbardeath = 0.3;
                    }
                    dHeightCoords = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(Q1, Q2, distbardeath);

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(intersectionpoint, dHeightCoords);
                        oLine.color = ACAD_COLOR.acByBlock;
                    }

                    pStartLandingCrank1[6] = dHeightCoords[0];
                    pStartLandingCrank1[7] = dHeightCoords[1];
                    pStartLandingCrank1[8] = dHeightCoords[2];

                    DistrubutionpointCountStairCase = Convert.ToInt32(Math.Round(clsRebarStaircase.GetDistTwoPs(intersectionpoint, dHeightCoords) / lSpac, 0) + 1);
                    DistributionBarCount2 = DistributionBarCount2 + DistrubutionpointCountStairCase - 1;
                    DistributeBarsTwoPointsStairCase(dHeightCoords, intersectionpoint, DistrubutionpointCountStairCase, DistBarDia, false, false, curblock);
                    DistCount = DistCount + DistrubutionpointCountStairCase - 1;
                    PointPerDanglerForDistributionOnly = null;

                    // In this branch the straight distribution shape is built in every report
                    // mode, but only the BBS row reads it.
                    List<double> DistEntities = new List<double>();
                    DistEntities.Add(0);
                    DistEntities.Add(0);
                    DistEntities.Add(lWallMinusW - 2 * ldc);
                    DistEntities.Add(0);
                    PointPerDanglerForDistributionOnly = DistEntities.ToArray();
                    // Same lMainRun ratio with a 0.15 floor. The resulting point is drawn in CAD2D
                    // mode only.
                    if ((lintersect / lMainRun) > 0.15)
                    {
                        distbardeath = lintersect / lMainRun;
                    }
                    else
                    {
                        distbardeath = 0.15;
                    }
                    dHeightCoords = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(PointB, P1, distbardeath);

                    if (reportMode == ReportMode.CAD2D)
                    {
                        oLine = curblock.AddLine(intersectionpoint, dHeightCoords);
                        oLine.color = ACAD_COLOR.acByBlock;

                        // Same CAD2D reporting as the other branch: right-view polylines, in-place
                        // copies handed to the table, and rows 2 to 5.
                        double[] bottomdists = new double[pBottomCrank1.Length];
                        StaircaseGeometryRightView(pBottomCrank1, ref bottomdists);
                        double[] lTOendlandingdists = new double[pEndLandingCrank1.Length];
                        StaircaseGeometryRightView(pEndLandingCrank1, ref lTOendlandingdists);
                        double[] startleveldists = new double[pStartLandingCrank1.Length];
                        StaircaseGeometryRightView(pStartLandingCrank1, ref startleveldists);
                        double[] startleveldistsadditional = new double[pStartLandingAdditional1.Length];
                        StaircaseGeometryRightView(pStartLandingAdditional1, ref startleveldistsadditional);

                        AcadLWPolyline Po1 = default(AcadLWPolyline);
                        AcadLWPolyline Po2 = default(AcadLWPolyline);
                        AcadLWPolyline Po3 = default(AcadLWPolyline);
                        AcadLWPolyline Po4 = default(AcadLWPolyline);

                        int slno = 1;
                        Po1 = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(bottomdists);
                        Po2 = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(lTOendlandingdists);
                        Po3 = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(startleveldists);
                        Po4 = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(startleveldistsadditional);

                        AcadLWPolyline Po1o = default(AcadLWPolyline);
                        AcadLWPolyline Po2o = default(AcadLWPolyline);
                        AcadLWPolyline Po3o = default(AcadLWPolyline);
                        AcadLWPolyline Po4o = default(AcadLWPolyline);

                        Po1o = (AcadLWPolyline)Po1.Copy();
                        Po2o = (AcadLWPolyline)Po2.Copy();
                        Po3o = (AcadLWPolyline)Po3.Copy();
                        Po4o = (AcadLWPolyline)Po4.Copy();

                        dtTableDetails = new double[3];
                        // The table anchor is +3·lpol in y from LF2 and lpol/4 below it.
                        dtTableDetails[0] = LF2[1] + (3 * lpol);
                        dtTableDetails[1] = LF2[2] - (1 * (lpol / 4));
                        dtTableDetails[2] = 0;

                        AddTable(dtTableDetails, ref oTable, drCurFlight.FDRow.FN.ToString(), drCurFlight.GP.ToString() + "(FLIGHT@1)");
                        slno = 2;
                        AddDataToTable(oTable, "#" + strdiaforreport + "@" + strspacingforreport, "Bottom Main Crank", DiaBarMain * 1000, NoOfMainBars, slno, bottomdists, Po1o, dtTableDetails, isLandingAtStart);
                        slno = slno + 1;
                        AddDataToTable(oTable, "#" + strdiaforreport + "@" + strspacingforreport, "End Landing Crank", DiaBarMain * 1000, NoOfMainBars, slno, lTOendlandingdists, Po2o, dtTableDetails, isLandingAtStart);
                        slno = slno + 1;
                        AddDataToTable(oTable, "#" + strdiaforreport + "@" + strspacingforreport, "Start Landing Crank", DiaBarMain * 1000, NoOfMainBars, slno, startleveldists, Po3o, dtTableDetails, isLandingAtStart);
                        slno = slno + 1;
                        AddDataToTable(oTable, "#" + strdiaforreport + "@" + strspacingforreport, "Start Landing Additional", DiaBarMain * 1000, NoOfMainBars, slno, startleveldistsadditional, Po4o, dtTableDetails, isLandingAtStart);
                        slno = slno + 1;
                    }
                    else if (reportMode == ReportMode.BBS)
                    {
                        // RotateObjAbtXYZAxes2D gets false here, against true in the other branch.
                        // The 2D conversion and ReverseCoords steps are the same.
                        RotateObjAbtXYZAxes2D(ref pBottomCrank1, false);
                        pBottomCrank1 = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(pBottomCrank1);

                        double[] DistsEntities = new double[pBottomCrank1.Length];
                        ReverseCoords(pBottomCrank1, ref DistsEntities);
                        BarBendingScheduleOutputs.BBSStairCaseBars(drCurFlight.FDRow.FN.ToString(), drCurFlight.GP.ToString() + "(FLIGHT@1)", "#" + strdiaforreport + "@" + strspacingforreport,
                            "Bottom Main Crank", DiaBarMain * 1000, NoOfMainBars, DistsEntities, 1);

                        RotateObjAbtXYZAxes2D(ref pEndLandingCrank1, false);
                        pEndLandingCrank1 = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(pEndLandingCrank1);

                        double[] DistsEntities2 = new double[pEndLandingCrank1.Length];
                        ReverseCoords(pEndLandingCrank1, ref DistsEntities2);
                        BarBendingScheduleOutputs.BBSStairCaseBars("", "", "#" + strdiaforreport + "@" + strspacingforreport,
                            "End Landing Crank", DiaBarMain * 1000, NoOfMainBars, DistsEntities2, 1);

                        RotateObjAbtXYZAxes2D(ref pStartLandingCrank1, false);
                        pStartLandingCrank1 = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(pStartLandingCrank1);

                        double[] DistsEntities3 = new double[pStartLandingCrank1.Length];
                        ReverseCoords(pStartLandingCrank1, ref DistsEntities3);
                        BarBendingScheduleOutputs.BBSStairCaseBars("", "", "#" + strdiaforreport + "@" + strspacingforreport,
                            "Start Landing Crank", DiaBarMain * 1000, NoOfMainBars, DistsEntities3, 1);

                        RotateObjAbtXYZAxes2D(ref pStartLandingAdditional1, false);
                        pStartLandingAdditional1 = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(pStartLandingAdditional1);

                        double[] DistsEntities4 = new double[pStartLandingAdditional1.Length];
                        ReverseCoords(pStartLandingAdditional1, ref DistsEntities4);
                        BarBendingScheduleOutputs.BBSStairCaseBars("", "", "#" + strdiaforreport + "@" + strspacingforreport,
                            "Start Landing Additional", DiaBarMain * 1000, NoOfMainBars, DistsEntities4, 1);

                        // This row passes no bar mark, unlike the crank rows, and it carries the
                        // straight two-point shape.
                        BarBendingScheduleOutputs.BBSStairCaseBars("", "", "",
                            "Distribution Bars", DistBarDia * 1000, DistCount, PointPerDanglerForDistributionOnly, 1);
                    }
                }
            }
            catch { throw; }
        }
    }
}
