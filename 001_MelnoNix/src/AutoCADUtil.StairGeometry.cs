/*
 * Builds the geometry of a stair flight that has a landing behind its start point and another past
 * its end point, then either draws it in AutoCAD model space or writes its bars to the bar bending
 * schedule, depending on reportMode. StairGeometry first reads bond and bar settings from the
 * first rows of the option tables held by ProESTMDI.ME. From these it derives the slope, the bar
 * offset rPh and a length Ld, and traces the slab outline and the step profile. It then sets bar
 * lines rPh inside the outline, finds where they cross with RebarStairCaseDesign helpers, and
 * spreads bars along each line with DistributeBarsTwoPointsStairCase. Four multi-point main bars
 * are gathered as coordinate arrays: in CAD2D mode they become 3D polylines, and in BBS mode they
 * are flattened to 2D and sent to BarBendingScheduleOutputs together with one straight
 * distribution-bar entry.
 */
namespace MelnoNix
{
    using System;
    using System.Collections.Generic;
    using System.Windows.Forms;

    using Microsoft.Win32;

    using AutoCADInterop = Autodesk.AutoCAD.Interop;
    using AutoCADInteropCommon = Autodesk.AutoCAD.Interop.Common;

    using TerrainLib;

    public partial class AutoCADUtil
    {

        #region Stair Case

        /// <summary>
        /// Takes the flight's start and end points SP and EP as 3-element arrays and overwrites
        /// their z values with LF and LT, so the caller's arrays change. All geometry is laid out
        /// along y at SP's x. The outline has an SLW-long part behind SP and an LW-long part past
        /// EP, and every slab face is WST thick measured vertically. isLandingAtStart picks whether
        /// the flight climbs toward -y or +y. The method returns nothing; its results are AutoCAD
        /// entities or schedule rows.
        /// </summary>
        public void StairGeometry(
            double[] SP,
            double[] EP,
            double LF,
            double LT,
            int nrOfSteps,
            double WST,
            double WSW,
            double LW,
            double SLW,
            double dc,
            double dSp,
            double dBar,
            double StSupBeamD,
            double L,
            BuildingDBase.StairCaseRow Flights,
            double mSp,
            bool isLandingAtStart,
            ReportMode reportMode)
        {
            // The catch only rethrows, so any failure reaches the caller with its stack trace, and
            // entities already added to model space before the failure remain there.
            try
            {
                // rc supplies the point-distance, line-intersection and coordinate-conversion
                // helpers used throughout both branches.
                RebarStairCaseDesign rc = new RebarStairCaseDesign();
                // Both option tables must hold at least one row; indexing Rows[0] on an empty
                // table throws, and the outer catch passes that exception on.
                DBOptions.GeneralRow genOpt = (DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];
                DBOptions.StairCaseSpecRow stOpt = (DBOptions.StairCaseSpecRow)ProESTMDI.ME.dsReBarOptions.StairCaseSpec.Rows[0];
                // These three settings feed only the Ld formula below.
                double uBondF = genOpt.LdDia;
                double LdBarStr = genOpt.LdBarStr;
                double LdBondStr = genOpt.LdBondStr;
                double Trd = 0.0;
                double hPh = 0.0;
                double rPh = 0.0;
                double rPhSlope = 0.0;
                double Ld = 0.0;
                //AutoCAD
                AutoCADInteropCommon.Acad3DPolyline PA32 = null;
                // Holds four 3D points (12 doubles) for the landing-at-start branch's "Bottom Main
                // Crank" bar; the nine-element arrays below each hold three points.
                double[] baFlight = new double[12];
                AutoCADInteropCommon.Acad3DPolyline MainBarFL = null;
                double[] baLS = new double[9];
                AutoCADInteropCommon.Acad3DPolyline MainBarLD = null;
                double[] baLE = new double[9];
                AutoCADInteropCommon.Acad3DPolyline MainBarST = null;
                double[] baLBlS = new double[9];
                AutoCADInteropCommon.Acad3DPolyline SBarBlS = null;
                // baMainLDST and the three baFlight arrays play the same four roles in the
                // landing-at-end branch that baFlight, baLS, baLE and baLBlS play in the other
                // branch.
                double[] baMainLDST = new double[12];
                double[] baFlightL = new double[9];
                double[] baFlightR = new double[9];
                double[] baFlightM = new double[9];
                // Running count of distribution bars over every DistributeBarsTwoPointsStairCase
                // call; it is reported once, as the "Distribution Bars" quantity.
                int nBarsTotal = 0;
                double APRatio = 0.0;
                double Lh = 0.0;
                double Lb = 0.0;
                // dBarDBS is the main-bar value written to each main-bar schedule row and used as
                // the text of its designation label.
                double dBarDBS = System.Convert.ToDouble(stOpt.MainBarDia);
                int noOfBars;
                double[] BPs = null;
                double[] TPs = null, TPv = null;
                double[] PA31 = new double[3], TP2 = new double[3], TP3 = new double[3], TP4 = new double[3], TP5 = new double[3];
                int nv = 0;
                double LfRatio = 0.0;
                double delX = 0.0;
                double delY = 0.0;
                double alpha;
                int nBars = 0;
                // The levels are written into the caller's arrays before any distance is taken, so
                // Lh below is measured between the levelled points.
                SP[2] = LF;
                EP[2] = LT;
                // Trd is the total rise. Lh is whatever rc.GetDistTwoPs reports between the
                // levelled SP and EP.
                Trd = LT - LF;
                Lh = rc.GetDistTwoPs(SP, EP);
                // Per-step going and rise: Lh 3.0, Trd 1.5 and 10 steps give delX 0.3 and delY
                // 0.15. A zero nrOfSteps yields infinite or NaN values instead of an exception,
                // because these are double divisions.
                delX = Lh / nrOfSteps;
                delY = Trd / nrOfSteps;

                // With Trd 1.5 and Lh 3.0, alpha = atan(0.5) ≈ 0.4636 rad, whose cosine is ≈
                // 0.8944.
                alpha = System.Math.Atan(Trd / Lh);          //Angle (slope) of staircase
                // Lb is the sloped length along the flight, rounded to 3 decimals: 3.0 / 0.8944 =
                // 3.354. Each LfRatio below divides Ld by this value.
                Lb = System.Math.Round(Lh / System.Math.Cos(alpha), 3);

                hPh = System.Math.Round(WST / System.Math.Cos(alpha), 3);
                // rPh is the offset from a slab face to the bar line that every bar line below
                // keeps: dc 0.025 and dBar 0.012 give 0.031.
                rPh = dc + dBar / 2.0;
                // A line sloped at alpha must drop rPh / cos(alpha) vertically to sit rPh away at
                // right angles. With the figures above, 0.031 / 0.8944 rounds to 0.035.
                rPhSlope = System.Math.Round(rPh / System.Math.Cos(alpha), 3);

                APRatio = 1.0;

                // Ld is uBondF * 0.87 * LdBarStr / 4 over 1.6 * LdBondStr, rounded to a whole
                // number and then divided by 1000. With uBondF 12, LdBarStr 415 and LdBondStr 1.2,
                // this is 1083.15 / 1.92 = 564.1, rounded to 564, so Ld = 0.564. APRatio is 1.0,
                // so it leaves the value unchanged.
                Ld = APRatio * System.Math.Round(uBondF * 0.87 * LdBarStr / 4.0 / (1.6 * LdBondStr), 0) / 1000.0;

                try
                {
                    // Convert.ToInt32 rounds to the nearest integer, ties to even, rather than
                    // truncating. WSW 1.2 and mSp 0.15 therefore give 8 even if the quotient lands
                    // just under 8. A zero mSp makes the quotient infinite, ToInt32 throws
                    // OverflowException, and the catch falls back to 3 bars.
                    nBars = System.Convert.ToInt32(WSW / mSp);
                }
                catch
                {
                    nBars = 3;
                }

                string barDesig = System.Convert.ToString(dBarDBS);
                // The bar mark is mSp scaled by 1000, so mSp 0.15 becomes "150". It is joined with
                // barDesig into labels such as "#12@150".
                string barMark = System.Convert.ToString(mSp * 1000.0);

                if (dBar == 0)
                    dBar = dBar * 1000.0;

                // Both branches build the same pieces in the same order. They differ in the y
                // direction of the flight and the landings, the names of the point arrays, the
                // flag given to RotateObjAbtXYZAxes2D and the FLIGHT suffix in the first schedule
                // row.
                if (isLandingAtStart)
                {
                    #region Landing at the begining

                    //AutoCAD
                    AutoCADInteropCommon.AcadLine PA30 = null;
                    AutoCADInteropCommon.AcadLine PA33 = null;
                    AutoCADInteropCommon.AcadEntity[] PA34 = new AutoCADInteropCommon.AcadEntity[8];
                    double[] PA35 = new double[27];
                    //
                    PA31[0] = SP[0]; PA31[1] = SP[1] + SLW; PA31[2] = SP[2];
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(PA31, SP);
                        PA34[0] = (AutoCADInteropCommon.AcadEntity)PA30;
                    }
                    // PA35 gathers the outline as nine points that close back on PA31. The order
                    // is: PA31 top, PA31 bottom, SP bottom, EP bottom, far end of the LW part
                    // bottom, its top, EP top, SP top, and PA31 again. Each bottom point is WST
                    // below its top.
                    PA35[0] = PA31[0]; PA35[1] = PA31[1]; PA35[2] = PA31[2];
                    TP4[0] = PA31[0]; TP4[1] = PA31[1]; TP4[2] = PA31[2] - WST;

                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(PA31, TP4);
                        PA34[1] = (AutoCADInteropCommon.AcadEntity)PA30;
                    }
                    PA35[3] = TP4[0]; PA35[4] = TP4[1]; PA35[5] = TP4[2];
                    TP5[0] = SP[0]; TP5[1] = SP[1]; TP5[2] = SP[2] - WST;
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TP4, TP5);
                        PA34[2] = (AutoCADInteropCommon.AcadEntity)PA30;
                    }
                    PA35[6] = TP5[0]; PA35[7] = TP5[1]; PA35[8] = TP5[2];
                    TP4[0] = EP[0]; TP4[1] = EP[1]; TP4[2] = EP[2] - WST;
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TP5, TP4);
                        PA34[3] = (AutoCADInteropCommon.AcadEntity)PA30;
                    }
                    PA35[9] = TP4[0]; PA35[10] = TP4[1]; PA35[11] = TP4[2];
                    TP5[0] = EP[0]; TP5[1] = EP[1] - LW; TP5[2] = EP[2] - WST;
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TP5, TP4);
                        PA34[4] = (AutoCADInteropCommon.AcadEntity)PA30;
                    }
                    PA35[12] = TP5[0]; PA35[13] = TP5[1]; PA35[14] = TP5[2];
                    TP4[0] = EP[0]; TP4[1] = EP[1] - LW; TP4[2] = EP[2];
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TP5, TP4);
                        PA34[5] = (AutoCADInteropCommon.AcadEntity)PA30;
                    }
                    PA35[15] = TP4[0]; PA35[16] = TP4[1]; PA35[17] = TP4[2];
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TP4, EP);
                        PA34[6] = (AutoCADInteropCommon.AcadEntity)PA30;
                    }
                    PA35[18] = EP[0]; PA35[19] = EP[1]; PA35[20] = EP[2];
                    PA35[21] = SP[0]; PA35[22] = SP[1]; PA35[23] = SP[2];
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(SP, PA31);
                        PA34[7] = (AutoCADInteropCommon.AcadEntity)PA30;
                    }
                    PA35[24] = PA31[0]; PA35[25] = PA31[1]; PA35[26] = PA31[2];
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA32 = null;
                        // In CAD2D mode the closed outline is also added as a single 3D polyline,
                        // alongside the individual lines drawn above.
                        PA32 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(PA35);
                    }
                    double[] sP = null;
                    rc.Covert3dCoordsTo2DCoords(PA35, ref sP);

                    // BPs holds SP, then two points per step, then EP: with 10 steps that is 3 +
                    // 60 + 3 = 66 doubles, which matches nrOfSteps * 6 + 6 exactly.
                    BPs = new double[nrOfSteps * 2 * 3 + 6];

                    nv = 0;
                    BPs[0] = SP[0]; BPs[1] = SP[1]; BPs[2] = SP[2];
                    nv = 3;
                    int itemp;
                    // Each pass steps up by delY (the riser, TP4 to TP2) and then along -y by delX
                    // (the tread, TP2 to TP3). After the last pass the profile is Trd above SP and
                    // nrOfSteps * delX away along y.
                    for (itemp = 0; itemp <= nrOfSteps - 1; itemp = itemp + 1)
                    {
                        TP4[0] = SP[0]; TP4[1] = SP[1] - itemp * delX; TP4[2] = SP[2] + itemp * delY;
                        TP2[0] = SP[0]; TP2[1] = SP[1] - itemp * delX; TP2[2] = SP[2] + (itemp + 1) * delY;
                        if (reportMode == ReportMode.CAD2D)
                        {
                            PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TP4, TP2);
                        }
                        BPs[nv] = TP2[0]; BPs[nv + 1] = TP2[1]; BPs[nv + 2] = TP2[2];
                        TP3[0] = SP[0]; TP3[1] = SP[1] - (itemp + 1) * delX; TP3[2] = SP[2] + (itemp + 1) * delY;
                        if (reportMode == ReportMode.CAD2D)
                        {
                            PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TP2, TP3);
                        }
                        BPs[nv + 3] = TP3[0]; BPs[nv + 4] = TP3[1]; BPs[nv + 5] = TP3[2];
                        nv = nv + 6;
                    }
                    // EP fills the last three slots, which is why the array size includes the
                    // extra 3 doubles after the step points.
                    BPs[nv] = EP[0]; BPs[nv + 1] = EP[1]; BPs[nv + 2] = EP[2];

                    // TP2 to TP3 is the bottom bar line of the flight, rPh above the soffit. At EP
                    // it is also pulled rPh back in y.
                    TP2[0] = SP[0]; TP2[1] = SP[1]; TP2[2] = SP[2] - WST + rPh;
                    TP3[0] = EP[0]; TP3[1] = EP[1] - rPh; TP3[2] = EP[2] - WST + rPh;

                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA33 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TP2, TP3);
                    }

                    // The bar count on a line is its length over dSp, rounded, plus one so that
                    // both ends carry a bar. A 3.354 run at dSp 0.15 is 22.36 spacings, which
                    // rounds to 22 and gives 23 bars. Math.Round rounds ties to even here, so 22.5
                    // gives 22.
                    noOfBars = System.Convert.ToInt32(System.Math.Round((rc.GetDistTwoPs(TP2, TP3) / dSp), 0) + 1);
                    // Throughout this method, a run whose last flag is false adds noOfBars - 1 to
                    // nBarsTotal. A run whose last flag is true adds the full noOfBars.
                    DistributeBarsTwoPointsStairCase(TP2, TP3, noOfBars, dBar, true, false);
                    nBarsTotal = noOfBars - 1;
                    // TP4 to TP2 is the bottom bar line of the part behind SP, rPh above its
                    // underside and rPh in from PA31. TP4 also starts the "Start Landing Crank"
                    // bar in baLE.
                    TP4[0] = PA31[0]; TP4[1] = PA31[1] - rPh; TP4[2] = PA31[2] - WST + rPh;
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TP4, TP2);
                    }
                    baLE[0] = TP4[0]; baLE[1] = TP4[1]; baLE[2] = TP4[2];
                    noOfBars = System.Convert.ToInt32(System.Math.Round((rc.GetDistTwoPs(TP4, TP2) / dSp), 0) + 1);
                    DistributeBarsTwoPointsStairCase(TP4, TP2, noOfBars, dBar, true, false);
                    nBarsTotal = nBarsTotal + noOfBars - 1;

                    // Top bar line of the part behind SP, rPh below its top. PA31 is reused for
                    // its far end, so later uses of PA31 see this shifted point.
                    TP4[0] = SP[0]; TP4[1] = SP[1]; TP4[2] = SP[2] - rPh;
                    PA31[0] = SP[0]; PA31[1] = SP[1] + SLW - rPh; PA31[2] = SP[2] - rPh;
                    baFlight[0] = PA31[0]; baFlight[1] = PA31[1]; baFlight[2] = PA31[2];
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TP4, PA31);
                    }
                    noOfBars = System.Convert.ToInt32(System.Math.Round((rc.GetDistTwoPs(TP4, PA31) / dSp), 0) + 1);
                    DistributeBarsTwoPointsStairCase(PA31, TP4, noOfBars, dBar, false, false);
                    nBarsTotal = nBarsTotal + noOfBars - 1;
                    // The crank point where the top line behind SP, extended, meets the bottom
                    // flight line. The bottom main bar bends here from the landing level onto the
                    // slope.
                    TPs = rc.GetIntersectPointTwoLines3D_Alternative(TP2, TP3, TP4, PA31);
                    baLBlS[0] = PA31[0]; baLBlS[1] = PA31[1]; baLBlS[2] = PA31[2];
                    baLBlS[3] = TPs[0]; baLBlS[4] = TPs[1]; baLBlS[5] = TPs[2];
                    baFlight[3] = TPs[0]; baFlight[4] = TPs[1]; baFlight[5] = TPs[2];

                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TPs, TP4);
                    }
                    // LfRatio is Ld as a share of Lb, never below 0.15. Ld 0.564 over Lb 3.354
                    // gives 0.168, which is kept. Because the test is negated, a NaN ratio also
                    // falls to the floor.
                    LfRatio = Ld / Lb;
                    if (!(LfRatio > 0.15))
                        LfRatio = 0.15;
                    // The TerrainLib helper, given TPs, TP3 and LfRatio, returns TPv. TPv ends the
                    // "Start Landing Additional" bar: it runs from the top of the part behind SP
                    // to the crank point and then on toward TP3 along the bottom flight line.
                    TPv = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(TPs, TP3, LfRatio);
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TPs, TPv);
                        PA30.color = AutoCADInteropCommon.ACAD_COLOR.acMagenta;
                    }
                    baLBlS[6] = TPv[0]; baLBlS[7] = TPv[1]; baLBlS[8] = TPv[2];

                    // A level line rPh below EP. TP5 here only sets its direction, and its meeting
                    // point with the bottom flight line is the second crank of the bottom main
                    // bar.
                    TP4[0] = EP[0]; TP4[1] = EP[1]; TP4[2] = EP[2] - rPh;
                    TP5[0] = EP[0]; TP5[1] = EP[1] + LW; TP5[2] = EP[2] - rPh;
                    TPs = rc.GetIntersectPointTwoLines3D_Alternative(TP2, TP3, TP4, TP5);
                    baFlight[6] = TPs[0]; baFlight[7] = TPs[1]; baFlight[8] = TPs[2];
                    // The bottom main bar is therefore four points: top of the part behind SP,
                    // first crank, second crank, and the far end of the LW part rPh below its top.
                    baFlight[9] = EP[0]; baFlight[10] = EP[1] - LW; baFlight[11] = EP[2] - rPh;
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TP3, TPs);
                    }
                    // TP5 is moved to rPh inside the far end of the LW part, so the bars on this
                    // top line stop short of the outline.
                    TP5[1] = EP[1] - LW + rPh;
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TPs, TP5);
                    }
                    noOfBars = System.Convert.ToInt32(System.Math.Round((rc.GetDistTwoPs(TPs, TP5) / dSp), 0) + 1);
                    DistributeBarsTwoPointsStairCase(TP5, TPs, noOfBars, dBar, false, true);
                    nBarsTotal = nBarsTotal + noOfBars;

                    // TP4 to TP5 is the bottom bar line of the LW part. TP2 to TP3 is the top bar
                    // line of the flight, rPhSlope below the SP to EP line, which keeps it rPh
                    // away at right angles.
                    TP5[0] = EP[0]; TP5[1] = EP[1] - LW; TP5[2] = EP[2] - WST + rPh;
                    TP4[0] = EP[0]; TP4[1] = EP[1]; TP4[2] = EP[2] - WST + rPh;
                    TP2[0] = SP[0]; TP2[1] = SP[1]; TP2[2] = SP[2] - rPhSlope;
                    TP3[0] = EP[0]; TP3[1] = EP[1] + rPh; TP3[2] = EP[2] - rPhSlope;
                    TPs = rc.GetIntersectPointTwoLines3D_Alternative(TP2, TP3, TP4, TP5);
                    // The "End Landing Crank" bar in baLS runs from the LW part's far bottom end
                    // to where its bottom line meets the flight's top line.
                    baLS[0] = EP[0]; baLS[1] = EP[1] - LW; baLS[2] = EP[2] - WST + rPh;
                    baLS[3] = TPs[0]; baLS[4] = TPs[1]; baLS[5] = TPs[2];
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TP4, TP5);
                    }
                    noOfBars = System.Convert.ToInt32(System.Math.Round((rc.GetDistTwoPs(TPs, TP5) / dSp), 0) + 1);
                    DistributeBarsTwoPointsStairCase(TP5, TPs, noOfBars, dBar, true, false);
                    nBarsTotal = nBarsTotal + noOfBars - 1;
                    // The ratio floor rises to 0.3 for the top-line extensions; with Ld 0.564 and
                    // Lb 3.354 the floor wins. TPv is then taken from TP3 back toward TP2.
                    LfRatio = Ld / Lb;
                    if (!(LfRatio > 0.3))
                        LfRatio = 0.3;
                    TPv = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(TP3, TP2, LfRatio);

                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TPs, TPv);
                        PA30.color = AutoCADInteropCommon.ACAD_COLOR.acMagenta;
                    }
                    baLS[6] = TPv[0]; baLS[7] = TPv[1]; baLS[8] = TPv[2];
                    noOfBars = System.Convert.ToInt32(System.Math.Round((rc.GetDistTwoPs(TPs, TPv) / dSp), 0) + 1);
                    // Bars between the extension end and the crank point use the full-count rule,
                    // because the last flag is true.
                    DistributeBarsTwoPointsStairCase(TPv, TPs, noOfBars, dBar, false, true);
                    nBarsTotal = nBarsTotal + noOfBars;
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TPs, TP4);
                    }

                    // TP4 to TP5 is the bottom bar line of the part behind SP. TP4's y uses the
                    // shifted PA31 plus rPh, which puts it back at SP + SLW. Its meeting point
                    // with the flight's top line is the bend of the "Start Landing Crank".
                    TP4[0] = PA31[0]; TP4[1] = PA31[1] + rPh; TP4[2] = SP[2] - WST + rPh;
                    TP5[0] = SP[0]; TP5[1] = SP[1]; TP5[2] = SP[2] - WST + rPh;
                    TPs = rc.GetIntersectPointTwoLines3D_Alternative(TP2, TP3, TP4, TP5);
                    baLE[3] = TPs[0]; baLE[4] = TPs[1]; baLE[5] = TPs[2];
                    LfRatio = Ld / Lb;
                    if (!(LfRatio > 0.3))
                        LfRatio = 0.3;
                    // With the same 0.3 floor, TPv is taken from the start of the flight's top
                    // line toward EP, and it ends the start-landing crank bar.
                    TPv = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(TP2, TP3, LfRatio);

                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TPs, TPv);
                        PA30.color = AutoCADInteropCommon.ACAD_COLOR.acMagenta;
                    }
                    baLE[6] = TPv[0]; baLE[7] = TPv[1]; baLE[8] = TPv[2];
                    noOfBars = System.Convert.ToInt32(System.Math.Round((rc.GetDistTwoPs(TPs, TPv) / dSp), 0) + 1);
                    DistributeBarsTwoPointsStairCase(TPv, TPs, noOfBars, dBar, false, false);
                    nBarsTotal = nBarsTotal + noOfBars - 1;

                    double[] xxyyzz = null;
                    List<double> BarLOut;
                    // The distribution bar is two 2D points, (0,0) and (WSW - 2*dc, 0): a straight
                    // bar spanning the width less dc on each side. WSW 1.2 and dc 0.025 give 1.15.
                    // It is only built in BBS mode, and it stays null otherwise.
                    if (reportMode == ReportMode.BBS)
                    {
                        BarLOut = new List<double>();
                        BarLOut.Add(0.0);
                        BarLOut.Add(0.0);
                        BarLOut.Add(WSW - 2.0 * dc);
                        BarLOut.Add(0.0);
                        xxyyzz = BarLOut.ToArray();
                    }

                    // This extension along the bottom line behind SP is scaled by SLW instead of
                    // Lb, with a 0.15 floor. It is only drawn as a magenta line and is not stored
                    // in any bar array.
                    LfRatio = Ld / SLW;
                    if (!(LfRatio > 0.15))
                        LfRatio = 0.15;
                    TPv = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(TP5, TP4, LfRatio);
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TPs, TPv);
                        PA30.color = AutoCADInteropCommon.ACAD_COLOR.acMagenta;
                        // Each main-bar array becomes one 3D polyline. The variable names do not
                        // match the schedule titles used for the same arrays in the BBS block.
                        MainBarFL = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(baFlight);
                        MainBarLD = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(baLS);
                        MainBarST = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(baLE);
                        SBarBlS = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(baLBlS);
                    }
                    else if (reportMode == ReportMode.BBS)
                    {
                        // Each main bar is rotated by RotateObjAbtXYZAxes2D (flag true in this
                        // branch) and flattened to 2D before ReverseCoords copies it. The copy,
                        // sized from the flattened array, is what the schedule receives.
                        RotateObjAbtXYZAxes2D(ref baFlight, true);
                        baFlight = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(baFlight);
                        double[] baFlight1 = new double[baFlight.Length];
                        ReverseCoords(baFlight, ref baFlight1);
                        // Only the first row of the group carries the flight number and the GP
                        // value with the "(FLIGHT@2)" suffix. The following rows pass empty
                        // strings for those fields.
                        BarBendingScheduleOutputs.BBSStairCaseBars(Flights.FDRow.FN.ToString(),
                            Flights.GP.ToString() + "(FLIGHT@2)", "#" + barDesig + "@" + barMark, "Bottom Main Crank",
                            dBarDBS, nBars, baFlight1, 1);

                        RotateObjAbtXYZAxes2D(ref baLS, true);
                        baLS = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(baLS);
                        double[] baLS1 = new double[baLS.Length];
                        ReverseCoords(baLS, ref baLS1);
                        BarBendingScheduleOutputs.BBSStairCaseBars("", "",
                            "#" + barDesig + "@" + barMark, "End Landing Crank",
                            dBarDBS, nBars, baLS1, 1);

                        RotateObjAbtXYZAxes2D(ref baLE, true);
                        baLE = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(baLE);
                        double[] baLE1 = new double[baLE.Length];
                        ReverseCoords(baLE, ref baLE1);
                        BarBendingScheduleOutputs.BBSStairCaseBars("", "",
                            "#" + barDesig + "@" + barMark, "Start Landing Crank",
                            dBarDBS, nBars, baLE1, 1);

                        RotateObjAbtXYZAxes2D(ref baLBlS, true);
                        baLBlS = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(baLBlS);
                        double[] baLBlS1 = new double[baLBlS.Length];
                        ReverseCoords(baLBlS, ref baLBlS1);
                        BarBendingScheduleOutputs.BBSStairCaseBars("", "",
                            "#" + barDesig + "@" + barMark, "Start Landing Additional",
                            dBarDBS, nBars, baLBlS1, 1);

                        //Write Distribution bars
                        BarBendingScheduleOutputs.BBSStairCaseBars("", "",
                            "", "Distribution Bars",
                            dBar * 1000.0, nBarsTotal, xxyyzz, 1);
                    }
                    #endregion
                }
                else
                {

                    #region Landing at the last

                    //AutoCAD
                    AutoCADInteropCommon.AcadLine PA30 = null;
                    AutoCADInteropCommon.AcadLine PA33 = null;
                    AutoCADInteropCommon.AcadEntity[] PA34 = new AutoCADInteropCommon.AcadEntity[8];
                    double[] PA35 = new double[27];
                    //
                    PA31[0] = SP[0]; PA31[1] = SP[1] - SLW; PA31[2] = SP[2];
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(PA31, SP);
                        PA34[0] = (AutoCADInteropCommon.AcadEntity)PA30;
                    }

                    // PA35 follows the same nine-point order as in the other branch, with the LW
                    // part at EP + LW.
                    PA35[0] = PA31[0]; PA35[1] = PA31[1]; PA35[2] = PA31[2];
                    TP4[0] = PA31[0]; TP4[1] = PA31[1]; TP4[2] = PA31[2] - WST;

                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(PA31, TP4);
                        PA34[1] = (AutoCADInteropCommon.AcadEntity)PA30;
                    }
                    PA35[3] = TP4[0]; PA35[4] = TP4[1]; PA35[5] = TP4[2];
                    TP5[0] = SP[0]; TP5[1] = SP[1]; TP5[2] = SP[2] - WST;
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TP4, TP5);
                        PA34[2] = (AutoCADInteropCommon.AcadEntity)PA30;
                    }
                    PA35[6] = TP5[0]; PA35[7] = TP5[1]; PA35[8] = TP5[2];
                    TP4[0] = EP[0]; TP4[1] = EP[1]; TP4[2] = EP[2] - WST;
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TP5, TP4);
                        PA34[3] = (AutoCADInteropCommon.AcadEntity)PA30;
                    }
                    PA35[9] = TP4[0]; PA35[10] = TP4[1]; PA35[11] = TP4[2];
                    TP5[0] = EP[0]; TP5[1] = EP[1] + LW; TP5[2] = EP[2] - WST;
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TP5, TP4);
                        PA34[4] = (AutoCADInteropCommon.AcadEntity)PA30;
                    }
                    PA35[12] = TP5[0]; PA35[13] = TP5[1]; PA35[14] = TP5[2];
                    TP4[0] = EP[0]; TP4[1] = EP[1] + LW; TP4[2] = EP[2];
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TP5, TP4);
                        PA34[5] = (AutoCADInteropCommon.AcadEntity)PA30;
                    }
                    PA35[15] = TP4[0]; PA35[16] = TP4[1]; PA35[17] = TP4[2];
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TP4, EP);
                        PA34[6] = (AutoCADInteropCommon.AcadEntity)PA30;
                    }
                    PA35[18] = EP[0]; PA35[19] = EP[1]; PA35[20] = EP[2];
                    PA35[21] = SP[0]; PA35[22] = SP[1]; PA35[23] = SP[2];
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(SP, PA31);
                        PA34[7] = (AutoCADInteropCommon.AcadEntity)PA30;
                    }
                    PA35[24] = PA31[0]; PA35[25] = PA31[1]; PA35[26] = PA31[2];
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA32 = null;
                        PA32 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(PA35);
                    }
                    double[] sP = null;
                    rc.Covert3dCoordsTo2DCoords(PA35, ref sP);

                    // Same layout as before: SP, two points per step, then EP, for nrOfSteps * 6 +
                    // 6 doubles.
                    BPs = new double[nrOfSteps * 2 * 3 + 6];

                    nv = 0;
                    BPs[0] = SP[0]; BPs[1] = SP[1]; BPs[2] = SP[2];
                    nv = 3;
                    // Steps advance along +y by delX and rise by delY. The last tread corner is
                    // nrOfSteps * delX past SP.
                    for (int itemp = 0; itemp <= nrOfSteps - 1; itemp += 1)
                    {
                        TP4[0] = SP[0]; TP4[1] = SP[1] + itemp * delX; TP4[2] = SP[2] + itemp * delY;
                        TP2[0] = SP[0]; TP2[1] = SP[1] + itemp * delX; TP2[2] = SP[2] + (itemp + 1) * delY;
                        if (reportMode == ReportMode.CAD2D)
                        {
                            PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TP4, TP2);
                        }
                        BPs[nv] = TP2[0]; BPs[nv + 1] = TP2[1]; BPs[nv + 2] = TP2[2];
                        TP3[0] = SP[0]; TP3[1] = SP[1] + (itemp + 1) * delX; TP3[2] = SP[2] + (itemp + 1) * delY;
                        if (reportMode == ReportMode.CAD2D)
                        {
                            PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TP2, TP3);
                        }
                        BPs[nv + 3] = TP3[0]; BPs[nv + 4] = TP3[1]; BPs[nv + 5] = TP3[2];
                        nv = nv + 6;
                    }
                    BPs[nv] = EP[0]; BPs[nv + 1] = EP[1]; BPs[nv + 2] = EP[2];

                    // Bottom bar line of the flight, rPh above the soffit, built exactly as in the
                    // other branch.
                    TP2[0] = SP[0]; TP2[1] = SP[1]; TP2[2] = SP[2] - WST + rPh;
                    TP3[0] = EP[0]; TP3[1] = EP[1] - rPh; TP3[2] = EP[2] - WST + rPh;

                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA33 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TP2, TP3);
                    }
                    // The count rule is the same as before: round(length / dSp) + 1, and
                    // nBarsTotal gains one less unless the last flag is true.
                    noOfBars = System.Convert.ToInt32(System.Math.Round((rc.GetDistTwoPs(TP2, TP3) / dSp), 0) + 1);
                    DistributeBarsTwoPointsStairCase(TP2, TP3, noOfBars, dBar, true, false);
                    nBarsTotal = noOfBars - 1;

                    // Bottom bar line of the part behind SP, offset +rPh from PA31 because that
                    // part now lies toward -y. It starts the bar kept in baFlightR, which is
                    // scheduled as "Start Landing Crank".
                    TP4[0] = PA31[0]; TP4[1] = PA31[1] + rPh; TP4[2] = PA31[2] - WST + rPh;
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TP4, TP2);
                    }
                    baFlightR[0] = TP4[0]; baFlightR[1] = TP4[1]; baFlightR[2] = TP4[2];
                    noOfBars = System.Convert.ToInt32(System.Math.Round((rc.GetDistTwoPs(TP4, TP2) / dSp), 0) + 1);
                    DistributeBarsTwoPointsStairCase(TP4, TP2, noOfBars, dBar, true, false);
                    nBarsTotal = nBarsTotal + noOfBars - 1;

                    // Top bar line behind SP. PA31 is shifted to SP - SLW + rPh and later reused
                    // with that value.
                    TP4[0] = SP[0]; TP4[1] = SP[1]; TP4[2] = SP[2] - rPh;
                    PA31[0] = SP[0]; PA31[1] = SP[1] - SLW + rPh; PA31[2] = SP[2] - rPh;
                    baMainLDST[0] = PA31[0]; baMainLDST[1] = PA31[1]; baMainLDST[2] = PA31[2];
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TP4, PA31);
                    }
                    noOfBars = System.Convert.ToInt32(System.Math.Round((rc.GetDistTwoPs(TP4, PA31) / dSp), 0) + 1);
                    DistributeBarsTwoPointsStairCase(PA31, TP4, noOfBars, dBar, false, false);
                    nBarsTotal = nBarsTotal + noOfBars - 1;
                    // The first crank point of the bottom main bar, which is kept in baMainLDST.
                    // baFlightM shares this point as the bend of the "Start Landing Additional"
                    // bar.
                    TPs = rc.GetIntersectPointTwoLines3D_Alternative(TP2, TP3, TP4, PA31);
                    baFlightM[0] = PA31[0]; baFlightM[1] = PA31[1]; baFlightM[2] = PA31[2];
                    baFlightM[3] = TPs[0]; baFlightM[4] = TPs[1]; baFlightM[5] = TPs[2];
                    baMainLDST[3] = TPs[0]; baMainLDST[4] = TPs[1]; baMainLDST[5] = TPs[2];

                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TPs, TP4);
                    }
                    // Same 0.15 floor on Ld / Lb. TPv ends the additional bar along the bottom
                    // flight line toward TP3.
                    LfRatio = Ld / Lb;
                    if (!(LfRatio > 0.15))
                        LfRatio = 0.15;
                    TPv = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(TPs, TP3, LfRatio);
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TPs, TPv);
                        PA30.color = AutoCADInteropCommon.ACAD_COLOR.acMagenta;
                    }

                    baFlightM[6] = TPv[0]; baFlightM[7] = TPv[1]; baFlightM[8] = TPv[2];

                    // A level line rPh below EP meets the bottom flight line at the second crank.
                    // The bottom main bar then ends at EP + LW, rPh below the top.
                    TP4[0] = EP[0]; TP4[1] = EP[1]; TP4[2] = EP[2] - rPh;
                    TP5[0] = EP[0]; TP5[1] = EP[1] + LW; TP5[2] = EP[2] - rPh;
                    TPs = rc.GetIntersectPointTwoLines3D_Alternative(TP2, TP3, TP4, TP5);
                    baMainLDST[6] = TPs[0]; baMainLDST[7] = TPs[1]; baMainLDST[8] = TPs[2];
                    baMainLDST[9] = EP[0]; baMainLDST[10] = EP[1] + LW; baMainLDST[11] = EP[2] - rPh;
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TP3, TPs);
                    }
                    // The top-line bars of the LW part stop rPh inside its far end at EP + LW -
                    // rPh.
                    TP5[1] = EP[1] + LW - rPh;
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TPs, TP5);
                    }
                    noOfBars = System.Convert.ToInt32(System.Math.Round((rc.GetDistTwoPs(TPs, TP5) / dSp), 0) + 1);
                    DistributeBarsTwoPointsStairCase(TP5, TPs, noOfBars, dBar, false, true);
                    nBarsTotal = nBarsTotal + noOfBars;

                    // The bottom line of the LW part meets the flight's top line (dropped by
                    // rPhSlope). This gives the bend of the bar kept in baFlightL, which is
                    // scheduled as "End Landing Crank".
                    TP5[0] = EP[0]; TP5[1] = EP[1] + LW; TP5[2] = EP[2] - WST + rPh;
                    TP4[0] = EP[0]; TP4[1] = EP[1]; TP4[2] = EP[2] - WST + rPh;
                    TP2[0] = SP[0]; TP2[1] = SP[1]; TP2[2] = SP[2] - rPhSlope;
                    TP3[0] = EP[0]; TP3[1] = EP[1] - rPh; TP3[2] = EP[2] - rPhSlope;
                    TPs = rc.GetIntersectPointTwoLines3D_Alternative(TP2, TP3, TP4, TP5);
                    baFlightL[0] = EP[0]; baFlightL[1] = EP[1] + LW; baFlightL[2] = EP[2] - WST + rPh;
                    baFlightL[3] = TPs[0]; baFlightL[4] = TPs[1]; baFlightL[5] = TPs[2];
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TP4, TP5);
                    }
                    noOfBars = System.Convert.ToInt32(System.Math.Round((rc.GetDistTwoPs(TPs, TP5) / dSp), 0) + 1);
                    DistributeBarsTwoPointsStairCase(TP5, TPs, noOfBars, dBar, true, false);
                    nBarsTotal = nBarsTotal + noOfBars - 1;
                    // A 0.3 floor applies again. TPv runs from TP3 back toward TP2 along the
                    // flight's top line.
                    LfRatio = Ld / Lb;
                    if (!(LfRatio > 0.3))
                        LfRatio = 0.3;
                    TPv = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(TP3, TP2, LfRatio);
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TPs, TPv);
                        PA30.color = AutoCADInteropCommon.ACAD_COLOR.acMagenta;
                    }
                    baFlightL[6] = TPv[0]; baFlightL[7] = TPv[1]; baFlightL[8] = TPv[2];
                    noOfBars = System.Convert.ToInt32(System.Math.Round((rc.GetDistTwoPs(TPs, TPv) / dSp), 0) + 1);
                    DistributeBarsTwoPointsStairCase(TPv, TPs, noOfBars, dBar, false, true);
                    nBarsTotal = nBarsTotal + noOfBars;
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TPs, TP4);
                    }

                    // The bottom line behind SP meets the flight's top line. This is the bend of
                    // baFlightR, whose extension TPv is taken from TP2 toward TP3.
                    TP4[0] = PA31[0]; TP4[1] = PA31[1] + rPh; TP4[2] = SP[2] - WST + rPh;
                    TP5[0] = SP[0]; TP5[1] = SP[1]; TP5[2] = SP[2] - WST + rPh;
                    TPs = rc.GetIntersectPointTwoLines3D_Alternative(TP2, TP3, TP4, TP5);
                    baFlightR[3] = TPs[0]; baFlightR[4] = TPs[1]; baFlightR[5] = TPs[2];
                    LfRatio = Ld / Lb;
                    if (!(LfRatio > 0.3))
                        LfRatio = 0.3;
                    TPv = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(TP2, TP3, LfRatio);
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TPs, TPv);
                        PA30.color = AutoCADInteropCommon.ACAD_COLOR.acMagenta;
                    }
                    baFlightR[6] = TPv[0]; baFlightR[7] = TPv[1]; baFlightR[8] = TPv[2];
                    noOfBars = System.Convert.ToInt32(System.Math.Round((rc.GetDistTwoPs(TPs, TPv) / dSp), 0) + 1);
                    DistributeBarsTwoPointsStairCase(TPv, TPs, noOfBars, dBar, false, false);
                    nBarsTotal = nBarsTotal + noOfBars - 1;

                    // The distribution-bar entry is the same as in the other branch: a straight 2D
                    // bar of length WSW - 2*dc, built only for BBS.
                    double[] xxyyzz = null;
                    List<double> BarLOut;
                    if (reportMode == ReportMode.BBS)
                    {
                        BarLOut = new List<double>();
                        BarLOut.Add(0.0);
                        BarLOut.Add(0.0);
                        BarLOut.Add(WSW - 2.0 * dc);
                        BarLOut.Add(0.0);
                        xxyyzz = BarLOut.ToArray();
                    }
                    // As in the other branch, this extension is scaled by SLW with a 0.15 floor
                    // and is only drawn, not scheduled.
                    LfRatio = Ld / SLW;
                    if (!(LfRatio > 0.15))
                        LfRatio = 0.15;
                    TPv = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(TP5, TP4, LfRatio);
                    if (reportMode == ReportMode.CAD2D)
                    {
                        PA30 = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.AddLine(TPs, TPv);
                        PA30.color = AutoCADInteropCommon.ACAD_COLOR.acMagenta;

                        // Each of the four main-bar arrays becomes a 3D polyline. The assignment
                        // to variables mirrors the other branch's roles, not their names.
                        MainBarFL = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(baMainLDST);
                        MainBarLD = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(baFlightL);
                        MainBarST = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(baFlightR);
                        SBarBlS = MelnoNix.Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(baFlightM);
                    }
                    else if (reportMode == ReportMode.BBS)
                    {
                        // In this branch RotateObjAbtXYZAxes2D gets false before each bar is
                        // flattened and copied through ReverseCoords.
                        RotateObjAbtXYZAxes2D(ref baMainLDST, false);
                        baMainLDST = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(baMainLDST);
                        double[] baMainLDST0 = new double[baMainLDST.Length];
                        ReverseCoords(baMainLDST, ref baMainLDST0);
                        // The first row carries the flight number and the GP value with the
                        // "(FLIGHT@1)" suffix; the remaining rows leave those fields empty.
                        BarBendingScheduleOutputs.BBSStairCaseBars(Flights.FDRow.FN.ToString(),
                            Flights.GP.ToString() + "(FLIGHT@1)", "#" + barDesig + "@" + barMark, "Bottom Main Crank",
                            dBarDBS, nBars, baMainLDST0, 1);

                        RotateObjAbtXYZAxes2D(ref baFlightL, false);
                        baFlightL = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(baFlightL);
                        double[] baFlightL0 = new double[baFlightL.Length];
                        ReverseCoords(baFlightL, ref baFlightL0);
                        BarBendingScheduleOutputs.BBSStairCaseBars("", "",
                            "#" + barDesig + "@" + barMark, "End Landing Crank",
                            dBarDBS, nBars, baFlightL0, 1);

                        RotateObjAbtXYZAxes2D(ref baFlightR, false);
                        baFlightR = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(baFlightR);
                        double[] baFlightR0 = new double[baFlightR.Length];
                        ReverseCoords(baFlightR, ref baFlightR0);
                        BarBendingScheduleOutputs.BBSStairCaseBars("", "",
                            "#" + barDesig + "@" + barMark, "Start Landing Crank",
                            dBarDBS, nBars, baFlightR0, 1);

                        RotateObjAbtXYZAxes2D(ref baFlightM, false);
                        baFlightM = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(baFlightM);
                        double[] baFlightM0 = new double[baFlightM.Length];
                        ReverseCoords(baFlightM, ref baFlightM0);
                        BarBendingScheduleOutputs.BBSStairCaseBars("", "",
                            "#" + barDesig + "@" + barMark, "Start Landing Additional",
                            dBarDBS, nBars, baFlightM0, 1);

                        //Write Distribution bars
                        BarBendingScheduleOutputs.BBSStairCaseBars("", "",
                            "", "Distribution Bars",
                            dBar * 1000.0, nBarsTotal, xxyyzz, 1);
                    }
                    #endregion
                }
            }
            catch
            {
                // A bare throw keeps the original exception and stack trace unchanged.
                throw;
            }
        }

        #endregion
    }
}
