/*
 * Draws the staircases of one floor into the active AutoCAD model space and collects post points
 * beside them. For each staircase name, StairCaseDivide reads that floor's rows from the building
 * dataset and treats each row as a flight, in the order Select returns them. Along each flight it
 * inserts step blocks and extrudes a section along the flight line. Between each row and the next
 * it extrudes a landing along either a straight or a corner path. It also keeps a side-offset line
 * for each flight and an edge line for each landing, and intersects the two sets to space posts by
 * WSpace. A "Both Sides" staircase runs the do-while body a second time on the other side, with no
 * blocks or solids.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Data;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using System.Reflection;
using TerrainLib;
using RCDesigner;
using System.Windows.Forms;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {
        /// <summary>        
        /// Cut Type for Staircase only
        /// </summary>
        private static void StairCaseDivide(ref IAcadApplication objACAD, int CurrentFloor, object TopLeftPoint, ArrayList alNoOfStairs, AcadAcCmColor color, double RailngHeight, double PipeVol) //Divide
        {
            // Pt2, EPnt, StartPnt and EndPnt serve as scratch points for several stages of each
            // row, so every stage sets the coordinates it needs before it uses them.
            AcadLine lnStair = null;
            AcadLine lnLineRight = null;
            AcadLine lnLineLeft = null;
            AcadLine lnSD = null;
            AcadRegion NewReg = null;
            Acad3DPolyline acad3DLine = null;
            BuildingDBase.StairCaseRow StairCaseRowCur = null;
            BuildingDBase.StairCaseRow StairCaseRowNext = null;
            double[] pts3D = new double[5];
            double[] SPnt = new double[3];
            double[] EPnt = new double[3];
            double[] WFPnt = new double[3];
            double[] EPnt1 = new double[3];
            double[] InterSectionPnt = new double[3];
            double[] WPnts = new double[3];
            double[] StartPnt = new double[3];
            double[] EndPnt = new double[3];
            double[] Pt1 = new double[3];
            double[] Pt2 = new double[3];
            double[] Pt = null;
            double[] StairPnt = new double[3];
            double[] EStairPnt = new double[3];
            double[] BStairPnt = new double[3];
            double[] flights = new double[3];

            double wAngle = 0.0;
            double hAngle = 0.0;
            double YAngle = 0.0;
            double distH = 0.0;

            // Top_View is called once, before any entity is added for any staircase.
            Top_View(ref objACAD);

            #region List Intialization
            // Each pass starts these lists empty. lstStaiLeftCenterLine gets one side-offset line
            // per flight and lstLandingLeftLine one edge line per landing. lstFlights collects
            // post points, and lstPts collects points raised by RailngHeight.
            List<AEC_StairCase> lstStaiLeftCenterLine = new List<AEC_StairCase>();
            List<AEC_StairCaseLanding> lstLandingLeftLine = new List<AEC_StairCaseLanding>();
            List<AEC_Flights> lstFlights = new List<AEC_Flights>();
            List<double[]> lstPts = new List<double[]>();
            #endregion List Intialization

            double FlDist = 0;
            double PtDist = 0.0;
            double YPt1 = 0.0;

            // SideFlag is 0 on a staircase's first pass and 1 on the repeated pass that a "Both
            // Sides" staircase triggers. In that repeated pass the offset side is flipped and no
            // blocks or solids are drawn.
            int SideFlag = 0;
            foreach (string StaircaseNames in alNoOfStairs)
            {
                SideFlag = 0;
                do
                {
                    // Only rows for this staircase name on CurrentFloor are taken. Consecutive
                    // rows in the returned array are later paired as flight and next flight when
                    // landings are built.
                    DataRow[] StairRows = ProESTMDI.ME.dsbuildingDBase.StairCase.Select("GP='" + StaircaseNames + "' and FID='" + CurrentFloor + "'");
                    lstFlights.Clear();
                    lstStaiLeftCenterLine.Clear();
                    lstLandingLeftLine.Clear();
                    lstPts.Clear();

                    for (int j = 0; j < StairRows.Length; j++)
                    {
                        // The array is indexed one past the current row. On the last row this
                        // throws, and the empty catch leaves StairCaseRowNext at the null set just
                        // before it, so no landing is built after the last flight.
                        StairCaseRowCur = ((BuildingDBase.StairCaseRow)StairRows[j]);
                        try
                        {
                            StairCaseRowNext = null;
                            StairCaseRowNext = ((BuildingDBase.StairCaseRow)StairRows[j + 1]);
                        }
                        catch { }
                        YPt1 = StairCaseRowCur.WidTop;
                        distH = StairCaseRowCur.Hight;
                        GetAcadStatus(ref objACAD);
                        // MakeBlock_Step gets the same SCN name that AddBlock_step inserts further
                        // down.
                        MakeBlock_Step(ref objACAD, color, StairCaseRowCur.SCN);
                        // R divides the span LT − LF into equal parts. The part count is one more
                        // than the span divided by RZR, rounded. Example: a span of 3000 with RZR
                        // 150 gives 3000/150 = 20, then 21 parts, so R = 142.85714.
                        StairCaseRowCur.R = Math.Round((StairCaseRowCur.LT - StairCaseRowCur.LF) / (Math.Round((StairCaseRowCur.LT - StairCaseRowCur.LF) / Convert.ToDouble(ProESTMDI.ME.dsbuildingDBase.DT.Rows[0]["RZR"]), 0) + 1), 5);
                        // With R from the line above, PtDist comes back to about the part count
                        // (3000 / 142.85714 ≈ 21). That is the number of steps the loops below
                        // run. T then spreads FL evenly over those steps.
                        PtDist = ((StairCaseRowCur.LT - StairCaseRowCur.LF) / StairCaseRowCur.R);
                        FlDist = PtDist;
                        StairCaseRowCur.T = StairCaseRowCur.FL / FlDist;
                        SPnt[0] = StairCaseRowCur.LINERow.SX;
                        SPnt[1] = StairCaseRowCur.LINERow.SY;
                        SPnt[2] = StairCaseRowCur.LF;
                        EPnt[0] = StairCaseRowCur.LINERow.EX;
                        EPnt[1] = StairCaseRowCur.LINERow.EY;
                        EPnt[2] = StairCaseRowCur.LT;
                        Pt2[0] = SPnt[0];
                        Pt2[1] = SPnt[1];
                        Pt2[2] = SPnt[2];
                        StairPnt[0] = SPnt[0];
                        StairPnt[1] = SPnt[1];
                        StairPnt[2] = SPnt[2];
                        GetAcadStatus(ref objACAD);
                        // lnStair stays in model space. Its Angle sets every direction for this
                        // flight, and it is the extrusion path for the flight solid further down.
                        lnStair = ((IAcadModelSpace)objACAD.ActiveDocument.ModelSpace).AddLine(SPnt, EPnt);
                        WFPnt = new double[3];
                        EPnt1 = new double[3];
                        // ptsModi picks which side of the flight line the offset goes to. At 1 the
                        // offset is at Angle − 90°; at −1 it is at Angle + 90°. On the repeated
                        // pass the value is forced to 1.
                        double ptsModi = 1;
                        if (StairCaseRowCur.Side == "Right Side")
                        {
                            ptsModi = 1;
                        }
                        else if (StairCaseRowCur.Side == "Left Side" || StairCaseRowCur.Side == "Both Sides")
                        {
                            ptsModi = -1;
                        }
                        if (SideFlag == 1)
                        {
                            ptsModi = 1;
                        }
                        // WFPnt and EPnt1 are the flight's ends moved sideways by FW/2 − Space.
                        // Example: Angle 0, FW 1200, Space 100 gives an offset of 500, so (x, y)
                        // becomes (x, y − 500) when ptsModi is 1 and (x, y + 500) when it is −1.
                        WFPnt[0] = Pt2[0] + ((StairCaseRowCur.FW / 2f) - StairCaseRowCur.Space) * Math.Cos(lnStair.Angle - (ptsModi * PI / 2f));
                        WFPnt[1] = Pt2[1] + ((StairCaseRowCur.FW / 2f) - StairCaseRowCur.Space) * Math.Sin(lnStair.Angle - (ptsModi * PI / 2f));
                        WFPnt[2] = SPnt[2];
                        EPnt1[0] = EPnt[0] + ((StairCaseRowCur.FW / 2f) - StairCaseRowCur.Space) * Math.Cos(lnStair.Angle - (ptsModi * (PI / 2f)));
                        EPnt1[1] = EPnt[1] + ((StairCaseRowCur.FW / 2f) - StairCaseRowCur.Space) * Math.Sin(lnStair.Angle - (ptsModi * (PI / 2f)));
                        EPnt1[2] = EPnt[2];
                        // This offset line is what the flights region intersects with the landing
                        // edges to place posts and turn points.
                        lstStaiLeftCenterLine.Add(new AEC_StairCase(WFPnt, EPnt1, "Flights " + j, StairCaseRowCur.Side));
                        // Each turn places one step at Pt2 and then moves Pt2 by T along the
                        // flight and by R upward. After FlDist turns Pt2 has moved FL in plan,
                        // because T = FL / FlDist.
                        for (int PosCount = 0; PosCount < Convert.ToInt32(FlDist); PosCount++)
                        {
                            hAngle = lnStair.Angle - (PI / 2);
                            GetAcadStatus(ref objACAD);
                            if (SideFlag != 1)
                            {
                                // Step blocks are inserted only on the first pass, so a "Both
                                // Sides" staircase does not get them twice. The block is scaled by
                                // FW, T and R and rotated to Angle − 90°.
                                AddBlock_step(ref objACAD, Pt2, StairCaseRowCur.SCN, StairCaseRowCur.FW, StairCaseRowCur.T, StairCaseRowCur.R, hAngle);
                            }
                            // "Continuous" adds a post point at every step, offset to the chosen
                            // side and raised one R above the step.
                            if (StairCaseRowCur.Post == "Continuous")
                            {
                                lstFlights.Add(new AEC_Flights(new double[] { Pt2[0] + ((StairCaseRowCur.FW / 2f) - StairCaseRowCur.Space) * Math.Cos(lnStair.Angle - (ptsModi * PI / 2f)), Pt2[1] + (StairCaseRowCur.T / 2f) * Math.Sin(lnStair.Angle) + ((StairCaseRowCur.FW / 2f) - StairCaseRowCur.Space) * Math.Sin(lnStair.Angle - (ptsModi * PI / 2f)), Pt2[2] + StairCaseRowCur.R }));
                            }
                            Pt2[0] = Pt2[0] + StairCaseRowCur.T * Math.Cos(lnStair.Angle);
                            Pt2[1] = Pt2[1] + StairCaseRowCur.T * Math.Sin(lnStair.Angle);
                            Pt2[2] = Pt2[2] + StairCaseRowCur.R;
                        }
                        // "One" records a post on every second step and "Two" on every third, so
                        // PosCount is moved on inside the body to skip the steps between. StairPnt
                        // is stepped by two or three treads along both X and Y.
                        for (int PosCount = 0; PosCount < Convert.ToInt32(FlDist); PosCount++)
                        {
                            // StairPnt starts at the flight's start point. With 21 steps, "One"
                            // records posts at steps 0, 2, …, 20 (11 points). "Two" records them
                            // at 0, 3, …, 18 (7 points).
                            if (StairCaseRowCur.Post == "One")
                            {
                                lstFlights.Add(new AEC_Flights(new double[] { StairPnt[0] + ((StairCaseRowCur.FW / 2f) - StairCaseRowCur.Space) * Math.Cos(lnStair.Angle - (ptsModi * PI / 2f)), StairPnt[1] + (StairCaseRowCur.T / 2f) * Math.Sin(lnStair.Angle) + ((StairCaseRowCur.FW / 2f) - StairCaseRowCur.Space) * Math.Sin(lnStair.Angle - (ptsModi * PI / 2f)), StairPnt[2] + StairCaseRowCur.R }));
                                StairPnt[0] = StairPnt[0] + (2 * (StairCaseRowCur.T * Math.Cos(lnStair.Angle)));
                                StairPnt[1] = StairPnt[1] + (2 * (StairCaseRowCur.T * Math.Sin(lnStair.Angle)));
                                StairPnt[2] = StairPnt[2] + (2 * StairCaseRowCur.R);
                                PosCount += 1;
                            }
                            else if (StairCaseRowCur.Post == "Two")
                            {
                                lstFlights.Add(new AEC_Flights(new double[] { StairPnt[0] + ((StairCaseRowCur.FW / 2f) - StairCaseRowCur.Space) * Math.Cos(lnStair.Angle - (ptsModi * PI / 2f)), StairPnt[1] + (StairCaseRowCur.T / 2f) * Math.Sin(lnStair.Angle) + ((StairCaseRowCur.FW / 2f) - StairCaseRowCur.Space) * Math.Sin(lnStair.Angle - (ptsModi * PI / 2f)), StairPnt[2] + StairCaseRowCur.R }));
                                StairPnt[0] = StairPnt[0] + (3 * (StairCaseRowCur.T * Math.Cos(lnStair.Angle)));
                                StairPnt[1] = StairPnt[1] + (3 * (StairCaseRowCur.T * Math.Sin(lnStair.Angle)));
                                StairPnt[2] = StairPnt[2] + (3 * StairCaseRowCur.R);
                                PosCount += 2;
                            }
                        }
                        object InterSectionPnt1 = null;
                        double[] InterSectionPnt2 = null;
                        // The flight section is built once per row, on the first pass only. A WSW
                        // by WST region is moved from its plan centroid to the flight start,
                        // dropped by WST/2, turned to the flight angle and extruded along lnStair.
                        // The region is then deleted.
                        if (SideFlag != 1)
                        {
                            GetAcadStatus(ref objACAD);
                            regionAddFromWH(ref objACAD, StairCaseRowCur.WSW, StairCaseRowCur.WST, out NewReg, TopLeftPoint);
                            InterSectionPnt1 = NewReg.Centroid;
                            // Centroid comes back as an object and is cast to a coordinate array.
                            // Only its X and Y are used, so the move is from the centroid's plan
                            // position.
                            InterSectionPnt2 = (double[])InterSectionPnt1;
                            WPnts[0] = InterSectionPnt2[0];
                            WPnts[1] = InterSectionPnt2[1];
                            WPnts[2] = 0;
                            Pt2[0] = SPnt[0];
                            Pt2[1] = SPnt[1];
                            Pt2[2] = SPnt[2];
                            Pt2[2] = Pt2[2] - (StairCaseRowCur.WST / 2);
                            NewReg.Move(WPnts, Pt2);
                            GetAcadStatus(ref objACAD);

                            RotRegAbtXYZ(ref objACAD, Pt2, ref NewReg, lnStair.Angle);
                            GetAcadStatus(ref objACAD);
                            ((IAcadModelSpace)objACAD.ActiveDocument.ModelSpace).AddExtrudedSolidAlongPath(NewReg, lnStair);
                            NewReg.Delete();
                        }

                        // A landing exists only between this row and the next one. That is why
                        // lstStaiLeftCenterLine always has one more entry than lstLandingLeftLine,
                        // and why the flights region can read index No + 1.
                        if (StairCaseRowNext != null)
                        {
                            #region StairCase Landing 2 
                            Pt2[0] = StairCaseRowCur.LINERow.SX;
                            Pt2[1] = StairCaseRowCur.LINERow.SY;
                            Pt2[2] = StairCaseRowCur.LT;
                            EPnt[0] = StairCaseRowCur.LINERow.EX;
                            EPnt[1] = StairCaseRowCur.LINERow.EY;
                            EPnt[2] = StairCaseRowCur.LT;
                            StartPnt[0] = StairCaseRowNext.LINERow.SX;
                            StartPnt[1] = StairCaseRowNext.LINERow.SY;
                            StartPnt[2] = StairCaseRowCur.LT;
                            EndPnt[0] = StairCaseRowNext.LINERow.EX;
                            EndPnt[1] = StairCaseRowNext.LINERow.EY;
                            EndPnt[2] = StairCaseRowCur.LT;
                            #region IntersectPoint Line
                            // Both flight lines are redrawn flat at Z 0 so that IntersectWith
                            // compares them in plan. The temporary lines are deleted once the
                            // point is read.
                            Pt2[0] = StairCaseRowCur.LINERow.SX;
                            Pt2[1] = StairCaseRowCur.LINERow.SY;
                            Pt2[2] = 0.0;
                            EPnt[0] = StairCaseRowCur.LINERow.EX;
                            EPnt[1] = StairCaseRowCur.LINERow.EY;
                            EPnt[2] = 0.0;
                            GetAcadStatus(ref objACAD);
                            lnLineRight = ((IAcadModelSpace)objACAD.ActiveDocument.ModelSpace).AddLine(Pt2, EPnt);
                            StartPnt[0] = StairCaseRowNext.LINERow.SX;
                            StartPnt[1] = StairCaseRowNext.LINERow.SY;
                            StartPnt[2] = 0.0;

                            EndPnt[0] = StairCaseRowNext.LINERow.EX;
                            EndPnt[1] = StairCaseRowNext.LINERow.EY;
                            EndPnt[2] = 0.0;

                            GetAcadStatus(ref objACAD);
                            lnLineLeft = ((IAcadModelSpace)objACAD.ActiveDocument.ModelSpace).AddLine(StartPnt, EndPnt);
                            GetAcadStatus(ref objACAD);
                            // acExtendBoth treats both lines as unbounded. When they are parallel,
                            // as in a U-turn, the returned array is empty.
                            Pt = (double[])lnLineRight.IntersectWith(lnLineLeft, AcExtendOption.acExtendBoth);
                            lnLineRight.Delete();
                            lnLineLeft.Delete();
                            #endregion IntersectPoint Line
                            double Distance = 0.0;
                            // X + Y is used to order points along the flight. Distance is kept
                            // only when the crossing lies beyond the current flight's end, in the
                            // direction from its start to its end. Example: start (0,0), end
                            // (0,3000) and crossing (0,4000) give sums 0 < 3000 < 4000, so
                            // Distance = 1000.
                            if (Pt.Length > 0)
                            {
                                double Stapnt = 0.0;
                                double Endpnt = 0.0;
                                double CurPnt = 0.0;
                                Stapnt = Pt2[0] + Pt2[1];
                                Endpnt = EPnt[0] + EPnt[1];
                                CurPnt = Pt[0] + Pt[1];
                                if ((Stapnt < Endpnt) && (Endpnt < CurPnt))
                                {
                                    Distance = Math.Sqrt(Math.Pow(EPnt[0] - Pt[0], 2) + Math.Pow(EPnt[1] - Pt[1], 2));
                                }
                                else if ((Endpnt < Stapnt) && (Endpnt > CurPnt))
                                {
                                    Distance = Math.Sqrt(Math.Pow(EPnt[0] - Pt[0], 2) + Math.Pow(EPnt[1] - Pt[1], 2));
                                }
                            }
                            // No crossing ahead of the flight, or one at least L away, means a
                            // straight landing. Otherwise the else branch builds a corner landing
                            // through the crossing point.
                            if (Distance == 0 || Distance >= StairCaseRowCur.LINERow.L)
                            {
                                GetAcadStatus(ref objACAD);
                                lnLineLeft = ((IAcadModelSpace)objACAD.ActiveDocument.ModelSpace).AddLine(Pt2, EPnt);
                                // These temporary lines exist only to read Angle: YAngle for the
                                // current flight and wAngle for the next.
                                YAngle = lnLineLeft.Angle;
                                lnLineLeft.Delete();

                                GetAcadStatus(ref objACAD);
                                lnLineLeft = ((IAcadModelSpace)objACAD.ActiveDocument.ModelSpace).AddLine(StartPnt, EndPnt);
                                wAngle = lnLineLeft.Angle;
                                lnLineLeft.Delete();

                                // The current flight's end is pushed forward LW/2 along its own
                                // direction, and the next flight's start is pulled back LW/2 along
                                // its direction. Example: end (0,3000) heading +Y, next start
                                // (1500,3000) heading −Y, LW 1200 gives (0,3600) and (1500,3600).
                                Pt2[0] = StairCaseRowCur.LINERow.EX + ((StairCaseRowCur.LW / 2) * Math.Cos(YAngle));
                                Pt2[1] = StairCaseRowCur.LINERow.EY + ((StairCaseRowCur.LW / 2) * Math.Sin(YAngle));
                                Pt2[2] = StairCaseRowCur.LT;

                                EPnt[0] = StairCaseRowNext.LINERow.SX - ((StairCaseRowCur.LW / 2) * Math.Cos(wAngle));
                                EPnt[1] = StairCaseRowNext.LINERow.SY - ((StairCaseRowCur.LW / 2) * Math.Sin(wAngle));
                                EPnt[2] = StairCaseRowCur.LT;
                                GetAcadStatus(ref objACAD);
                                lnLineLeft = ((IAcadModelSpace)objACAD.ActiveDocument.ModelSpace).AddLine(Pt2, EPnt);
                                // YAngle is now the direction of the landing's centre line, from
                                // Pt2 to EPnt. It is 0 in the example above.
                                YAngle = lnLineLeft.Angle;
                                lnLineLeft.Delete();

                                // Each end is pushed outward by FW/2 along the landing line, so
                                // the landing covers the full width of both flights. With FW 1200
                                // the example becomes (−600,3600) to (2100,3600).
                                Pt2[0] = Pt2[0] - ((StairCaseRowCur.FW / 2) * Math.Cos(YAngle));
                                Pt2[1] = Pt2[1] - ((StairCaseRowCur.FW / 2) * Math.Sin(YAngle));

                                EPnt[0] = EPnt[0] + ((StairCaseRowCur.FW / 2) * Math.Cos(YAngle));
                                EPnt[1] = EPnt[1] + ((StairCaseRowCur.FW / 2) * Math.Sin(YAngle));

                                GetAcadStatus(ref objACAD);
                                lnLineLeft = ((IAcadModelSpace)objACAD.ActiveDocument.ModelSpace).AddLine(Pt2, EPnt);
                                #region boxAdding
                                EStairPnt = new double[3];
                                BStairPnt = new double[3];
                                // The landing edge is offset sideways by LW/2 − Space, to the same
                                // side ptsModi chose for the flights. It is stored as the line the
                                // flights region intersects.
                                EStairPnt[0] = Pt2[0] + ((StairCaseRowCur.LW / 2) - StairCaseRowCur.Space) * Math.Cos(lnLineLeft.Angle - (ptsModi * PI / 2f));
                                EStairPnt[1] = Pt2[1] + ((StairCaseRowCur.LW / 2) - StairCaseRowCur.Space) * Math.Sin(lnLineLeft.Angle - (ptsModi * PI / 2f));
                                EStairPnt[2] = Pt2[2];
                                BStairPnt[0] = EPnt[0] + ((StairCaseRowCur.LW / 2) - StairCaseRowCur.Space) * Math.Cos(lnLineLeft.Angle - (ptsModi * (PI / 2f)));
                                BStairPnt[1] = EPnt[1] + ((StairCaseRowCur.LW / 2) - StairCaseRowCur.Space) * Math.Sin(lnLineLeft.Angle - (ptsModi * (PI / 2f)));
                                BStairPnt[2] = EPnt[2];
                                #endregion boxAdding
                                lstLandingLeftLine.Add(new AEC_StairCaseLanding(EStairPnt, BStairPnt, "Landing " + j, StairCaseRowCur.Side));
                                lnLineLeft.Delete();
                                // A two-point path: the straight landing runs from Pt2 to EPnt at
                                // height LT.
                                pts3D = new double[6];
                                pts3D[0] = Pt2[0];
                                pts3D[1] = Pt2[1];
                                pts3D[2] = Pt2[2];
                                pts3D[3] = EPnt[0];
                                pts3D[4] = EPnt[1];
                                pts3D[5] = EPnt[2];
                            }
                            else
                            {
                                // A three-point path at height LT runs from the next flight's
                                // start, through the crossing of the two flight lines, to the
                                // current flight's end. The landing edge stored for it joins the
                                // two outer points.
                                pts3D = new double[9];
                                pts3D[0] = StairCaseRowNext.LINERow.SX;
                                pts3D[1] = StairCaseRowNext.LINERow.SY;
                                pts3D[2] = StairCaseRowCur.LT;
                                pts3D[3] = Pt[0];
                                pts3D[4] = Pt[1];
                                pts3D[5] = StairCaseRowCur.LT;
                                pts3D[6] = StairCaseRowCur.LINERow.EX;
                                pts3D[7] = StairCaseRowCur.LINERow.EY;
                                pts3D[8] = StairCaseRowCur.LT;
                                lstLandingLeftLine.Add(new AEC_StairCaseLanding(new double[] { pts3D[0], pts3D[1], pts3D[2] }, new double[] { pts3D[6], pts3D[7], pts3D[8] }, "Landing " + j, StairCaseRowCur.Side));
                            }
                            // The landing solid is built on the first pass only. An LW by WST
                            // region is centred at the path's first point, dropped by WST/2, and
                            // turned to the direction of the path's first segment (wAngle). It is
                            // then extruded along the 3D polyline.
                            if (SideFlag != 1)
                            {
                                GetAcadStatus(ref objACAD);
                                acad3DLine = ((IAcadModelSpace)objACAD.ActiveDocument.ModelSpace).Add3DPoly(pts3D);
                                GetAcadStatus(ref objACAD);
                                regionAddFromWH(ref objACAD, StairCaseRowCur.LW, StairCaseRowCur.WST, out NewReg, TopLeftPoint);
                                Pt2[0] = pts3D[0];
                                Pt2[1] = pts3D[1];
                                Pt2[2] = pts3D[2] - (StairCaseRowCur.WST / 2);
                                InterSectionPnt1 = NewReg.Centroid;
                                InterSectionPnt2 = (double[])InterSectionPnt1;
                                EPnt[0] = InterSectionPnt2[0];
                                EPnt[1] = InterSectionPnt2[1];
                                EPnt[2] = 0.0;
                                GetAcadStatus(ref objACAD);
                                NewReg.Move(EPnt, Pt2);
                                EPnt[0] = pts3D[3];
                                EPnt[1] = pts3D[4];
                                EPnt[2] = pts3D[5];
                                GetAcadStatus(ref objACAD);
                                lnLineLeft = ((IAcadModelSpace)objACAD.ActiveDocument.ModelSpace).AddLine(Pt2, EPnt);
                                wAngle = lnLineLeft.Angle;
                                lnLineLeft.Delete();
                                GetAcadStatus(ref objACAD);
                                RotRegAbtXYZ(ref objACAD, Pt2, ref NewReg, wAngle);
                                GetAcadStatus(ref objACAD);
                                ((IAcadModelSpace)objACAD.ActiveDocument.ModelSpace).AddExtrudedSolidAlongPath(NewReg, acad3DLine);
                            }
                            #endregion StairCase Landing 2
                        }
                    }

                    // StairCaseRowCur here is the last row read. "Both Sides" raises SideFlag from
                    // 0 to 1, which repeats the do-while; on the second pass it becomes 2, which
                    // ends it.
                    if (StairCaseRowCur.Side == "Both Sides")
                    {
                        SideFlag += 1;
                    }
                    #region flights

                    List<double[]> LeftLinesAns = new List<double[]>();
                    LeftLinesAns.Clear();
                    lstPts.Clear();
                    // Landing No joins flight No and flight No + 1, so i takes those two values.
                    // Each one adds the 2D crossing of that flight's offset line with the landing
                    // edge, at the flight's start height.
                    for (int No = 0; No <= lstLandingLeftLine.Count - 1; No++)
                    {
                        for (int i = No; i <= No + 1; i++)
                        {
                            flights = new double[3];
                            flights = MathFunctions.GetIntersectPointTwoLines2D(lstStaiLeftCenterLine[i].StPnts, lstStaiLeftCenterLine[i].EdPnts, lstLandingLeftLine[No].StPnts, lstLandingLeftLine[No].EdPnts, true);
                            flights[2] = lstStaiLeftCenterLine[i].StPnts[2];
                            LeftLinesAns.Add(new double[] { flights[0], flights[1], flights[2] });
                            // The pair is complete only when i = No + 1. Both points then take the
                            // second flight's height before posts are spaced between them.
                            if (LeftLinesAns.Count == 2)
                            {
                                LeftLinesAns[0][2] = LeftLinesAns[1][2];
                                // On the left or both sides, posts are also spaced along Y from
                                // the previous flight's end to the first crossing. Count2 is Dist2
                                // / WSpace + 1 converted to an int. Example: Dist2 1000 and WSpace
                                // 300 give 4.33, so Count2 is 4 and the step is 250.
                                if (lstStaiLeftCenterLine[i].Side == "Left Side" || lstStaiLeftCenterLine[i].Side == "Both Sides")
                                {
                                    double Dist2 = MathFunctions.GetDistTwoPts2D(LeftLinesAns[0], lstStaiLeftCenterLine[i - 1].EdPnts);
                                    double[] DisPts2 = new double[3];
                                    int Count2 = Convert.ToInt32(Dist2 / StairCaseRowCur.WSpace + 1);
                                    DisPts2[0] = lstStaiLeftCenterLine[i - 1].EdPnts[0];
                                    DisPts2[1] = lstStaiLeftCenterLine[i - 1].EdPnts[1];
                                    DisPts2[2] = lstStaiLeftCenterLine[i - 1].EdPnts[2];
                                    for (int PosCount = 0; PosCount < Count2; PosCount++)
                                    {
                                        // Even landings step Y upward and odd ones step it
                                        // downward. X stays fixed, so the spacing follows the Y
                                        // axis. Each check keeps a point only while it stays short
                                        // of the crossing.
                                        if (No % 2 == 0)
                                        {
                                            DisPts2[1] += Math.Round(Dist2 / Count2, 4);
                                            DisPts2[2] = lstStaiLeftCenterLine[i].StPnts[2];
                                            if (Math.Round(DisPts2[1], 3) <= (Math.Round(LeftLinesAns[0][1] - (Dist2 / Count2), 3)))
                                            {
                                                lstFlights.Add(new AEC_Flights(new double[] { DisPts2[0], DisPts2[1], DisPts2[2] }));
                                            }
                                        }
                                        else
                                        {
                                            DisPts2[1] = DisPts2[1] - Math.Round(Dist2 / Count2, 4);
                                            DisPts2[2] = lstStaiLeftCenterLine[i].StPnts[2];
                                            if (DisPts2[1] >= LeftLinesAns[0][1])
                                            {
                                                lstFlights.Add(new AEC_Flights(new double[] { DisPts2[0], DisPts2[1], DisPts2[2] }));
                                            }
                                        }
                                    }
                                    // The second run starts Dist2 below the second crossing and
                                    // steps upward by the same amount. Even landings keep points
                                    // short of the crossing; odd landings keep points no higher
                                    // than the flight's start Y.
                                    DisPts2[0] = LeftLinesAns[1][0];
                                    DisPts2[1] = LeftLinesAns[1][1] - Dist2;
                                    DisPts2[2] = LeftLinesAns[1][2];
                                    for (int PosCount = 0; PosCount < Count2; PosCount++)
                                    {
                                        if (No % 2 == 0)
                                        {
                                            DisPts2[1] += Math.Round(Dist2 / Count2, 4);
                                            DisPts2[2] = lstStaiLeftCenterLine[i].StPnts[2];
                                            if (Math.Round(DisPts2[1], 3) <= (Math.Round(LeftLinesAns[1][1] - (Dist2 / Count2), 3)))
                                            {
                                                lstFlights.Add(new AEC_Flights(new double[] { DisPts2[0], DisPts2[1], DisPts2[2] }));
                                            }
                                        }
                                        else
                                        {
                                            DisPts2[1] += (Math.Round(Dist2 / Count2, 4));
                                            DisPts2[2] = lstStaiLeftCenterLine[i].StPnts[2];
                                            if (DisPts2[1] <= lstStaiLeftCenterLine[i].StPnts[1])
                                            {
                                                lstFlights.Add(new AEC_Flights(new double[] { DisPts2[0], DisPts2[1], DisPts2[2] }));
                                            }
                                        }
                                    }
                                }
                                // i is 1 only for the first landing. The first flight's end points
                                // are added once, and every later flight adds its own ends below.
                                if (i == 1)
                                {
                                    lstPts.Add(new double[] { lstStaiLeftCenterLine[i - 1].StPnts[0], lstStaiLeftCenterLine[i - 1].StPnts[1], lstStaiLeftCenterLine[i - 1].StPnts[2] + RailngHeight });
                                    lstPts.Add(new double[] { lstStaiLeftCenterLine[i - 1].EdPnts[0], lstStaiLeftCenterLine[i - 1].EdPnts[1], lstStaiLeftCenterLine[i - 1].EdPnts[2] + RailngHeight });
                                }
                                lstPts.Add(new double[] { LeftLinesAns[0][0], LeftLinesAns[0][1], LeftLinesAns[0][2] + RailngHeight });
                                lstPts.Add(new double[] { LeftLinesAns[1][0], LeftLinesAns[1][1], LeftLinesAns[1][2] + RailngHeight });
                                lstPts.Add(new double[] { lstStaiLeftCenterLine[i].StPnts[0], lstStaiLeftCenterLine[i].StPnts[1], lstStaiLeftCenterLine[i].StPnts[2] + RailngHeight });
                                lstPts.Add(new double[] { lstStaiLeftCenterLine[i].EdPnts[0], lstStaiLeftCenterLine[i].EdPnts[1], lstStaiLeftCenterLine[i].EdPnts[2] + RailngHeight });
                                // Both crossings are copied into the post list at the same Y and
                                // height. Count splits the distance between them by WSpace + 1,
                                // converted to an int, just as Count2 does.
                                LeftLinesAns[0][2] = LeftLinesAns[1][2];
                                LeftLinesAns[0][1] = LeftLinesAns[1][1];
                                lstFlights.Add(new AEC_Flights(new double[] { LeftLinesAns[0][0], LeftLinesAns[0][1], LeftLinesAns[0][2] }));
                                lstFlights.Add(new AEC_Flights(new double[] { LeftLinesAns[1][0], LeftLinesAns[1][1], LeftLinesAns[1][2] }));

                                double Dist1 = MathFunctions.GetDistTwoPts2D(LeftLinesAns[0], LeftLinesAns[1]);
                                int Count = Convert.ToInt32(Dist1 / StairCaseRowCur.WSpace + 1);

                                for (int PtsCount = 0; PtsCount < Count; PtsCount++)
                                {
                                    // Posts between the crossings are spaced along X only. An even
                                    // landing moves the first point forward while it stays one
                                    // step short of the second. An odd landing moves the second
                                    // point forward while it stays at or below the first.
                                    if (No % 2 == 0)
                                    {
                                        LeftLinesAns[0][0] += Math.Round(Dist1 / Count, 4);
                                        LeftLinesAns[0][2] = lstStaiLeftCenterLine[i].StPnts[2];
                                        if ((Math.Round(LeftLinesAns[0][0], 4)) < (Math.Round(LeftLinesAns[1][0] - (Dist1 / Count), 4)))
                                        {
                                            lstFlights.Add(new AEC_Flights(new double[] { LeftLinesAns[0][0], LeftLinesAns[0][1], LeftLinesAns[0][2] }));
                                        }
                                    }
                                    else
                                    {
                                        LeftLinesAns[1][0] += (Math.Round(Dist1 / Count, 4));
                                        LeftLinesAns[1][2] = lstStaiLeftCenterLine[i].StPnts[2];
                                        if (LeftLinesAns[0][0] >= LeftLinesAns[1][0])
                                        {
                                            lstFlights.Add(new AEC_Flights(new double[] { LeftLinesAns[1][0], LeftLinesAns[1][1], LeftLinesAns[1][2] }));
                                        }
                                    }
                                }
                                // The pair is cleared so that the next landing starts with a fresh
                                // pair of crossings.
                                LeftLinesAns.Clear();
                            }
                            // Any side other than "Both Sides" puts SideFlag back to 0 inside this
                            // loop, so the do-while test ends after one pass.
                            if (StairCaseRowCur.Side != "Both Sides")
                            {
                                SideFlag = 0;
                            }
                        }
                    }
                    #endregion flights
                } while (SideFlag == 1);
            }
        }

        /// <summary>
        /// Inserts the step block named BlockName at InterSectionPoint into model space. It uses
        /// BlockX, BlockY and BlockZ as the X, Y and Z scale factors and RotateAngle as the
        /// rotation. Missing.Value fills the optional final argument of InsertBlock.
        /// </summary>
        public static void AddBlock_step(ref IAcadApplication objACAD, double[] InterSectionPoint, string BlockName, double BlockX, double BlockY, double BlockZ, double RotateAngle)
        {
            // Nothing is inserted unless all three scales are positive. For example, a flight
            // whose FL is 0 gives T = 0 and places no step blocks.
            if ((BlockX > 0 && BlockY > 0) && (BlockZ > 0))
            {
                GetAcadStatus(ref objACAD);
                AcadBlockReference objItem = objACAD.ActiveDocument.ModelSpace.InsertBlock(InterSectionPoint, BlockName, BlockX, BlockY, BlockZ, RotateAngle, Missing.Value);
            }
        }
    }
}
