/*
 * Draws a beam's 2D reinforcement detail in AutoCAD through COM interop, or writes its
 * bar-bending-schedule rows, and holds the plane geometry this needs. RebarBeams2D lays a
 * temporary centreline and calls DistributeBeamBarsBottomAndTop2D for the top bars and then the
 * bottom bars. It then builds a cranked-bar profile table that CrankedBarLD turns into points, and
 * either stores those points as a named block (CAD2D) or sends them with stirrup counts to
 * BarBendingScheduleOutputs (BBS). InsertCSBars moves cross-section bar blocks into place, draws
 * stirrups on the top pass and labels the bars through TextInsertionCSBars. The two RoundVertices
 * overloads replace each bend with a tangent point, an arc midpoint and a second tangent point,
 * chaining the angle helpers, CircleCentrefromGivenTwoPointsAndRadius and
 * IntersectionPtArcAndLine, with settings from row 0 of tables in ProESTMDI.ME.dsReBarOptions.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.Win32;

using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;


namespace MelnoNix
{
    public partial class AutoCADUtil
    {
        // p1 and p2 are the 3d coordinates in double array of size 3
        // returns angle between 0 and 2*PI
        public static Double GetAngleOfLineWrtXAxisDirect(Double[] p1, Double[] p2)
        {
            // Divides p2 − p1 by its 3D length to get a unit direction d, then reads the angle
            // from d's x component and the sign of its y component. Coincident points make the
            // length zero, so d and the result are NaN.
            Double ang = new Double();
            Double[] d = new Double[3];
            // The length includes z, so for points at different heights the x share shrinks: p2 −
            // p1 = (1,0,1) gives 7π/4, not the plan angle 0.
            d[0] = (p2[0] - p1[0]) / (Math.Sqrt(Math.Pow(p1[0] - p2[0], 2) + Math.Pow(p1[1] - p2[1], 2) + Math.Pow(p1[2] - p2[2], 2)));
            d[1] = (p2[1] - p1[1]) / (Math.Sqrt(Math.Pow(p1[0] - p2[0], 2) + Math.Pow(p1[1] - p2[1], 2) + Math.Pow(p1[2] - p2[2], 2)));
            d[2] = (p2[2] - p1[2]) / (Math.Sqrt(Math.Pow(p1[0] - p2[0], 2) + Math.Pow(p1[1] - p2[1], 2) + Math.Pow(p1[2] - p2[2], 2)));
            double d1 = 0;
            double ang1 = 0;
            // Rounding to 8 places lets directions that are axis-parallel up to float noise hit
            // the exact ±1 tests below.
            d1 = Math.Round(d[0], 8);
            // Upper half-plane: atan(−x/√(1−x²)) + 2·atan(1) equals arccos(x), giving an angle in
            // (0, π). For p1 = (0,0,0) and p2 = (1,1,0), d1 ≈ 0.70710678 and the result is π/4.
            if (d[1] > 0)
            {
                if (d1 == -1)
                    ang1 = Math.PI;
                else if (d1 == 1)
                    ang1 = 0;
                else if (d1 == 0 && d[1] == 1)
                    ang1 = Math.PI / 2;
                else
                    ang1 = Math.Atan(-d1 / Math.Sqrt(-d1 * d1 + 1)) + 2 * Math.Atan(1);
            }
            else
            {
                // Lower half-plane, including d[1] = 0: the expression is |arccos(x) − 2π| = 2π −
                // arccos(x), so angles fall in [π, 2π]. For p2 − p1 = (1,−1,0) the result is 7π/4,
                // while a pure +X direction returns 0 through the d1 == 1 case rather than 2π.
                if (d1 == -1)
                    ang1 = Math.PI;
                else if(d1 == 1)
                    ang1 = 0;
                else if (d1 == 0 && d[1] == -1)
                    ang1 = (3 * Math.PI) / 2;
                else
                    ang1 = Math.Abs(Math.Atan(-d1 / Math.Sqrt(-d1 * d1 + 1)) - 6 * Math.Atan(1));
            }

            ang = ang1;
            return ang;
        }

        // this function provides the point on the line joining p1 and p2
        // at the fraction of the line given as input to the function.
        // both p1 and p2 are 3d coordinates

        public static double[] GetPointDividing_TwoPoints_in_MN_Ratio3D(double[] p1, double[] p2, double Fraction)
        {
            // m + n is 1, so the result is p1 + Fraction·(p2 − p1): Fraction 0 gives p1, 1 gives
            // p2, and p1 = (0,0,0), p2 = (4,0,0), Fraction 0.25 gives (1,0,0). Values outside 0..1
            // extend the line past an end point.
            double m = 0, n = 0;
            m = Fraction;
            n = 1 - Fraction;
            Double[] retValue = new Double[3];
            retValue[0] = ((m * p2[0] + n * p1[0]) / (m + n));
            retValue[1] = ((m * p2[1] + n * p1[1]) / (m + n));
            retValue[2] = ((m * p2[2] + n * p1[2]) / (m + n));
            return retValue;
        }

        /// <summary>
        /// Returns only x and y of the centre of a circle of radius R through p1 and p2, choosing
        /// between the two possible centres by the arc direction from p1 to p2. Every term repeats
        /// q = √((4R² − c²)/c²), where c is the chord length, so the centre lies √(R² − c²/4) from
        /// the chord midpoint. The chord must not exceed 2R, or Math.Pow of a negative number to
        /// 0.5 yields NaN.
        /// </summary>
        public static double[] CircleCentrefromGivenTwoPointsAndRadius(double[] p1, double[] p2,
                                   double R, bool CounterClockWise)
        {
            double[] Cen = new double[2];
            double x1 = 0, x2 = 0, y1 = 0, y2 = 0;

            x1 = p1[0];
            x2 = p2[0];
            y1 = p1[1];
            y2 = p2[1];

            // Clockwise: centre = midpoint + (q/2)·(y2 − y1, −(x2 − x1)), the side to the right of
            // travel from p1 to p2. For p1 = (1,0), p2 = (0,1), R = 1, q is 1 and the centre is
            // (1,1).
            if (CounterClockWise == false)
            {
                Cen[0] = (x1 / 2 + x2 / 2 - y1 * Math.Pow((-(Math.Pow(x1, 2) - 4 * Math.Pow(R, 2)
                        - 2 * x1 * x2 + Math.Pow(x2, 2) + Math.Pow(y1, 2)
                        - 2 * y1 * y2 + Math.Pow(y2, 2))
                        / (Math.Pow(x1, 2) - 2 * x1 * x2 + Math.Pow(x2, 2)
                        + Math.Pow(y1, 2) - 2 * y1 * y2 + Math.Pow(y2, 2))), 0.5) / 2 + y2 * Math.Pow((
                        -(Math.Pow(x1, 2) - 4 * Math.Pow(R, 2) - 2 * x1 * x2 + Math.Pow(x2, 2) + Math.Pow(y1, 2)
                        - 2 * y1 * y2 + Math.Pow(y2, 2))
                        / (Math.Pow(x1, 2) - 2 * x1 * x2 + Math.Pow(x2, 2) + Math.Pow(y1, 2) -
                        2 * y1 * y2 + Math.Pow(y2, 2))), 0.5) / 2);

                Cen[1] = (y1 / 2 + y2 / 2 + x1 * Math.Pow((-(Math.Pow(x1, 2) - 4 * Math.Pow(R, 2) - 2 * x1 * x2 + Math.Pow(x2, 2)
                    + Math.Pow(y1, 2) - 2 * y1 * y2 + Math.Pow(y2, 2))
                    / (Math.Pow(x1, 2) - 2 * x1 * x2 + Math.Pow(x2, 2) + Math.Pow(y1, 2)
                    - 2 * y1 * y2 + Math.Pow(y2, 2))), 0.5) / 2 - x2 * Math.Pow((-(Math.Pow(x1, 2) - 4 * Math.Pow(R, 2)
                    - 2 * x1 * x2 + Math.Pow(x2, 2) + Math.Pow(y1, 2) - 2 * y1 * y2 + Math.Pow(y2, 2))
                    / (Math.Pow(x1, 2) - 2 * x1 * x2 + Math.Pow(x2, 2) + Math.Pow(y1, 2) - 2 * y1 * y2 + Math.Pow(y2, 2))), 0.5) / 2);
            }
            else
            {
                // Counterclockwise: x is solved from the perpendicular-bisector equation 2(x1 −
                // x2)·x = x1² − x2² + y1² − y2² − 2(y1 − y2)·y, where y is the same expression
                // assigned to Cen[1] below. For p1 = (1,0), p2 = (0,1), R = 1 this gives 0.
                Cen[0] = (-(2 * y1 * (y1 / 2 + y2 / 2 - x1 * Math.Pow((-(Math.Pow(x1, 2) - 4 * Math.Pow(R, 2)
                    - 2 * x1 * x2 + Math.Pow(x2, 2) + Math.Pow(y1, 2) - 2 * y1 * y2 + Math.Pow(y2, 2))
                    / (Math.Pow(x1, 2) - 2 * x1 * x2 + Math.Pow(x2, 2) + Math.Pow(y1, 2)
                    - 2 * y1 * y2 + Math.Pow(y2, 2))), 0.5) / 2 + x2 * Math.Pow((-(Math.Pow(x1, 2)
                    - 4 * Math.Pow(R, 2) - 2 * x1 * x2 + Math.Pow(x2, 2) + Math.Pow(y1, 2)
                    - 2 * y1 * y2 + Math.Pow(y2, 2))
                    / (Math.Pow(x1, 2) - 2 * x1 * x2 + Math.Pow(x2, 2) + Math.Pow(y1, 2) - 2 * y1 * y2 + Math.Pow(y2, 2))), 0.5) / 2)
                    - 2 * y2 * (y1 / 2 + y2 / 2 - x1 * Math.Pow((-(Math.Pow(x1, 2) - 4 * Math.Pow(R, 2) - 2 * x1 * x2 + Math.Pow(x2, 2)
                    + Math.Pow(y1, 2) - 2 * y1 * y2 + Math.Pow(y2, 2))
                    / (Math.Pow(x1, 2) - 2 * x1 * x2 + Math.Pow(x2, 2) + Math.Pow(y1, 2) - 2 * y1 * y2 + Math.Pow(y2, 2))), 0.5) / 2
                    + x2 * Math.Pow((-(Math.Pow(x1, 2) - 4 * Math.Pow(R, 2) - 2 * x1 * x2 + Math.Pow(x2, 2)
                    + Math.Pow(y1, 2) - 2 * y1 * y2 + Math.Pow(y2, 2))
                    / (Math.Pow(x1, 2) - 2 * x1 * x2 + Math.Pow(x2, 2) + Math.Pow(y1, 2) - 2 * y1 * y2 + Math.Pow(y2, 2))), 0.5) / 2))
                    + Math.Pow(x1, 2) - Math.Pow(x2, 2) + Math.Pow(y1, 2) - Math.Pow(y2, 2)) / (2 * x1 - 2 * x2);

                // y = midpoint y + (q/2)·(x2 − x1), which puts the centre left of the chord; the
                // same example gives 0, so the centre is the origin.
                Cen[1] = y1 / 2 + y2 / 2 - x1 * Math.Pow((-(Math.Pow(x1, 2) - 4 * Math.Pow(R, 2) - 2 * x1 * x2 + Math.Pow(x2, 2)
                    + Math.Pow(y1, 2) - 2 * y1 * y2 + Math.Pow(y2, 2))
                    / (Math.Pow(x1, 2) - 2 * x1 * x2 + Math.Pow(x2, 2) + Math.Pow(y1, 2) - 2 * y1 * y2 + Math.Pow(y2, 2))), 0.5) / 2
                    + x2 * Math.Pow((-(Math.Pow(x1, 2) - 4 * Math.Pow(R, 2) - 2 * x1 * x2 + Math.Pow(x2, 2) + Math.Pow(y1, 2)
                    - 2 * y1 * y2 + Math.Pow(y2, 2))
                    / (Math.Pow(x1, 2) - 2 * x1 * x2 + Math.Pow(x2, 2) + Math.Pow(y1, 2) - 2 * y1 * y2 + Math.Pow(y2, 2))), 0.5) / 2;
            }
            return Cen;
        }

        /// <summary>
        /// Computes the same value, by the same steps, as GetAngleOfLineWrtXAxisDirect;
        /// IntersectionPtArcAndLine calls this one.
        /// </summary>
        public static Double GetAngleOfLineWrtXAxis(Double[] p1, Double[] p2)
        {
            Double ang = new Double();

            Double[] d = new Double[3];
            d[0] = (p2[0] - p1[0]) / (Math.Sqrt(Math.Pow(p1[0] - p2[0], 2) + Math.Pow(p1[1] - p2[1], 2) + Math.Pow(p1[2] - p2[2], 2)));
            d[1] = (p2[1] - p1[1]) / (Math.Sqrt(Math.Pow(p1[0] - p2[0], 2) + Math.Pow(p1[1] - p2[1], 2) + Math.Pow(p1[2] - p2[2], 2)));
            d[2] = (p2[2] - p1[2]) / (Math.Sqrt(Math.Pow(p1[0] - p2[0], 2) + Math.Pow(p1[1] - p2[1], 2) + Math.Pow(p1[2] - p2[2], 2)));
            double d1 = 0;
            double ang1 = 0;
            d1 = Math.Round(d[0], 8);
            if (d[1] > 0)
            {
                if (d1 == -1)
                    ang1 = Math.PI;
                else if (d1 == 1)
                    ang1 = 0;
                else if (d1 == 0 && d[1] == 1)
                    ang1 = Math.PI / 2;
                else
                    ang1 = Math.Atan(-d1 / Math.Sqrt(-d1 * d1 + 1)) + 2 * Math.Atan(1);
            }
            else
            {
                if (d1 == -1)
                    ang1 = Math.PI;
                else if (d1 == 1)
                    ang1 = 0;
                else if (d1 == 0 && d[1] == -1)
                    ang1 = (3 * Math.PI) / 2;
                else
                    ang1 = Math.Abs(Math.Atan(-d1 / Math.Sqrt(-d1 * d1 + 1)) - 6 * Math.Atan(1));
            }
            ang = ang1;
            return ang;
        }

        /// <summary>
        /// Returns the point halfway along the arc of radius R around Centre from Stpt to Edpt in
        /// the given direction. All three inputs need a z element because the angle helper reads
        /// index 2, and the result has only x and y.
        /// </summary>
        public static Double[] IntersectionPtArcAndLine(Double[] Centre, Double[] Stpt, Double[] Edpt, Double R, bool CCW)
        {
            Double Angcurr = 0;
            Double[] intersect = new Double[2];
            double AngStpt = 0;
            double AngEdpt = 0;

            AngStpt = GetAngleOfLineWrtXAxis(Centre, Stpt);
            AngEdpt = GetAngleOfLineWrtXAxis(Centre, Edpt);

            // 8·atan(1) is 2π. For a counterclockwise arc the end angle is raised by 2π when it is
            // below the start, so AngEdpt − AngStpt becomes the positive sweep.
            if (CCW==true)
            {
                if ((AngEdpt) < (AngStpt))
                {
                    AngEdpt = AngEdpt + 8 * Math.Atan(1);
                }
            }
            else if ((AngEdpt) > (AngStpt))
            {
                // Clockwise arcs are unwrapped the other way, so the end angle lies below the start.
                AngEdpt = AngEdpt - 8 * Math.Atan(1);
            }
            // For Centre (0,0,0), Stpt (1,0,0), Edpt (0,1,0): counterclockwise gives mid angle π/4
            // and the point (0.707, 0.707). Clockwise turns π/2 into −3π/2, so the mid angle is
            // −3π/4 and the point is (−0.707, −0.707), on the long way round.
            Angcurr = AngStpt + (AngEdpt - AngStpt) / 2;

            intersect[0] = Centre[0] + R * Math.Cos(Angcurr);
            intersect[1] = Centre[1] + R * Math.Sin(Angcurr);

            return intersect;
        }

        #region Rebar Beams
        /// <summary>
        /// This function calls the other functions that contributes to the CAD 2D P&amp;B for beams
        /// </summary>
        /// <param name="UCS">Origin of drawing</param>
        /// <param name="CoverMain"></param>
        /// <param name="MainBarDia">Diameter of the longitudinal bar in AutoCAD scale</param>
        /// <param name="StirrupBarDia">Bar dia of the stirrup in AutoCAD scale</param>
        /// <param name="hookAngle">Hook angle of the stirrup in degree</param>
        /// <param name="AnchorL">Hook length of the stirrup in AutoCAD scale</param>
        /// <param name="Width"></param>
        /// <param name="Height"></param>
        /// <param name="Length"></param>
        /// <param name="LF"></param>
        /// <param name="SF"></param>
        /// <param name="drFinal"></param>
        /// <param name="drBeamRow"></param>
        /// <param name="Le">Centerline length of the beam</param>
        /// <param name="De">Crank length for the beam</param>
        /// <param name="BF">Final crank location in terms of ratio</param>
        /// <param name="BN"></param>
        /// <param name="reportMode"></param>
        public static void RebarBeams2D(double[] UCS, double CoverMain,
            double MainBarDia, double StirrupBarDia, double hookAngle, double AnchorL,
            double Width, double Height, double Length, double LF, double SF,
            BuildingDBase.BeamFinalDetailingRow drFinal, BuildingDBase.BEAMRow drBeamRow,
            double Le, double De, double BF, ref string BN,
            AutoCADUtil.ReportMode reportMode)
        {

            // An exception in setup or in the top and bottom distribution calls is caught by the
            // empty outer catch, so the method returns without drawing or reporting the rest.
            try
            {
                 // An empty options table throws here and lands in that outer catch.
                 DBOptions.BeamSpecRow drectBs = (DBOptions.BeamSpecRow)ProESTMDI.ME.dsReBarOptions.BeamSpec.Rows[0];
                DBOptions.GeneralRow drectSetting = (DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];
                AcadEntity[] MainBars = null;      // dummy object
                AcadEntity[] MainBarsCS = null;    // dummy object

                bool IsBottom = false;

                double[] Chainage = new double[3];
                double[] StPt = new double[3];
                double[] Origin = new double[3];
                double[] SP = new double[3];  // to receive the insertion point of the acadline
                double[] rectSP = new double[3];
                rectSP[0] = 0;
                rectSP[1] = 0; 
                rectSP[2] = 0;
                double[] BPts=null;

                double[] table = new double[12];

                StPt[0] = 0;
                StPt[1] = 0;
                StPt[2] = 0;
                
                Origin[0] = UCS[0];
                // The beam centreline sits at half the height above UCS and runs Length along X.
                // In CAD2D mode it is drawn as a line, then deleted after the bar block is made;
                // CrankedBarLD takes the beam's length Le in both modes.
                Origin[1] = UCS[1] + Height / 2;
                Origin[2] = UCS[2];

                // SP is the far end of the centreline, Length along X at the same height.
                SP[0] = UCS[0] + Length;
                SP[1] = UCS[1] + Height / 2;
                SP[2] = UCS[2];

                double[] s = new double[3];
                // s and e are copies, so rewriting Origin further down leaves the points handed to
                // AECLine unchanged.
                s[0] = Origin[0];
                s[1] = Origin[1];
                s[2] = Origin[2];

                double[] e = new double[3];
                e[0] = SP[0];
                e[1] = SP[1];
                e[2] = SP[2];

                AECLine Beam = new AECLine(s, e);
                AcadLine acadLine = null;
                // Only CAD2D puts the centreline in model space; in other modes acadLine stays
                // null, and its Delete call below is also inside a CAD2D branch.
                if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                {
                    acadLine=Program.objACAD.ActiveDocument.ModelSpace.AddLine(Origin, SP);//y1 will be Defined only in the Function Drawing The Section in the Case of 2d
                    acadLine.color = ACAD_COLOR.acWhite;
                }

                // Only element 2 of Chainage is set or used, and it goes as a single value to both
                // distribution calls.
                Chainage[2] = LF + Height / 2;

                Origin[0] = UCS[0];
                // The origin handed to the distribution calls sits 2.5 heights above UCS.
                Origin[1] = UCS[1] + 2.5 * Height;
                Origin[2] = UCS[2];

                // The top pass runs first. MainBars and MainBarsCS are passed by ref to both
                // passes, so the bottom pass receives whatever arrays the top pass left in them.
                IsBottom = false;

                /***************************************/
                ///   BOTTOM TOP REINFORCEMENT   ///
                /***************************************/

                DistributeBeamBarsBottomAndTop2D(IsBottom, Width, Height, Chainage[2], ref MainBars, ref MainBarsCS,
                            CoverMain, MainBarDia, StirrupBarDia, Beam, SF, drBeamRow, Origin, UCS, 
                            hookAngle, AnchorL, drFinal, reportMode);

                // Origin is an array and reaches the callee by reference, so rebuilding it gives
                // the bottom pass the same origin whatever the top pass wrote into it.
                Origin[0] = UCS[0];
                Origin[1] = UCS[1] + 2.5 * Height;
                Origin[2] = UCS[2];

                IsBottom = true;

                DistributeBeamBarsBottomAndTop2D(IsBottom, Width, Height, Chainage[2], ref MainBars, ref MainBarsCS,
                            CoverMain, MainBarDia, StirrupBarDia, Beam, SF, drBeamRow, Origin, UCS,
                            hookAngle, AnchorL, drFinal, reportMode);

                //----------------------------------------------------------------
                //    PLOTTING BARS
                //----------------------------------------------------------------

                #region 2D P&B of Beams
                try
                {
                    // table holds six x, y pairs for a bar cranked down by De: (0,0), (BF·Le,0),
                    // (BF·Le + De, −De), ((1 − BF)·Le − De, −De), ((1 − BF)·Le, 0), (Le, 0). For
                    // Le = 6, BF = 0.25, De = 0.3 the points are (0,0), (1.5,0), (1.8,−0.3),
                    // (4.2,−0.3), (4.5,0), (6,0).
                    table[0] = 0;
                    table[1] = 0;
                    table[2] = BF * Le;

                    table[3] = 0;
                    // A drop of De over a run of De makes each sloped leg 45 degrees.
                    table[4] = table[2] + De;
                    table[5] = -De;

                    table[6] = (1 - BF) * Le - De;
                    table[7] = -De;

                    table[8] = (1 - BF) * Le;
                    table[9] = 0;

                    table[10] = Le;
                    table[11] = 0;
                    // CrankedBarLD fills BPts by ref, and both modes below read it. An error from
                    // here to the end of this region falls into the inner catch, so the stirrup
                    // BBS section still runs.
                    CrankedBarLD(false, ref BPts, Le, drBeamRow, SF, CoverMain, MainBarDia, table);
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        // The block name encodes every bar coordinate to three decimals, so bars
                        // with the same shape get the same name; BPts {0, 1.5} would give
                        // BS2DCk0.0001.500. BN is by ref, so the caller receives it.
                        BN = "BS2DCk";
                        foreach (double y in BPts)
                        {
                            BN += y.ToString("#0.000");
                        }

                        object Blocks;

                        try
                        {
                            // Blocks.Item throws when no block has this name; the catch then
                            // builds the block at the drawing origin with RebarShapeOnBlock, so an
                            // existing block is reused rather than rebuilt.
                            Blocks = Program.objACAD.ActiveDocument.Blocks.Item(BN);

                        }
                        catch
                        {
                            RebarShapeOnBlock(rectSP, BN, BPts, (MainBarDia));
                        }
                        // Once the block exists, the centreline drawn earlier is removed.
                        acadLine.Delete();
                    }
                    else if (reportMode == ReportMode.BBS)
                    {
                        // BBS mode writes one crank row. MainBarDia / SF · 1000 reverses the /1000
                        // · SF scaling that turns millimetres into drawing units below.
                        BarBendingScheduleOutputs.BBSBeams(drBeamRow.FDRow.FN,
                            drBeamRow.BN, drFinal.BMID.ToString(), "Crank", MainBarDia / SF * 1000, 1, BPts, "L=", "B=",
                            "D=", 1);
                    }
                }
                catch
                {
                }
                #endregion
                // Stirrup schedule rows are written only in BBS mode.
                if (reportMode == ReportMode.BBS)
                {
                    #region BBS for Beams
                    try
                    {                        
                        int NumbersOfBars = 0;
                        string SR1st;
                        string SR2nd;
                        double Bar1 = 0;
                        double Bar2 = 0;
                        double BarSpacing = 0;
                        double TorBarsStart = 0;
                        double TorBarsEnd = 0;

                        List<double> SLocation = new List<double>();

                        // Only the first shear design results row is used, and its SResultAt and
                        // EResultAt bound the end zones.
                        BuildingDBase.BeamShearDesignResultsRow drShear = drFinal.BeamMemberRow.GetBeamShearDesignResultsRows()[0];
                        SLocation.Add(0);
                        SLocation.Add(drShear.SResultAt);
                        SLocation.Add(drShear.EResultAt);
                        // Stirrup zones run from 0 to the shear design's SResultAt and from its
                        // EResultAt to the beam length in millimetres. Only the first pair and the
                        // last pair are counted.
                        SLocation.Add(drFinal.BeamMemberRow.BEAMRow.L * 1000);

                        // Millimetre positions become drawing units through /1000 · SF; Bar1 and
                        // Bar2 bound the first zone.
                        Bar1 = SLocation[0]/1000 * SF;
                        Bar2 = SLocation[1]/1000 * SF;
                        // A     
                        SR1st = drFinal.SR;
                        // After splitting on '#' and '@' with empty parts removed, element 2 is
                        // taken as the spacing in millimetres; an SR such as "2#10@150" gives the
                        // parts 2, 10 and 150.
                        string[] SRParts1st = SR1st.Split(new string[] { "#", "@" }, StringSplitOptions.RemoveEmptyEntries);
                        BarSpacing = Convert.ToDouble(SRParts1st[2])/1000 * SF;
                        // Bars in a zone = zone length / spacing, rounded, plus one for the
                        // starting bar. With SF = 1, SResultAt = 1500 and spacing 150: Bar2 = 1.5,
                        // spacing 0.15, so 10 + 1 = 11 bars.
                        NumbersOfBars = (int)Math.Round((Bar2 - Bar1) / BarSpacing, 0) + 1;
                        TorBarsStart = Bar2;

                        // C
                        Bar1 = SLocation[SLocation.Count-2]/1000 * SF;
                        Bar2 = SLocation[SLocation.Count-1] /1000 * SF;
                        // The last zone reads the same SR string, so both end zones share one
                        // spacing.
                        SR2nd = drFinal.SR;
                        string[] SRParts2nd = SR2nd.Split(new string[] { "#", "@" }, StringSplitOptions.RemoveEmptyEntries);
                        BarSpacing = Convert.ToDouble(SRParts2nd[2])/1000 * SF;
                        NumbersOfBars = NumbersOfBars + (int)Math.Round((Bar2 - Bar1) / BarSpacing, 0) + 1;
                        // The middle zone runs from the end of the first zone (TorBarsStart) to
                        // this start of the last zone.
                        TorBarsEnd = Bar1;

                        // tor bars
                        BarSpacing = MinimumStirrupDiaAndSpacing((Height - CoverMain - 0.5 * MainBarDia) / SF * 1000)/1000 * SF;
                        // The middle zone runs from the end of the first zone to the start of the
                        // last.
                        NumbersOfBars = NumbersOfBars + (int)Math.Round((TorBarsEnd - TorBarsStart) / BarSpacing, 0) + 1;

                        // stirrup
                        double[] hookLen = DrawTiesToPolygonalColumns2D(Width, Height, CoverMain, StirrupBarDia, 
                            AnchorL, hookAngle);
                        // Hook lengths come from DrawTiesToPolygonalColumns2D with the beam width
                        // and height. One tie row carries the summed count of all three zones, and
                        // its D label is (LT − LF) times 1000.
                        BarBendingScheduleOutputs.BBSBeams(drBeamRow.FDRow.FN,
                            drBeamRow.BN, drFinal.BMID.ToString(), drFinal.SR + " Tie", StirrupBarDia / SF * 1000, 
                            NumbersOfBars, hookLen, "L=" + (drBeamRow.L * 1000).ToString(),
                             "B=" + (drBeamRow.B * 1000).ToString(), "D=" + (drBeamRow.LT * 1000 - drBeamRow.LF * 1000).ToString(), 2);
                    }
                    catch
                    {
                    }
                    #endregion BBS for Beams
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// This function Insert the Bars in CAD 2d P&amp;B for Beams
        /// </summary>
        /// <param name="MainBars"></param>
        /// <param name="MainBarsCS"></param>
        /// <param name="Origin"></param>
        /// <param name="SP"></param>
        /// <param name="CoverMain"></param>
        /// <param name="MainBarDia"></param>
        /// <param name="StirrupBarDia"></param>
        /// <param name="Width"></param>
        /// <param name="LF"></param>
        /// <param name="Length"></param>
        /// <param name="Height"></param>
        /// <param name="SF"></param>
        /// <param name="Str"></param>
        /// <param name="IsBottom"></param>
        /// <param name="i"></param>
        /// <param name="UCS"></param>
        /// <param name="AnchorL"></param>
        /// <param name="hookAngle"></param>
        /// <param name="drFinal"></param>
        /// <param name="Chainage"></param>
        public static void InsertCSBars(
            ref AcadEntity[] MainBars,
            ref AcadEntity[] MainBarsCS,
            double[] Origin, double[] SP, double CoverMain, double MainBarDia, double StirrupBarDia,
            double Width, double LF, double Length, double Height, double SF, string Str,
            bool IsBottom, int i, double[] UCS, double AnchorL, double hookAngle,
            BuildingDBase.BeamFinalDetailingRow drFinal, double Chainage)
        {
            // Rectangle is filled by ref in AddRectangleAtOrigin2D and only serves as the base for
            // the stirrup outline.
            AcadLWPolyline Rectangle = null;
            AcadEntity[] StirrupBars = null;
            int j = 0;

            // Move shifts each bar by the vector from Origin to SP; null slots in MainBarsCS are
            // skipped.
            while (j <= MainBarsCS.GetUpperBound(0))
            {
                if (MainBarsCS[j] != null)
                {
                    MainBarsCS[j].Move(Origin, SP); // PLACING BAR AT PROPER LOCATION
                }
                j = j + 1;
            }

            // Only the top pass (IsBottom false) draws the section outline and stirrups.
            if (IsBottom == false)
            {
                AddRectangleAtOrigin2D(SP, Width, Height, ref Rectangle);
                // The outline is offset by −(cover − half the stirrup diameter), and only the
                // first object returned is used as the stirrup path.
                object[] InnerRectangle = Rectangle.Offset(-(CoverMain - StirrupBarDia / 2));
                AcadLWPolyline tem = (AcadLWPolyline)InnerRectangle[0];

                // StirrupBars is still null when passed here.
                AutoCADUtil.DrawStirrupsToPolygonalBeams2D(UCS, Length, tem, Height, MainBarDia, StirrupBarDia,
                        CoverMain, AnchorL, hookAngle, StirrupBars, SF, drFinal, Chainage);

                // The full-size outline was only the offset base and is deleted.
                Rectangle.Delete();
            }

            #region BAR MARK

            // SP is passed as the UCS argument, so leaders and text are placed relative to the
            // moved section.
            TextInsertionCSBars(CoverMain, MainBarDia, StirrupBarDia, 
                Width, LF, Length, Height, SF, SP, Str, MainBarsCS, IsBottom, Chainage);
            #endregion
        }


        /// <summary>
        /// Rounds the single vertex M of PLIN by inserting tangent points into PLRet and moving
        /// that vertex's copy to the arc midpoint. M needs a vertex on each side, since M − 1 and M
        /// + 1 are read. N counts vertices left straight; see the index note below.
        /// </summary>
        public static void RoundVertices(AcadLWPolyline PLIN, double BarDia, int M, ref int N, ref AcadLWPolyline PLRet)
        {
            try
            {
                DBOptions.GeneralRow drSetting = (DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];
                double BendRadius = 0;
                double k = drSetting.TorSteel_k;

                // The bend radius is BarDia · (k + 0.5) in BarDia's own units, so BarDia = 12 and
                // k = 2 give 30.
                BendRadius = BarDia * (k + 0.5);

                double IAngle = 0;
                double NextvertexAngle = 0;
                double[] TR1, temp1, VertexCoord;

                double[] VertexP = new double[3];

                double[] Pt1 = new double[3];
                double[] Pt2 = new double[3];


                double Dist, Dist1, c1, c2;

                VertexCoord = (double[])((AcadLWPolyline)PLIN).get_Coordinate(M);

                TR1 = (double[])((AcadLWPolyline)PLIN).get_Coordinate(M - 1);
                temp1 = (double[])((AcadLWPolyline)PLIN).get_Coordinate(M + 1);
                // Lightweight-polyline coordinates hold only x and y; they are copied into
                // three-element arrays because the angle helper reads a z element.
                Pt1[0] = TR1[0];
                Pt1[1] = TR1[1];
                VertexP[0] = VertexCoord[0];
                VertexP[1] = VertexCoord[1];
                Pt2[0] = temp1[0];
                Pt2[1] = temp1[1];
                // IAngle is the heading of the incoming segment and NextvertexAngle that of the
                // outgoing one, both in [0, 2π].
                IAngle = GetAngleOfLineWrtXAxisDirect(Pt1, VertexP);
                NextvertexAngle = GetAngleOfLineWrtXAxisDirect(VertexP, Pt2);

                double DA = 0;
                double[] s = new double[2],
                         ep = new double[2], ep1 = new double[2];
                bool CCW = true;

                // Headings equal to one decimal place count as straight: no vertices are added and
                // N grows by one.
                if (Math.Round(NextvertexAngle, 1) == Math.Round(IAngle, 1))
                {
                    N = N + 1;
                }
                else
                {
                    // DA becomes the turn angle, with magnitude at most π, and CCW marks a left
                    // turn. For IAngle = 350° and NextvertexAngle = 10°, DA = −340° is folded to
                    // 20° with CCW true.
                    if (NextvertexAngle > IAngle)
                    {
                        DA = NextvertexAngle - IAngle;
                        CCW = true;

                        if (DA > Math.PI)
                        {
                            DA = 2 * Math.PI - DA;
                            CCW = false;
                        }
                    }
                    else
                    {
                        DA = NextvertexAngle - IAngle;
                        CCW = false;

                        if (DA < -Math.PI)
                        {
                            DA = 2 * Math.PI + DA;
                            CCW = true;
                        }
                    }
                    // Dist is the tangent length from the vertex to each tangent point, R / tan((π
                    // − |DA|)/2): a 90° turn gives R, and a 45° turn gives about 0.414 R.
                    Dist = BendRadius / Math.Tan((Math.PI - Math.Abs(DA)) / 2);
                    Dist1 = GetDistBet_p1_p2_3D(Pt1, VertexP);
                    // The first tangent point lies Dist before the vertex on the incoming segment.
                    double[] f = GetPointDividing_TwoPoints_in_MN_Ratio3D(Pt1, VertexP, 1 - Dist / Dist1);
                    c1 = GetDistBet_p1_p2_3D(f, VertexP);
                    c2 = Math.Sqrt(Math.Pow(BendRadius, 2) + Math.Pow(c1, 2));

                    // If PLRet starts as a copy of PLIN and N starts at 1, the insert index M +
                    // 2·(M − N) is M plus two for each earlier rounded vertex, so calls must run
                    // for M = 1, 2, … in order on the same PLRet and N. Inserting s pushes the
                    // vertex copy to index +1, and the second tangent point goes after it at +2.
                    s[0] = f[0]; 
                    s[1] = f[1];
                    ((AcadLWPolyline)PLRet).AddVertex(M + (M - N) * 2, (Object)s);
                    ((AcadLWPolyline)PLRet).Update();

                    // The second tangent point lies Dist past the vertex on the outgoing segment.
                    Dist1 = GetDistBet_p1_p2_3D(VertexP, Pt2);
                    f = GetPointDividing_TwoPoints_in_MN_Ratio3D(VertexP, Pt2, Dist / Dist1);
                    ep[0] = f[0];
                     ep[1] = f[1];
                    ((AcadLWPolyline)PLRet).AddVertex(M + (M - N) * 2 + 2, (Object)ep);
                    ((AcadLWPolyline)PLRet).Update();

                    ep1[0] = VertexP[0];
                     ep1[1] = VertexP[1];

                    // The bend's centre comes from the two tangent points and the radius, on the
                    // side set by CCW.
                    double[] Cen1 = CircleCentrefromGivenTwoPointsAndRadius(s, ep, BendRadius, CCW);

                    double[] a1 = new double[3], a2 = new double[3], a3 = new double[3];

                    a1[0] = s[0];
                    a1[1] = s[1];
                    a1[2] = 0;
                     
                    a2[0] =  ep[0];
                     a2[1] =  ep[1];
                    a2[2] =  0;

                    a3[0] =  Cen1[0];
                    a3[1] =  Cen1[1];
                    a3[2] = 0;

                    // g is the midpoint of the bend arc; it overwrites the vertex copy between the
                    // two tangent points, so the sharp corner becomes three vertices on the arc.
                    double[] g;
                    g = IntersectionPtArcAndLine(a3, a1, a2, BendRadius, CCW);

                    ((AcadLWPolyline)PLRet).set_Coordinate(M + (M - N) * 2 + 1, (Object)g);
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Returns a new flat x, y list in which every interior bend of PLIN is replaced by a first
        /// tangent point, an arc midpoint and a second tangent point; end points and straight
        /// vertices are kept.
        /// </summary>
        public static double[] RoundVertices(double[] PLIN, double BarDia)
        {
            System.Collections.Generic.List<double> arr = new System.Collections.Generic.List<double>();

            DBOptions.GeneralRow drSetting = (DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];
            double BendRadius = 0;
            double k = drSetting.TorSteel_k;

            // Here BarDia is divided by 1000 before scaling, unlike the polyline overload.
            BendRadius = BarDia / 1000 * (k + 0.5);

            double IAngle = 0;
            double NextvertexAngle = 0, Dist, Dist1, c1, c2;


            arr.Add(PLIN[0]);
            arr.Add(PLIN[1]);
            // i indexes the x of an interior point; for n points (2n values) it runs from 2 to 2n
            // − 4, covering points 1 to n − 2. With fewer than three points the loop does not run,
            // and only the first pair and the last pair are copied.
            for (int i = 2; i < PLIN.Length - 3; i += 2)
            {
                // NextPt is the bend vertex itself, VertexPt is the point before it and Pt2 the
                // point after.
                double[] NextPt = new double[3]; NextPt[0] = PLIN[i]; NextPt[1] = PLIN[i + 1]; NextPt[2] = 0;
                double[] VertexPt = new double[3]; VertexPt[0] = PLIN[i - 2]; VertexPt[1] = PLIN[i - 1]; VertexPt[2] = 0;
                double[] Pt2 = new double[3]; Pt2[0] = PLIN[i + 2]; Pt2[1] = PLIN[i + 3]; Pt2[2] = 0;

                IAngle = GetAngleOfLineWrtXAxisDirect(VertexPt, NextPt);
                NextvertexAngle = GetAngleOfLineWrtXAxisDirect(NextPt, Pt2);
                double DA = 0;
                bool CCW = true;
                // Headings equal to one decimal place count as straight, and the vertex is copied
                // unchanged.
                if (Math.Round(NextvertexAngle, 1) == Math.Round(IAngle, 1))
                {
                    arr.Add(PLIN[i]);
                    arr.Add(PLIN[i + 1]);
                }
                else
                {
                    if (NextvertexAngle > IAngle)
                    {
                        DA = NextvertexAngle - IAngle;
                        CCW = true;
                        if (DA > Math.PI)
                        {
                            DA = 2 * Math.PI - DA;
                            CCW = false;
                        }
                    }
                    else
                    {
                        DA = NextvertexAngle - IAngle;
                        CCW = false;
                        if (DA < -Math.PI)
                        {
                            DA = 2 * Math.PI + DA;
                            CCW = true;
                        }
                    }
                    // The tangent length is computed as in the polyline overload; for the 45°
                    // bends of a cranked bar it is R / tan(67.5°) ≈ 0.414 R.
                    Dist = BendRadius / Math.Tan((Math.PI - Math.Abs(DA)) / 2);
                    Dist1 = GetDistBet_p1_p2_3D(VertexPt, NextPt);
                    double[] P = GetPointDividing_TwoPoints_in_MN_Ratio3D(VertexPt, NextPt, 1 - Dist / Dist1);
                    c1 = GetDistBet_p1_p2_3D(P, NextPt);
                    c2 = Math.Sqrt(Math.Pow(BendRadius, 2) + Math.Pow(c1, 2));

                    arr.Add(P[0]);  // added first tangent point
                    arr.Add(P[1]);
                    // P is reused for the second tangent point, so the first is copied into s1
                    // before that.
                    double[] s1 = new double[2];
                    s1[0] = P[0];
                    s1[1] = P[1];

                    Dist1 = GetDistBet_p1_p2_3D(NextPt, Pt2);
                    P = GetPointDividing_TwoPoints_in_MN_Ratio3D(NextPt, Pt2, Dist / Dist1);
                    double[] s2 = new double[2];
                    s2[0] = P[0];
                    s2[1] = P[1];


                    double[] Cen1 = CircleCentrefromGivenTwoPointsAndRadius(s1, s2, BendRadius, CCW);

                    double[] a1 = new double[3], a2 = new double[3], a3 = new double[3];

                    a1[0] = s1[0];
                    a1[1] = s1[1];
                    a1[2] = 0;
                    a2[0] = s2[0];
                    a2[1] = s2[1];
                    a2[2] = 0;
                    a3[0] = Cen1[0];
                    a3[1] = Cen1[1];
                    a3[2] = 0;
                    double[] s3;
                    // s3 is the midpoint of the bend arc from s1 to s2 around Cen1.
                    s3 = IntersectionPtArcAndLine(a3, a1, a2, BendRadius, CCW);

                    arr.Add(s3[0]); // added midpoint
                    arr.Add(s3[1]);

                    arr.Add(P[0]);  // added second tangent point
                    arr.Add(P[1]);
                }
            }
            // The last point is appended unchanged, so a six-point cranked bar with four bends
            // returns 1 + 4·3 + 1 = 14 points, or 28 values.
            arr.Add(PLIN[PLIN.Length - 2]);
            arr.Add(PLIN[PLIN.Length - 1]);

            return arr.ToArray();
        }


        /// <summary>
        /// Draws one leader from each non-null bar block's insertion point to a shared label point
        /// beside the section at UCS, and one text Str at that point. MainBarsCS[0] must be a block
        /// reference, since its insertion point supplies the leaders' z.
        /// </summary>
        public static void TextInsertionCSBars(double CoverMain, double MainBarDia, double StirrupBarDia,
            double B, double LF, double L, double D, double SF, double[] UCS, string Str,
            AcadEntity[] MainBarsCS, bool IsBottom, double Chainage)
        {
            DBOptions.Beam2DScalingRow draw2dscale = (DBOptions.Beam2DScalingRow)ProESTMDI.ME.dsReBarOptions.Beam2DScaling.Rows[0];
            AcadText TextStPt;
            AcadLeader MainBarLeader;
            double TextHeight;
            double[] tt = new double[3];
            double[] leaderP = new double[6];
            int i;
            double[] fOrigin = null;
            double[] lineOrigin = null;

            // TH is the unscaled text height, and every size below multiplies it by SF.
            TextHeight = draw2dscale.TH;

            AcadBlockReferenceClass j = (AcadBlockReferenceClass)(MainBarsCS[0] as Object);
            lineOrigin = (double[])j.InsertionPoint;

            for (i = 0; i <= MainBarsCS.GetUpperBound(0); i++)
            {
                if (MainBarsCS[i] != null)
                {
                    AcadBlockReferenceClass f = (AcadBlockReferenceClass)(MainBarsCS[i] as Object);
                    fOrigin = (double[])f.InsertionPoint;

                    leaderP[0] = fOrigin[0];
                    leaderP[1] = fOrigin[1];
                    leaderP[2] = fOrigin[2];
                    // Top bars point to a spot half a depth left of and two thirds of a depth
                    // above UCS, and bottom bars to one half a depth right and two thirds below.
                    // For UCS (10,5) and D = 0.6 the top target is (9.7, 5.4).
                    if (IsBottom == false)
                    {
                        leaderP[3] = UCS[0] - D / 2;
                        leaderP[4] = UCS[1] + (D * 2) / 3;
                        leaderP[5] = lineOrigin[2];
                    }
                    else
                    {
                        leaderP[3] = UCS[0] + D / 2;
                        leaderP[4] = UCS[1] - (D * 2) / 3;
                        leaderP[5] = lineOrigin[2];
                    }

                    // leaderP holds two 3D points, so each leader is a single segment whose arrow
                    // sits at the bar.
                    MainBarLeader = Program.objACAD.ActiveDocument.ModelSpace.AddLeader( leaderP, (AcadEntity)null,
                        Autodesk.AutoCAD.Interop.Common.AcLeaderType.acSplineWithArrow);

                    MainBarLeader.ArrowheadSize = 0.5 * TextHeight * SF;
                }
            }

            // The text is placed once, after the loop, one scaled text height to the right of the
            // shared end point; leaderP still holds the last bar's values, and that end point is
            // the same for every bar.
            tt[0] = leaderP[3] + TextHeight * SF;
            tt[1] = leaderP[4];
            tt[2] = leaderP[5];

            // The text is half the scaled text height, white, and uses the style named Tahoma.
            TextStPt = Program.objACAD.ActiveDocument.ModelSpace.AddText(Str, tt, 0.5 * TextHeight * SF);
            TextStPt.color = ACAD_COLOR.acWhite;
            TextStPt.StyleName = "Tahoma";
        }
        #endregion Rebar Beams
    }
}
