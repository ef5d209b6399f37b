/*
 * Draws staircase and footing details into AutoCAD, or writes them to an HTML bar schedule, using
 * rows from the building dataset. The staircase entry points group flights by their GP value and
 * ask for one pick point in 2D CAD mode. They then hand each flight, with left/right placement and
 * shifted level values, to StairGeometryCrossSection. The table helpers build a bar schedule in
 * model space and fill its rows, working out bar length, a per-segment dimension string and weight
 * from flat x,y coordinate arrays. The footing entry point prepares the document or HTML file for
 * the chosen report mode and calls RebarFootings2D once per footing detailing row.
 */
using System;
using System.Collections;
using Microsoft.VisualBasic;
using TerrainLib;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using System.Data;
using System.Windows.Forms;
using System.Diagnostics;


namespace MelnoNix
{
    public partial class AutoCADUtil
    {
        #region "StaircaseGeommetry2DInAcad"

        /// <summary>
        /// Takes flat x,y,z triples and returns only the y,z pair of each point in OutLine, which
        /// gives the side view. Any exception is swallowed, so OutLine is only replaced if the
        /// array is allocated first.
        /// </summary>
        public void StaircaseGeometryRightView(double[] Coords, ref double[] OutLine)
        {
            try
            {
                double[] TempTreadCrds = null;
                int i = 0;
                int j = 0;

                // Sizes the buffer at two values per point. For 9 coordinates (3 points) the upper
                // bound is 8, so (8 + 2) * 2 / 3 = 6 in integer arithmetic.
                TempTreadCrds = new double[(Coords.GetUpperBound(0) + 2) * 2 / 3];
                // Stopping before the upper bound still reaches the last triple: with 9 values, i
                // runs 0, 3, 6 and reads up to index 8.
                for (i = 0; i < Coords.GetUpperBound(0); i = i + 3)
                {
                    TempTreadCrds[j] = Coords[i + 1];
                    TempTreadCrds[j + 1] = Coords[i + 2];
                    j = j + 2;
                }
                // Copies the pairs into a new array of the same length, so the caller's OutLine
                // reference is replaced rather than reused.
                OutLine = new double[TempTreadCrds.Length];
                for (j = 0; j < OutLine.Length; j += 2)
                {
                    OutLine[j] = TempTreadCrds[j];
                    OutLine[j + 1] = TempTreadCrds[j + 1];
                }
            }
            catch {}
        }

        /// <summary>
        /// Doubles single quotes so the value can sit inside a quoted literal of a DataTable.Select
        /// filter. Null stays null, and string concatenation then turns it into an empty literal.
        /// </summary>
        private static string EscapeFilterValue(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// Draws every flight of the staircases attached to one FD row. Each exception is rethrown
        /// to the caller.
        /// </summary>
        public static void StairCaseGeometryDetailing(BuildingDBase.FDRow drFD, AutoCADUtil.ReportMode reportMode)
        {
            try
            {
                double[] PickPoint = new double[3];
                double[] position = new double[3];
                AutoCADUtil obj = new AutoCADUtil();
                ArrayList alNoOfStairs = new ArrayList();
                // Collects distinct, trimmed GP values of staircase rows with WReq set, in
                // first-seen order. Each distinct value becomes one group of flights.
                foreach (BuildingDBase.StairCaseRow drStairCase in drFD.GetStairCaseRows())
                {
                    if (drStairCase.WReq == true && alNoOfStairs.Contains(drStairCase.GP.ToString().Trim()) == false) alNoOfStairs.Add(drStairCase.GP.ToString().Trim());
                }

                // Only 2D CAD mode asks the user for a point. In every other mode the pick point
                // stays at (0,0,0).
                if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                {
                    PEWizard.iMsgBox("Pick draw position on your drawing");
                    position = (double[])((AcadUtility)Program.objACAD.ActiveDocument.Utility).GetPoint(Type.Missing, "Pick draw position on your drawing");    
                }

                int x = 0;
                BuildingDBase.StairCaseRow drStair = null;
                // One PickPoint array is shared by all flight calls, so every flight is drawn
                // relative to the same base point.
                PickPoint[0] = position[0];
                PickPoint[1] = position[1];
                PickPoint[2] = position[2];


                // Offset counters add to LF and LT. Even-indexed flights take 0, 2, 4… and odd
                // ones take 1, 3, 5…. The counters carry over between GP groups, so two groups of
                // two flights get offsets 0, 1, 2, 3.
                int nosL = 0;
                int nosR = 1;

                foreach (string item in alNoOfStairs)
                {
                    // Filters on both the group and the current floor's FID, so only flights of
                    // that floor are drawn.
                    System.Data.DataRow[] drArryStairCase =
                    ProESTMDI.ME.dsbuildingDBase.StairCase.Select("GP='" + EscapeFilterValue(item) + "' and FID='" + EscapeFilterValue(Program.CurrentFloor) + "'");
                    for (int i = 0; i < drArryStairCase.Length; i++)
                    {
                        drStair = (BuildingDBase.StairCaseRow)drArryStairCase[i];

                        double lF = 0;
                        double lT = 0;
                        bool posLeft = true;
                        // A failure on one flight ends the drawing and goes to the caller.
                        try
                        {
                            lF = drStair.LF;
                            lT = drStair.LT;

                            // Even-indexed flights (i = 0, 2, …) are drawn with posLeft false and
                            // odd ones with posLeft true, which alternates the side of each
                            // flight.
                            if (i % 2 == 0)
                            {
                                posLeft = false;   
                                lF = lF + nosL;
                                lT = lT + nosL;

                                nosL = nosL + 2;
                            }
                            else
                            {
                                posLeft = true;
                                lF = lF + nosR;
                                lT = lT + nosR;

                                nosR = nosR + 2;
                            }

                            // The method is static, so the instance method is reached through the
                            // AutoCADUtil created above.
                            obj.StairGeometryCrossSection(drStair, PickPoint, posLeft, lF, lT, reportMode);
                        }
                        catch { throw; }
                    }
                }//foreach
            }
            catch { throw; }
        }

        /// <summary>
        /// Does the same as StairCaseGeometryDetailing, but for GP values the caller supplies and
        /// with no floor filter, so flights of every floor are drawn. There is no outer try, so
        /// exceptions reach the caller directly.
        /// </summary>
        public void StaircaseGeometryAllFloors(ArrayList alNoOfStairs, AutoCADUtil.ReportMode reportMode)
        {
            double[] PickPoint = new double[3];
            double[] position = new double[3];
            int x = 0;
            BuildingDBase.StairCaseRow drStair = null;

            // Outside 2D CAD mode, position keeps its zeros and becomes the shared pick point.
            if (reportMode == AutoCADUtil.ReportMode.CAD2D)
            {
                PEWizard.iMsgBox("Pick draw position on your drawing");
                position = (double[])((AcadUtility)Program.objACAD.ActiveDocument.Utility).GetPoint(Type.Missing, "Pick draw position on your drawing");    
            }


            PickPoint[0] = position[0];
            PickPoint[1] = position[1];
            PickPoint[2] = position[2];


            // Same alternating offset scheme as above: even flights add 0, 2, 4…, odd flights add
            // 1, 3, 5…, and the counters are not reset between groups.
            int nosL = 0;
            int nosR = 1;

            foreach (string item in alNoOfStairs)
            {
                // x advances once per foreach pass, so alNoOfStairs[x] is the same element as
                // item. Convert.ToString turns a null entry into an empty string.
                System.Data.DataRow[] drArryStairCase =
                ProESTMDI.ME.dsbuildingDBase.StairCase.Select("GP='" + EscapeFilterValue(Convert.ToString(alNoOfStairs[x])) + "'");
                for (int i = 0; i < drArryStairCase.Length; i++)
                {
                    drStair = (BuildingDBase.StairCaseRow)drArryStairCase[i];

                    double lF = 0;
                    double lT = 0;
                    bool posLeft = true;
                    try
                    {
                        lF = drStair.LF;
                        lT = drStair.LT;

                        if (i % 2 == 0)
                        {
                            posLeft = false;   
                            lF = lF + nosL;
                            lT = lT + nosL;

                            nosL = nosL + 2;
                        }
                        else
                        {
                            posLeft = true;
                            lF = lF + nosR;
                            lT = lT + nosR;

                            nosR = nosR + 2;
                        }
                        StairGeometryCrossSection(drStair, PickPoint, posLeft, lF, lT, reportMode);
                    }
                    catch { throw; }
                }
                // Must stay the last step of each pass so that x keeps pace with the foreach.
                x = x + 1;
            }//foreach
        }

        /// <summary>
        /// Adds a 6-row, 7-column bar schedule table to model space and returns it through MyTable.
        /// Row 0 holds the title, row 1 holds the headers, and rows 2 to 5 are left for
        /// AddDataToTable.
        /// </summary>
        public void AddTable(double[] InsertionPoint, ref AcadTable MyTable, string Floor, string Member)
        {
            try
            {
                // Raises the caller's InsertionPoint array in place by 1.1 in Y, so the caller
                // sees the shifted point too.
                InsertionPoint[1] = InsertionPoint[1] + 1.1;
                int Cols = 7;
                int Rows = 6;
                double szWidth = 2.5;
                double szHeight = 0.05;
                AcadTable Table = null;
                IAcadModelSpace2 objModelSpace2;

                objModelSpace2 = (IAcadModelSpace2)Program.objACAD.ActiveDocument.ModelSpace;
                // The arguments are the insertion point, row count, column count, row height 0.05
                // and column width 2.5.
                MyTable = objModelSpace2.AddTable(InsertionPoint, Rows, Cols, szHeight, szWidth);
                MyTable.SetCellAlignment(0, 0, AcCellAlignment.acMiddleCenter);
                MyTable.SetText(0, 0, Floor + " " + Member + " Detailing");
                MyTable.SetText(1, 0, "Bar Type");
                MyTable.SetText(1, 1, "Bar Mark");
                MyTable.SetText(1, 2, "Bar Dia");
                MyTable.SetText(1, 3, "Nr of Bars");
                MyTable.SetText(1, 4, "Total Weight");
                MyTable.SetText(1, 5, "Bar Dimensions");
                MyTable.SetText(1, 6, "Bar Shape");

                // Widens the last column (Bar Shape) to 6 units.
                MyTable.SetColumnWidth(6, 6);
                MyTable.color = ACAD_COLOR.acWhite;

            }
            catch { }
        }

        /// <summary>
        /// Fills row i with the bar type, mark, diameter and count, and clears the weight,
        /// dimension and shape cells. Errors are swallowed.
        /// </summary>
        public void AddDataToTable(AcadTable MyTable, string BarType, string BarMark, double BarDia, int NoofBars, int i)
        {
            try
            {
                MyTable.SetText(i, 0, BarType);
                MyTable.SetText(i, 1, BarMark);
                MyTable.SetText(i, 2, BarDia.ToString());
                MyTable.SetText(i, 3, NoofBars.ToString());
                MyTable.SetText(i, 4, "");
                MyTable.SetText(i, 5, "");
                MyTable.SetText(i, 6, "");

            }
            catch { }
        }

        /// <summary>
        /// Fills row index from a bar polyline given as flat x,y pairs. It sums segment lengths,
        /// merges consecutive segments with equal direction into one dimension, and derives the
        /// weight from the total.
        /// </summary>
        public void AddDataToTable(AcadTable MyTable, string BarType, string BarMark, double BarDia, int NoofBars, int index, double[] Coords)
        {
            try
            {
                double TotalLength = 0;
                string StrDim = "";
                double AngleFirst = 0;
                double AngleSec = 0;
                double CurrDimValue = 0;

                // Walks the segments: i points at the start of segment i/2. The last segment
                // starts at Coords.Length − 4.
                for (int i = 0; i < Coords.Length - 2; i += 2)
                {
                    
                    // The next segment exists only before the last one, so angles are compared
                    // only there. On the last pass the earlier angles are kept and the forced
                    // flush below closes the run.
                    if (i != Coords.Length - 4)
                    {
                        double[] pt1 = { Coords[i], Coords[i + 1] };
                        double[] pt2 = { Coords[i + 2], Coords[i + 3] };
                        AngleFirst = MathFunctions.GetAngleinDegreesOfLine2D(pt1, pt2);
                        double[] pt3 = { Coords[i + 2], Coords[i + 3] };
                        double[] pt4 = { Coords[i + 4], Coords[i + 5] };
                        AngleSec = MathFunctions.GetAngleinDegreesOfLine2D(pt3, pt4);
                    }
                    // Each segment length is rounded to 2 decimals before it is added, so the
                    // total is a sum of rounded parts.
                    TotalLength = TotalLength + System.Math.Round(MathFunctions.GetDistTwoPts2D(
                                            new double[] { Coords[i], Coords[i + 1] }, new double[] { Coords[i + 2], Coords[i + 3] }), 2);
                    CurrDimValue = CurrDimValue + System.Math.Round(MathFunctions.GetDistTwoPts2D(
                                            new double[] { Coords[i], Coords[i + 1] }, new double[] { Coords[i + 2], Coords[i + 3] }), 2);

                    // A change of direction, or the last segment, closes the current run. For
                    // (0,0),(1,0),(2,0),(2,0.5), the two horizontal metres merge, which gives
                    // "2000; 500; " and then " [Total: 2500]".
                    if ((AngleFirst != AngleSec) || (i == Coords.Length - 4))
                    {
                        StrDim = StrDim + CurrDimValue * 1000 + "; ";
                        CurrDimValue = 0;
                    }
                }

                StrDim = StrDim + (TotalLength * 1000).ToString(" [Total: 000]");

                double Wt;
                // Weight per unit length is π·7850/10000·(BarDia/10)²/4, rounded to 2 decimals.
                // For BarDia 10 that is 0.62, so 2.5 total length × 4 bars gives 6.2.
                Wt = TotalLength * NoofBars * (System.Math.Round(Math.PI * 7850 / 10000 * Math.Pow(BarDia / 10, 2) / 4, 2));
                // Round-trips through a string to keep three decimals.
                Wt = Convert.ToDouble(Wt.ToString("#,#0.000"));
                MyTable.SetText(index, 0, BarType);
                MyTable.SetText(index, 1, BarMark);
                MyTable.SetText(index, 2, BarDia.ToString());
                MyTable.SetText(index, 3, NoofBars.ToString());
                MyTable.SetText(index, 4, Wt.ToString());
                // Column 5 becomes a block cell, so the dimension text goes into column 6 in this
                // overload.
                MyTable.SetCellType(index, 5, AcCellType.acBlockCell);
                MyTable.SetText(index, 6, StrDim);

                object vmins, vmaxs;
                MyTable.GetBoundingBox(out vmins, out vmaxs);
                double[] mins = new double[3];
                double[] maxs = new double[3];
                mins = (double[])vmins;
                maxs = (double[])vmaxs;
            }
            catch { }
        }

        /// <summary>
        /// Like the overload above, but it writes the dimension string to column 5. It then moves
        /// the given bar polyline from IP to a spot picked by BarMark and flight, so the shape sits
        /// beside its table row.
        /// </summary>
        public void AddDataToTable(AcadTable MyTable, string BarType, string BarMark, double BarDia, int NoofBars, int index, double[] Coords, AcadLWPolyline AcadPoly, double[] IP, bool IsFirstFlight)
        {
            try
            {
                double TotalLength = 0;
                string StrDim = "";
                double AngleFirst = 0;
                double AngleSec = 0;
                double CurrDimValue = 0;

                for (int i = 0; i < Coords.Length - 2; i += 2)
                {
                    if (i != Coords.Length - 4)
                    {
                        double[] pt1 = { Coords[i], Coords[i + 1] };
                        double[] pt2 = { Coords[i + 2], Coords[i + 3] };
                        AngleFirst = MathFunctions.GetAngleinDegreesOfLine2D(pt1, pt2);
                        double[] pt3 = { Coords[i + 2], Coords[i + 3] };
                        double[] pt4 = { Coords[i + 4], Coords[i + 5] };
                        AngleSec = MathFunctions.GetAngleinDegreesOfLine2D(pt3, pt4);
                    }
                    TotalLength = TotalLength + System.Math.Round(MathFunctions.GetDistTwoPts2D(
                                            new double[] { Coords[i], Coords[i + 1] }, new double[] { Coords[i + 2], Coords[i + 3] }), 2);
                    CurrDimValue = CurrDimValue + System.Math.Round(MathFunctions.GetDistTwoPts2D(
                                            new double[] { Coords[i], Coords[i + 1] }, new double[] { Coords[i + 2], Coords[i + 3] }), 2);

                    if ((AngleFirst != AngleSec) || (i == Coords.Length - 4))
                    {
                        StrDim = StrDim + CurrDimValue * 1000 + "; ";
                        CurrDimValue = 0;
                    }
                }

                StrDim = StrDim + (TotalLength * 1000).ToString(" [Total: 000]");


                double Wt;
                Wt = TotalLength * NoofBars * (System.Math.Round(Math.PI * 7850 / 10000 * Math.Pow(BarDia / 10, 2) / 4, 2));
                Wt = Convert.ToDouble(Wt.ToString("#,#0.000"));
                MyTable.SetText(index, 0, BarType);
                MyTable.SetText(index, 1, BarMark);
                MyTable.SetText(index, 2, BarDia.ToString());
                MyTable.SetText(index, 3, NoofBars.ToString());
                MyTable.SetText(index, 4, Wt.ToString());
                MyTable.SetText(index, 5, StrDim);

                MyTable.SetCellAlignment(index, 6, AcCellAlignment.acBottomRight);

                object vmins, vmaxs;
                MyTable.GetBoundingBox(out vmins, out vmaxs);
                double[] mins = new double[3];
                double[] maxs = new double[3];
                mins = (double[])vmins;
                maxs = (double[])vmaxs;
                double[] NewIP = new double[3];
                double[] TblPos = new double[3];
                NewIP[0] = mins[2];
                NewIP[1] = mins[0];
                NewIP[2] = mins[1];
                maxs = (double[])vmaxs;
                double[] NewInsertPoint = new double[3];

                NewInsertPoint[0] = IP[0];
                NewInsertPoint[1] = IP[1];
                NewInsertPoint[2] = IP[2];

                // Flights after the first put the shape 22 units right of IP, and the first flight
                // puts it 16 units left. The Y drop depends on the mark: 0 for main crank, 1.9 for
                // end landing crank, 1.3 for start landing crank and 2 for start landing
                // additional.
                if (IsFirstFlight == false)
                {
                    switch (BarMark)
                    {
                        case "Bottom Main Crank":

                            TblPos[0] = IP[0] + 22;
                            TblPos[1] = IP[1];
                            TblPos[2] = IP[2];
                            // Column 6 gets a "." at text height 1.6 for the main crank row and
                            // 0.6 for the landing rows.
                            MyTable.SetCellTextHeight(index, 6, 1.6);

                            MyTable.SetText(index, 6, ".");
                            break;

                        case "End Landing Crank":

                            TblPos[0] = IP[0] + 22;
                            TblPos[1] = IP[1] - 1.9;
                            TblPos[2] = IP[2];
                            MyTable.SetCellTextHeight(index, 6, 0.6);
                            MyTable.SetText(index, 6, ".");
                            break;

                        case "Start Landing Crank":

                            TblPos[0] = IP[0] + 22;
                            TblPos[1] = IP[1] - 1.3;
                            TblPos[2] = IP[2];
                            MyTable.SetCellTextHeight(index, 6, 0.6);
                            MyTable.SetText(index, 6, ".");
                            break;

                        case "Start Landing Additional":
                            
                            TblPos[0] = IP[0] + 22;
                            TblPos[1] = IP[1] - 2;
                            TblPos[2] = IP[2];
                            MyTable.SetCellTextHeight(index, 6, 0.6);
                            MyTable.SetText(index, 6, ".");
                            break;
                    }

                }
                else
                {
                    switch (BarMark)
                    {
                        case "Bottom Main Crank":

                            TblPos[0] = IP[0] - 16;
                            TblPos[1] = IP[1];
                            TblPos[2] = IP[2];
                            MyTable.SetCellTextHeight(index, 6, 1.6);

                            MyTable.SetText(index, 6, ".");
                            break;
                        case "End Landing Crank":
                            TblPos[0] = IP[0] - 16;
                            TblPos[1] = IP[1] - 1.9;
                            TblPos[2] = IP[2];
                            MyTable.SetCellTextHeight(index, 6, 0.6);
                            MyTable.SetText(index, 6, ".");
                            break;
                        case "Start Landing Crank":

                            TblPos[0] = IP[0] - 16;
                            TblPos[1] = IP[1] - 1.3;
                            TblPos[2] = IP[2];
                            MyTable.SetCellTextHeight(index, 6, 0.6);
                            MyTable.SetText(index, 6,".");
                            break;

                        case "Start Landing Additional":

                            TblPos[0] = IP[0] - 16;
                            TblPos[1] = IP[1] - 2;
                            TblPos[2] = IP[2];
                            MyTable.SetCellTextHeight(index, 6, 0.6);
                            MyTable.SetText(index, 6, ".");
                            break;
                    }

                }
                // Move shifts the polyline by the vector from IP to TblPos. For a BarMark that
                // matches no case, TblPos is still (0,0,0), so the shape is moved by −IP.
                AcadPoly.Move(NewInsertPoint, TblPos);
            }
            catch { }
        }
        #endregion



        #region "FootingsGeommetry2DInAcad"
        /// <summary>
        /// Produces footing output for the chosen report mode and view, calling RebarFootings2D for
        /// every footing detailing row. Exceptions are swallowed.
        /// </summary>
        public static void FootingsGeometry(ReportMode reportMode, FootingView ftView)
        {
            bool htmlOpen = false;
            try
            {
                double[] PickPoint = new double[3];
                double[] position = new double[3];
                string FileName = "FootingGeometry";
                // Footings without a detailing row get the defaults Draw3DRebarFootings gives them.
                LevelManager.LoadRebarFootingsDefaults();

                // Prepares per mode: 2D CAD purges the document and, for cross sections only, asks
                // for a base point; BBS opens the HTML file and records that it is open.
                switch (reportMode)
                {
                    case AutoCADUtil.ReportMode.CAD3D:
                        break;
                    case AutoCADUtil.ReportMode.CAD2D:
                        Program.objACAD.ActiveDocument.PurgeAll();
                        if (ftView == AutoCADUtil.FootingView.CrossSection)
                        {
                            PEWizard.iMsgBox("Pick draw position on your drawing");
                            position = (double[])((AcadUtility)Program.objACAD.ActiveDocument.Utility).GetPoint(Type.Missing, "Pick draw position on your drawing");
                            PickPoint[0] = position[0];
                            PickPoint[1] = position[1];
                            PickPoint[2] = position[2];
                        }
                        break;
                    case AutoCADUtil.ReportMode.DXF2D:
                        break;
                    case AutoCADUtil.ReportMode.BBS:
                        HTMLUtil.HTMLFileOpenToWrite(FileName, HTMLUtil.FCBSType.Footings);
                        htmlOpen = true;
                        break;
                    case AutoCADUtil.ReportMode.Design:
                        break;
                }//switch end

                // Plan view always draws in 2D CAD mode with a null pick point, whatever
                // reportMode says.
                if (ftView == FootingView.Plan)
                {
                    foreach (BuildingDBase.FootingDetailingRow drFD in ProESTMDI.ME.dsbuildingDBase.FootingDetailing.Rows)
                    {
                        RebarFootings2D(drFD, AutoCADUtil.ReportMode.CAD2D, null, ftView);
                    }
                }
                else
                {
                    // In cross-section view, only 2D CAD and BBS produce output. CAD3D, DXF2D and
                    // Design draw nothing here.
                    if (reportMode == ReportMode.CAD2D && ftView == FootingView.CrossSection)
                    {
                        foreach (BuildingDBase.FootingDetailingRow drFD in ProESTMDI.ME.dsbuildingDBase.FootingDetailing.Rows)
                        {
                            RebarFootings2D(drFD, reportMode, PickPoint, ftView);
                        }
                    }
                    else if (reportMode == ReportMode.BBS && ftView == FootingView.CrossSection)
                    {
                        foreach (BuildingDBase.FootingDetailingRow drFD in ProESTMDI.ME.dsbuildingDBase.FootingDetailing.Rows)
                        {
                            RebarFootings2D(drFD, reportMode, PickPoint, ftView);
                        }
                        // Closes the HTML body and file and clears the flag, so the finally block
                        // does not close it a second time.
                        HTMLUtil.HTMLEndTitleWithTableAndBody();
                        HTMLUtil.HTMLFileClose();
                        htmlOpen = false;
                        if (PEWizard.cMsgBox("File Created !" + System.Environment.NewLine + " Do you want to open?") == System.Windows.Forms.DialogResult.Yes)
                        {
                            // The path is built by plain concatenation, so BBSFilesFolderPath has
                            // to supply the trailing separator.
                            System.Diagnostics.Process.Start(HTMLUtil.BBSFilesFolderPath + FileName + ".html");
                        }
                    }
                }

            }//try end
            catch { }
            finally
            {
                // Closes the HTML file if BBS mode opened it but the normal close was not reached,
                // as in plan view or after an exception.
                if (htmlOpen)
                {
                    try { HTMLUtil.HTMLFileClose(); }
                    catch { }
                }
            }
        }//FootingsGeometry func end
        #endregion
    }//Class end
}
