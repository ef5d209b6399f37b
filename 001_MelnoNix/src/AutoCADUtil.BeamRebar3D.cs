/*
 * Places reinforcing bars and stirrups for concrete beams, either as entities in AutoCAD model
 * space through the COM object Program.objACAD or as DXF output. Small helpers insert a named bar
 * block at evenly spaced points along a line, at each coordinate pair of a polygon, along edges
 * chosen from three-point windows of a coordinate list, or between two points in DXF.
 * Draw3DRebarBeams drives one beam. It reads the first row of each option table and the beam's
 * detailing and shear rows from ProESTMDI.ME, draws a temporary axis line or arc and a section
 * outline, and hands them to the bar and stirrup routines. It may then extrude a solid body, and
 * it always deletes the temporary axis at the end. Lengths are turned into metres by dividing
 * millimetre values by 1000.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.Interop;
using System.Windows.Forms;
using System.Collections;
using UnitSystems = GARDENIA.UnitSystems;
using System.Reflection;
using TerrainLib;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {

          /// <summary>
          /// Inserts the block MainBarColBlkName a times along aLine in model space, at unit scale
          /// and zero rotation. The bars are spaced evenly from the start point to the end point,
          /// both ends included. An a of 1 puts the single bar at the midpoint, and an a of 0 or
          /// less inserts nothing.
          /// </summary>
          public static void DistributeBarsOnLine(Autodesk.AutoCAD.Interop.Common.AcadLine aLine, int a, int B, string MainBarColBlkName)
        {
            double[] p = new double[3]; double[] p1 = new double[3]; double[] p2 = new double[3];
            // Start and end points come back from COM as variants, and these casts need them to be
            // double arrays holding at least X and Y.
            p1 = (double[])aLine.StartPoint; p2 = (double[])aLine.EndPoint;
            Autodesk.AutoCAD.Interop.Common.AcadBlockReference oo;
            if (a != 1)
            {
                for (int i = 0; i < a; i++)
                {
                    // The fraction i/(a-1) runs from 0 to 1, so the first and last bars sit on the
                    // end points. For example, a = 3 gives the fractions 0, 0.5 and 1.
                    p[0] = p1[0] - (p1[0] - p2[0]) * ((double)i / (a - 1));
                    p[1] = p1[1] - (p1[1] - p2[1]) * ((double)i / (a - 1));
                    // Z is fixed at 0 rather than taken from the line's end points.
                    p[2] = 0;
                    oo = (Autodesk.AutoCAD.Interop.Common.AcadBlockReference)Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(p, MainBarColBlkName, 1, 1, 1, 0, System.Reflection.Missing.Value);
                }
            }
            else
            {
                // A single bar cannot be spread, and a-1 would be zero, so it goes to the
                // midpoint.
                p[0] = p1[0] - (p1[0] - p2[0]) * 0.5;
                p[1] = p1[1] - (p1[1] - p2[1]) * 0.5;
                p[2] = 0;
                oo = (Autodesk.AutoCAD.Interop.Common.AcadBlockReference)Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(p, MainBarColBlkName, 1, 1, 1, 0, System.Reflection.Missing.Value);
            }
        }
          /// <summary>
          /// Inserts MainBarColBlkName at every (x, y) pair of the flat list CoordsMainBarPL, at
          /// height Elevation and rotated a quarter turn (π/2 radians).
          /// </summary>
          public static void RebarPolygonCorners(double[] CoordsMainBarPL, string MainBarColBlkName, ref int FittedBars, double Elevation)
          {
              try{
              double[] p = new double[3];
              Autodesk.AutoCAD.Interop.Common.AcadBlockReference oo = null;
              // Stepping by 2 up to Length-1 reads whole pairs only. With 8 values the pairs start
              // at indices 0, 2, 4 and 6, and a trailing odd value is never read.
              for (int i = 0; i < CoordsMainBarPL.Length-1; i = i + 2)
              {
                  p[0] = CoordsMainBarPL[i];
                  p[1]= CoordsMainBarPL[i + 1];
                  p[2] = Elevation;
                  oo = (Autodesk.AutoCAD.Interop.Common.AcadBlockReference)Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(p, MainBarColBlkName, 1, 1, 1, Math.PI/2, System.Reflection.Missing.Value);
              }
              // FittedBars receives the fixed count 4 once the loop finishes. If an insert throws,
              // the caller's value is left as it was.
              FittedBars = 4;
              }
              catch (Exception ex)
              {
                  // Exceptions go on to the caller and are not logged here.
                  throw ex;
              }
          }

        /// <summary>
        /// Walks codsR in windows of three (x, y) points. For each window it picks one of the two
        /// edges that meet at the middle point and inserts a bars along it at height Level, at unit
        /// scale with no rotation.
        /// </summary>
        private static void DistributeBarsTwoSides(bool Side, double [] codsR, int a, int b,string MainBarColBlkName,double Level)
        {
            // kk is the index of the current window's first x. It moves on by four values, two
            // points, per pass, so each window starts at the previous window's third point.
            int kk = 0;
            double[] p1 = new double[3];
            // The loop makes ceil(b/a) passes. For example, b = 8 and a = 4 give two passes
            // reading values 0–5 and 4–9, so codsR needs at least 10 values. a must be positive,
            // because with a zero a and a positive b, i never advances.
            for (int i = 0; i < b; i = i + a)
            {
                // d1 is the length from the window's first point to its middle point, and d2 is
                // the length from the middle point to its third point.
                double d1 = MathFunctions.GetDistTwoPts2D(new double[] { codsR[kk], codsR[kk + 1] }, new double[] { codsR[kk + 2], codsR[kk + 3] });
                double d2 = MathFunctions.GetDistTwoPts2D(new double[] { codsR[kk + 4], codsR[kk + 5] }, new double[] { codsR[kk + 2], codsR[kk + 3] });
                // Side true chooses the shorter of the two edges and Side false the longer. On a
                // tie, both settings use the middle-to-third edge.
                if (Side == true)
                {
                    if (d1 < d2)
                    {
                        for (int j = 0; j < a; j++)
                        {
                            // The fractions (j+1)/(a+1) keep bars off both ends of the edge. For
                            // example, a = 3 places them 0.25, 0.5 and 0.75 of the way from the
                            // first point toward the middle point.
                            p1[0] = codsR[kk] - (codsR[kk] - codsR[kk + 2]) * (((double)(j + 1)) / (a + 1));
                            p1[1] = codsR[kk + 1] - (codsR[kk + 1] - codsR[kk + 3]) * (((double)(j + 1)) / (a + 1));
                            p1[2] = Level;
                           Autodesk.AutoCAD.Interop.Common.AcadBlockReference oo = (Autodesk.AutoCAD.Interop.Common.AcadBlockReference)Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(p1, MainBarColBlkName, 1, 1, 1, 0, System.Reflection.Missing.Value);
                        }
                    }
                    else
                    {
                        for (int j = 0; j < a; j++)
                        {
                            // Same spacing, but measured from the middle point toward the third
                            // point.
                            p1[0] = codsR[kk+2] - (codsR[kk +2] - codsR[kk + 4]) * (((double)(j+1)) / (a+1));
                            p1[1] = codsR[kk + 3] - (codsR[kk + 3] - codsR[kk + 5]) * (((double)(j + 1)) / (a + 1));
                            p1[2] = Level;
                           Autodesk.AutoCAD.Interop.Common.AcadBlockReference oo = (Autodesk.AutoCAD.Interop.Common.AcadBlockReference)Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(p1, MainBarColBlkName, 1, 1, 1, 0, System.Reflection.Missing.Value);
                        }
                    }
                }
                else
                {
                    if (d1 > d2)
                    {
                        for (int j = 0; j < a; j++)
                        {
                            p1[0] = codsR[kk] - (codsR[kk] - codsR[kk + 2]) * (((double)(j + 1)) / (a + 1));
                            p1[1] = codsR[kk + 1] - (codsR[kk + 1] - codsR[kk + 3]) * (((double)(j + 1)) / (a + 1));
                            p1[2] = Level;
                           Autodesk.AutoCAD.Interop.Common.AcadBlockReference oo = (Autodesk.AutoCAD.Interop.Common.AcadBlockReference)Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(p1, MainBarColBlkName, 1, 1, 1, 0, System.Reflection.Missing.Value);
                        }
                    }
                    else
                    {
                        for (int j = 0; j < a; j++)
                        {

                            p1[0] = codsR[kk+2] - (codsR[kk +2] - codsR[kk + 4]) * (((double)(j+1)) / (a+1));
                            p1[1] = codsR[kk + 3] - (codsR[kk + 3] - codsR[kk + 5]) * (((double)(j + 1)) / (a + 1));
                            p1[2] = Level;
                           Autodesk.AutoCAD.Interop.Common.AcadBlockReference oo = (Autodesk.AutoCAD.Interop.Common.AcadBlockReference)Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(p1, MainBarColBlkName, 1, 1, 1, 0, System.Reflection.Missing.Value);

                        }
                    }
                }
                kk = kk + 4;
            }
        }


        /// <summary>
        /// Draws the reinforcement of one beam row and returns true, except for a failed DXF
        /// detailing, which returns false. Every other exception is caught, traced and still ends
        /// in true.
        /// </summary>
        protected internal static bool Draw3DRebarBeams(BuildingDBase.BEAMRow drBeam, bool IsDXF)
        {
            try
            {
                // Only the first row of each options table is used, so these tables must not be
                // empty.
                DBOptions.GeneralRow drGeneral = ProESTMDI.ME.dsReBarOptions.General[0];
                DBOptions.BeamSpecRow drBeamSpec = ProESTMDI.ME.dsReBarOptions.BeamSpec[0];
                DBOptions.UnitSystemBeamSpecRow drBeamSpecUnitSys = ProESTMDI.ME.dsReBarOptions.UnitSystemBeamSpec[0];
                // The cover is taken in millimetre units and then brought to metres, as the solid
                // and DXF paths divide MinCover by 1000.
                double PCover = UnitSystems.ConvertLength(drBeamSpec.MinCover, (UnitSystems.LengthUnits)drBeamSpecUnitSys.L_MinCover, UnitSystems.LengthUnits.mm).value / 1000.0;
                // Stirrup diameter and spacing, in metres. They stay 0 if the shear string cannot
                // be parsed, because that failure is only traced and drawing goes on.
                double PStirrupDia = 0, PStirrupSp = 0;
                // i is handed to the stirrup routines and incremented after a beam is detailed,
                // but it starts at 0 on every call.
                int i = 0;
                object[] objLineArc = null;
                int HookType;
                double HookSize;

                ArrayList Lines = new ArrayList();
                // There are three outcomes. An inactive beam (ACT false) draws nothing and returns
                // true. An active beam goes to model space when IsDXF is false; with IsDXF true
                // only line beams are written to DXF.
                if (drBeam.ACT == true && IsDXF == false)
                {
                    // These entities are declared outside the inner try so that the finally block
                    // can reach and delete the temporary line or arc.
                    Autodesk.AutoCAD.Interop.Common.AcadBlock oBlk = default(Autodesk.AutoCAD.Interop.Common.AcadBlock);
                    Autodesk.AutoCAD.Interop.Common.AcadLWPolyline pl = null;
                    Autodesk.AutoCAD.Interop.Common.AcadLWPolyline pl2 = null;
                    List<Autodesk.AutoCAD.Interop.Common.AcadEntity> Stirrups = null;
                    Autodesk.AutoCAD.Interop.Common.AcadLine oLine = null;
                    Autodesk.AutoCAD.Interop.Common.AcadArc oArc = null;
                    try
                    {

                    if (drBeam.Tbl.ToLower() == "line")
                    {
                        BuildingDBase.LINERow drLineRow = ProESTMDI.ME.dsbuildingDBase.LINE.FindByID(drBeam.RID);
                        // The beam axis is drawn as a temporary red line from the LINE row whose
                        // ID is the beam's RID. It is the reference for bars and stirrups and is
                        // removed in the finally block.
                        oLine = Program.objACAD.ActiveDocument.ModelSpace.AddLine(drLineRow.StartPoint, drLineRow.EndPoint);
                        oLine.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed;
                        // Without both a final detailing row and a member row, only the temporary
                        // axis is drawn and then deleted.
                        if (drBeam.GetBeamFinalDetailingRows().Length > 0 && drBeam.GetBeamMemberRows().Length > 0)
                        {
                            BuildingDBase.BeamFinalDetailingRow drBeamFRow = drBeam.GetBeamFinalDetailingRows()[0];

                            // TR and BR hold a bar count and a diameter in millimetres, separated
                            // by '#' or '-'. For example, "4#16" splits into {"4", "16"}, giving
                            // Tnr = 4 and Tdia = 0.016.
                            string[] drBeamDetArrT = drBeamFRow.TR.Split(new char[] { '#', '-' },StringSplitOptions.RemoveEmptyEntries );
                            int Tnr = Convert.ToInt32(drBeamDetArrT[0]);
                            double Tdia = Convert.ToDouble(drBeamDetArrT[1]) / 1000;
                            string[] drBeamDetArrB = drBeamFRow.BR.Split(new char[] { '#', '-' },StringSplitOptions.RemoveEmptyEntries );
                            int Bnr = Convert.ToInt32(drBeamDetArrB[0]);
                            double Bdia = Convert.ToDouble(drBeamDetArrB[1]) / 1000;

                            BuildingDBase.BeamMemberRow drBeamMemberRow = drBeam.GetBeamMemberRows()[0];
                            // The first shear result row is required. If there is none, the index
                            // throws, the finally block still runs and the outer catch traces the
                            // error.
                            BuildingDBase.BeamShearDesignResultsRow drBeamR = drBeamMemberRow.GetBeamShearDesignResultsRows()[0];
                            string SType = "";
                            try
                            {
                                // SSPrvd is split on 'L', '#' and '@'. For example, "2L#10@150"
                                // gives {"2", "10", "150"}: type "2", diameter 0.010 and spacing
                                // 0.150. "---" makes the spec's minimum bar diameter and maximum
                                // horizontal spacing be used instead, each converted to
                                // millimetres first.
                                string[] tempStArrP = drBeamR.SSPrvd.Split(new char[] { 'L', '#', '@' },StringSplitOptions .RemoveEmptyEntries );//Plus Type
                                if (tempStArrP[0] != "---")
                                {
                                    SType = tempStArrP[0];
                                    PStirrupDia = Convert.ToDouble(tempStArrP[1]) / 1000;
                                    PStirrupSp = Convert.ToDouble(tempStArrP[2]) / 1000;
                                }
                                else { SType = "0"; PStirrupDia = UnitSystems.ConvertLength(drBeamSpec.MinDiaBar, (UnitSystems.LengthUnits)drBeamSpecUnitSys.L_MinDia, UnitSystems.LengthUnits.mm).value / 1000; PStirrupSp = UnitSystems.ConvertLength(drBeamSpec.SpHMax, (UnitSystems.LengthUnits)drBeamSpecUnitSys.L_MaxSpacingH, UnitSystems.LengthUnits.mm).value / 1000; }
                            }
                            catch (System.Exception es)
                            {

                                object[] s = new object[6] { "Error Message : ", es.Message, ", Method Name : ", MethodInfo.GetCurrentMethod().Name.ToString(), ", Time : ", System.DateTime.Now };
                                ErrorSystem.TraceService(string.Concat(s));
                            }

                            // objLineArc is null on every entry, so the section outline is always
                            // built here.
                            if (objLineArc == null)
                            {
                                // The outline is a B by (LT - LF) rectangle. Offsetting it by the
                                // cover less half the stirrup diameter gives the stirrup
                                // centreline. For example, a cover of 0.04 and a stirrup of 0.010
                                // give a distance of 0.035, passed negated.
                                AddRectangleAtOrigin(drBeam.B, drBeam.LT - drBeam.LF, ref pl);
                                objLineArc = (object[])pl.Offset(-(PCover - PStirrupDia / 2));
                                pl2 = (Autodesk.AutoCAD.Interop.Common.AcadLWPolyline)objLineArc[0];
                                // RebarBeams gets both outlines, the axis line, width B, depth D,
                                // level LT - D/2, both bar sizes and both counts. The original
                                // outline is deleted afterwards, so only pl2 is left for the
                                // stirrups.
                                RebarBeams(ref Program.objACAD, pl, pl2, oLine, (drBeam.B), (drBeam.D), drBeam.LT - drBeam.D / 2, Tdia, Bdia, PStirrupDia, drGeneral.SegAngl, drGeneral.TorSteel_k, (BuildingDBase.BEAMRow)drBeam, (DBOptions.BeamSpecRow)drBeamSpec, Tnr, Bnr);
                                pl.Delete();
                            }
                            // HookValAngle turns the preferred hook code into the hook type and
                            // hook size that the stirrup routine needs.
                            HookValAngle(Convert.ToInt32(drBeamSpec.PrfHook), drGeneral, out HookType, out HookSize);

                            // The stirrup routine fills Stirrups by reference from pl2. Each
                            // non-null entry is then passed with the axis line to
                            // RotateObjAbtXYZAxes.
                            DrawStirrupsToPolygonalBeams(pl2, Tdia, PStirrupDia, HookType, HookSize, ref Stirrups, i, drGeneral.TorSteel_k, drGeneral.SegAngl, (BuildingDBase.BEAMRow)drBeam, PStirrupSp);
                            for (int st = 0; st < Stirrups.Count; st++)
                            {
                                Autodesk.AutoCAD.Interop.Common.AcadEntity item = Stirrups[st];
                                if (item != null)
                                {
                                    RotateObjAbtXYZAxes(ref item, oLine);
                                }
                            }
                            objLineArc = null;
                            i++;
                        }
                    }
                    else if (drBeam.Tbl.ToLower() == "arc")
                    {
                        BuildingDBase.ARCRow drArcRow = ProESTMDI.ME.dsbuildingDBase.ARC.FindByID(drBeam.RID);
                        // For arc beams the temporary axis is a blue arc centred at (CX, CY) at
                        // height LF, with the row's radius and its start and end angles.
                        oArc = Program.objACAD.ActiveDocument.ModelSpace.AddArc(new double[] { drArcRow.CX, drArcRow.CY, drBeam.LF }, drArcRow.R, drArcRow.SA, drArcRow.EA);
                        oArc.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acBlue;
                        if (drBeam.GetBeamFinalDetailingRows().Length > 0 && drBeam.GetBeamMemberRows().Length > 0)
                        {
                            BuildingDBase.BeamFinalDetailingRow drBeamFRow = drBeam.GetBeamFinalDetailingRows()[0];

                            string[] drBeamDetArrT = drBeamFRow.TR.Split(new char[] { '#', '-' },StringSplitOptions .RemoveEmptyEntries );
                            int Tnr = Convert.ToInt32(drBeamDetArrT[0]);
                            double Tdia = Convert.ToDouble(drBeamDetArrT[1]) / 1000;
                            string[] drBeamDetArrB = drBeamFRow.BR.Split(new char[] { '#', '-' },StringSplitOptions .RemoveEmptyEntries );
                            int Bnr = Convert.ToInt32(drBeamDetArrB[0]);
                            double Bdia = Convert.ToDouble(drBeamDetArrB[1]) / 1000;

                            BuildingDBase.BeamMemberRow drBeamMemberRow = drBeam.GetBeamMemberRows()[0];
                            BuildingDBase.BeamShearDesignResultsRow drBeamR = drBeamMemberRow.GetBeamShearDesignResultsRows()[0];
                            string SType = "";
                            try
                            {
                                string[] tempStArrP = drBeamR.SSPrvd.Split(new char[] { 'L', '#', '@' },StringSplitOptions .RemoveEmptyEntries );//Plus Type
                                if (tempStArrP[0] != "---")
                                {
                                    SType = tempStArrP[0];
                                    PStirrupDia = Convert.ToDouble(tempStArrP[1]) / 1000;
                                    PStirrupSp = Convert.ToDouble(tempStArrP[2]) / 1000;
                                }
                                else { SType = "0"; PStirrupDia = drBeamSpec.MinDiaBar / 1000; PStirrupSp = drBeamSpec.SpHMax / 1000; }
                            }
                            catch (System.Exception es)
                            {

                                object[] s = new object[6] { "Error Message : ", es.Message, ", Method Name : ", MethodInfo.GetCurrentMethod().Name.ToString(), ", Time : ", System.DateTime.Now };
                                ErrorSystem.TraceService(string.Concat(s));
                            }

                            if (objLineArc == null)
                            {
                                // Unlike the line path, the arc outline is B by D, and RebarBeams
                                // gets the height LT - LF and the level LT.
                                AddRectangleAtOrigin(drBeam.B, drBeam.D, ref pl);
                                objLineArc = (object[])pl.Offset(-(PCover - PStirrupDia / 2));
                                pl2 = (Autodesk.AutoCAD.Interop.Common.AcadLWPolyline)objLineArc[0];
                                RebarBeams(ref Program.objACAD, pl, pl2, oArc, drBeam.B, drBeam.LT - drBeam.LF, drBeam.LT, Tdia, Bdia, PStirrupDia, drGeneral.SegAngl, drGeneral.TorSteel_k, (BuildingDBase.BEAMRow)drBeam, (DBOptions.BeamSpecRow)drBeamSpec, Tnr, Bnr);
                                pl.Delete();
                            }
                            HookValAngle(Convert.ToInt32(drBeamSpec.PrfHook), drGeneral, out HookType, out HookSize);

                            DrawStirrupsToPolygonalBeams(pl2, Tdia, PStirrupDia, HookType, HookSize, ref Stirrups, i, drGeneral.TorSteel_k, drGeneral.SegAngl, (BuildingDBase.BEAMRow)drBeam, PStirrupSp);
                            for (int st = 0; st < Stirrups.Count; st++)
                            {
                                Autodesk.AutoCAD.Interop.Common.AcadEntity item = Stirrups[st];
                                if (item != null)
                                {
                                    // Arc stirrups are rotated by the arc's total angle about its
                                    // start point rather than by an axis line.
                                    RotateObjAbtXYZAxes(ref item, oArc.TotalAngle, (double[])oArc.StartPoint);
                                }
                            }
                            objLineArc = null;
                            i++;
                        }

                    }
                    /***********************************************************************SOLID***********************************************************/

                    //Drawing Solid Beams
                    try
                    {
                        // A solid body is drawn only when the spec's Solid flag is set. A failure
                        // here is traced locally, so it does not skip the finally block or reach
                        // the outer catch.
                        if (drBeamSpec.Solid == true)
                        {
                            double[] codsR1 = null, codsR2 = null;
                            double d = 0, B = 0;
                            List<double> codsR = null;
                            if (drBeam.Tbl.ToLower() == "line")
                            {
                                codsR1 = (double[])oLine.StartPoint;
                                codsR2 = (double[])oLine.EndPoint;
                                // The depth d adds MinCover/1000 to D. The extrusion later runs
                                // from the start Z minus d/2 to the end Z plus d/2.
                                d = (drBeam.D + drBeamSpec.MinCover / 1000.0);
                                B = (drBeam.B);
                                codsR = new List<double>();
                                // The angle is rounded to whole degrees before the tests, so a
                                // line at 179.6° counts as 180.
                                double Angle = Math.Round(MathFunctions.GetAngleinDegreesOfLine2D(new double[] { codsR1[0], codsR1[1] }, new double[] { codsR2[0], codsR2[1] }), 0);
                                // A line whose angle rounds to 0, 180 or 360 is treated as running
                                // along X and extended by the support widths at each end; any
                                // other angle is treated as running along Y. Lines at other angles
                                // get an axis-aligned box.
                                if (Angle == 0 || Angle == 360 || Angle == 180)
                                {
                                    // sx reverses the support extensions for a line drawn toward
                                    // -X. For example, a line from (0,0) to (5,0) with B = 0.3 and
                                    // supports of 0.2 and 0.25 gives the corners (-0.2, 0.15),
                                    // (-0.2, -0.15), (5.25, -0.15) and (5.25, 0.15).
                                    double sx = Angle == 180 ? -1 : 1;
                                    codsR.Add(codsR1[0] - sx * drBeam.StaringSupprotWidth);
                                    codsR.Add(codsR1[1] + B / 2);
                                    codsR.Add(codsR1[0] - sx * drBeam.StaringSupprotWidth);
                                    codsR.Add(codsR1[1] - B / 2);
                                    codsR.Add(codsR2[0] + sx * drBeam.EndingSupprotWidth);
                                    codsR.Add(codsR2[1] - B / 2);
                                    codsR.Add(codsR2[0] + sx * drBeam.EndingSupprotWidth);
                                    codsR.Add(codsR2[1] + B / 2);
                                }
                                else
                                {
                                    // Here the box widens by B/2 in X, and the start is always
                                    // pushed toward -Y and the end toward +Y, whichever way the
                                    // line runs.
                                    codsR.Add(codsR1[0] + B / 2);
                                    codsR.Add(codsR1[1] - drBeam.StaringSupprotWidth);
                                    codsR.Add(codsR1[0] - B / 2);
                                    codsR.Add(codsR1[1] - drBeam.StaringSupprotWidth);
                                    codsR.Add(codsR2[0] - B / 2);
                                    codsR.Add(codsR2[1] + drBeam.EndingSupprotWidth);
                                    codsR.Add(codsR2[0] + B / 2);
                                    codsR.Add(codsR2[1] + drBeam.EndingSupprotWidth);

                                }
                            }
                            // The footprint is passed as a flat corner list. The solid's colour
                            // comes from SolidClr, and its name joins BN, LF and LT with
                            // underscores.
                            ExtrudeBeam(ref oBlk, ref Program.objACAD, codsR.ToArray(), codsR1[2] - (d / 2), codsR2[2] + (d / 2), GetColorByRGB(drBeamSpec.SolidClr), drBeam.BN.ToString() + "_" + drBeam.LF + "_" + drBeam.LT);
                        }
                    }
                    catch (System.Exception es)
                    {

                        object[] s = new object[6] { "Error Message : ", es.Message, ", Method Name : ", MethodInfo.GetCurrentMethod().Name.ToString(), ", Time : ", System.DateTime.Now };
                        ErrorSystem.TraceService(string.Concat(s));
                    }
                    }
                    finally
                    {
                    //Delete Lines/Arcs After Finish
                    if (drBeam.Tbl.ToLower() == "line" && oLine != null)
                    {
                        // Deleting the temporary axis in finally removes it even when detailing or
                        // the solid throws.
                        oLine.Delete();
                    }
                    else if (drBeam.Tbl.ToLower() == "arc" && oArc != null)
                    {
                        oArc.Delete();
                    }
                    }
                }
                else if (drBeam.ACT == true)// DXF
                {
                    // The DXF branch handles only line beams, so arc beams produce no DXF output.
                    if (drBeam.Tbl.ToLower() == "line")
                    {
                        AECLine oLine = null;
                        BuildingDBase.LINERow drLineRow = ProESTMDI.ME.dsbuildingDBase.LINE.FindByID(drBeam.RID);
                        oLine = new AECLine(drLineRow.StartPoint, drLineRow.EndPoint);
                        // Both ends of the DXF axis are set to the level LT - D/2, matching the
                        // level the model space path passes for line beams.
                        oLine.StartPoint[2] = oLine.EndPoint[2] = drBeam.LT - drBeam.D / 2;
                        if (drBeam.GetBeamFinalDetailingRows().Length > 0 && drBeam.GetBeamMemberRows().Length > 0)
                        {
                            BuildingDBase.BeamFinalDetailingRow drBeamFRow = drBeam.GetBeamFinalDetailingRows()[0];
                            // A "Failed" top or bottom detailing returns false before parsing; the
                            // split text would hold no number and Convert would throw.
                            if (drBeamFRow.TR == "Failed" || drBeamFRow.BR == "Failed")
                                return false;
                            string[] drBeamDetArrT = drBeamFRow.TR.Split(new char[] { '#', '-' },StringSplitOptions .RemoveEmptyEntries );
                            int Tnr = Convert.ToInt32(drBeamDetArrT[0]);
                            double Tdia = Convert.ToDouble(drBeamDetArrT[1]) / 1000;
                            string[] drBeamDetArrB = drBeamFRow.BR.Split(new char[] { '#', '-' },StringSplitOptions .RemoveEmptyEntries );
                            int Bnr = Convert.ToInt32(drBeamDetArrB[0]);
                            double Bdia = Convert.ToDouble(drBeamDetArrB[1]) / 1000;

                            BuildingDBase.BeamMemberRow drBeamMemberRow = drBeam.GetBeamMemberRows()[0];
                            BuildingDBase.BeamShearDesignResultsRow drBeamR = drBeamMemberRow.GetBeamShearDesignResultsRows()[0];
                            string SType = "";
                            try
                            {
                                string[] tempStArrP = drBeamR.SSPrvd.Split(new char[] { 'L', '#', '@' }, StringSplitOptions .RemoveEmptyEntries );//Plus Type
                                if (tempStArrP[0] != "---")
                                {
                                    SType = tempStArrP[0];
                                    PStirrupDia = Convert.ToDouble(tempStArrP[1]) / 1000;
                                    PStirrupSp = Convert.ToDouble(tempStArrP[2]) / 1000;
                                }
                                else { SType = "0"; PStirrupDia = UnitSystems.ConvertLength(drBeamSpec.MinDiaBar, (UnitSystems.LengthUnits)drBeamSpecUnitSys.L_MinDia, UnitSystems.LengthUnits.mm).value / 1000; PStirrupSp = UnitSystems.ConvertLength(drBeamSpec.SpHMax, (UnitSystems.LengthUnits)drBeamSpecUnitSys.L_MaxSpacingH, UnitSystems.LengthUnits.mm).value / 1000; }
                            }
                            catch (System.Exception es)
                            {

                                object[] s = new object[6] { "Error Message : ", es.Message, ", Method Name : ", MethodInfo.GetCurrentMethod().Name.ToString(), ", Time : ", System.DateTime.Now };
                                ErrorSystem.TraceService(string.Concat(s));
                            }

                            //Distribute Main Bars on Line 
                            RebarDrawBeams_DXF(oLine, (drBeam.B), (drBeam.D), drBeam.LT - drBeam.D / 2, Tdia, Bdia, PStirrupDia, drGeneral.SegAngl, drGeneral.TorSteel_k, (BuildingDBase.BEAMRow)drBeam, (DBOptions.BeamSpecRow)drBeamSpec, Tnr, Bnr);
                            //Distribute Stirrups
                            HookValAngle(Convert.ToInt32(drBeamSpec.PrfHook), drGeneral, out HookType, out HookSize);
                            // aa is only a variable to take the DXF stirrup routine's ref output.
                            int aa = 0;
                            DrawStirrupsToPolygonalBeams_DXF(oLine, Tdia, PStirrupDia, HookType, HookSize, ref aa, i, drGeneral.TorSteel_k, drGeneral.SegAngl, (BuildingDBase.BEAMRow)drBeam, PStirrupSp);
                            i++;
                        }
                    }
                }
            }
            catch (System.Exception es)
            {

                // Every exception not handled inside ends here. It is traced with the method name
                // and the time, and the method still returns true.
                object[] s = new object[6] { "Error Message : ", es.Message, ", Method Name : ", MethodInfo.GetCurrentMethod().Name.ToString(), ", Time : ", System.DateTime.Now };
                ErrorSystem.TraceService(string.Concat(s));
            }
            return true;
        }




        /// <summary>
        /// Writes the top and bottom longitudinal bars of a line beam to DXF by calling
        /// DistributeBeamBTBars_DXF once for each face. The cover used is MinCover/1000.
        /// </summary>
        public static void RebarDrawBeams_DXF(AECLine Line, double Width, double Height, double Level, double BTTDia, double BBTDia, double StirrupBarDia, double SA, double k, BuildingDBase.BEAMRow drBeamRow, DBOptions.BeamSpecRow drBeamSpec, int NOBT, int NOBB)
        {
            double PCover;
            PCover = drBeamSpec.MinCover / 1000.0;
            int i = 0;
            double[] codsBTR1 = Line.StartPoint;
            double[] codsBTR2 = Line.EndPoint;
            codsBTR1[2] = codsBTR2[2] = Level;
            PCover = drBeamSpec.MinCover / 1000.0;
            // StYBB is the clear height LT-LF less two covers and half of each bar diameter;
            // StYTT is the same with L. Both are passed to each side.
            double StYBB = drBeamRow.LT - drBeamRow.LF - ((2 * PCover) + ((BBTDia / 2) + (BTTDia / 2)));
            // For example, with L = 6, a cover of 0.04 and bars of 0.016 and 0.020, StYTT = 6 -
            // (0.08 + 0.018) = 5.902.
            double StYTT = drBeamRow.L - ((2 * PCover) + (BBTDia / 2 + BTTDia / 2));
            try
            {
                // The first call passes false with the top diameter and count, and the second
                // passes true with the bottom ones. A missing next or previous beam is passed as a
                // depth of 0.
                DistributeBeamBTBars_DXF(false, Width, Height, Level, PCover, BTTDia, StirrupBarDia, drBeamRow.L, drBeamRow.EndingSupprotWidth, drBeamRow.StaringSupprotWidth, drBeamRow, NOBT, StYBB, StYTT, drBeamRow.NextBeam == null ? 0 : drBeamRow.NextBeam.D, drBeamRow.PreviousBeam == null ? 0 : drBeamRow.PreviousBeam.D);
            }
            catch { }
            // Each call has its own empty catch, so a failure on one face is not logged and does
            // not stop the other face.
            try
            {
                DistributeBeamBTBars_DXF(true, Width, Height, Level, PCover, BBTDia, StirrupBarDia, drBeamRow.L, drBeamRow.EndingSupprotWidth, drBeamRow.StaringSupprotWidth, drBeamRow, NOBB, StYBB, StYTT, drBeamRow.NextBeam == null ? 0 : drBeamRow.NextBeam.D, drBeamRow.PreviousBeam == null ? 0 : drBeamRow.PreviousBeam.D);
            }
            catch { }
        }

        /// <summary>
        /// Writes nr block references of BlockNameMainBar to DXF between p1 and p2, both ends
        /// included, with one coordinate held at p1's value.
        /// </summary>
        public static void DistributeBarsBetweenTwoPoints_DXF(double[] p1, double[] p2, int nr, string BlockNameMainBar, AECLine aecLine)
        {
            int k = 0;
            double[] p = new double[3];
            // The line's angle picks the axis. Exactly 0 spaces the bars in Y with X held at p1;
            // any other value spaces them in X with Y held at p1. Z always comes from p1.
            double angle = aecLine.AngleinDegrees;

            if (nr != 1)
            {
                for (int i = 0; i < nr; i++)
                {
                    k = i;
                    double m = k; double n = nr;
                    // o = i/(nr-1) runs from 0 to 1. For example, nr = 3 from Y = 0 to Y = 0.3
                    // gives Y = 0, 0.15 and 0.3. An nr of 0 or less writes nothing.
                    double o = (m / (n - 1d));
                    if (angle == 0)
                    {
                        p[0] = p1[0];
                        p[1] = p1[1] - ((p1[1] - p2[1]) * o);
                        p[2] = p1[2];
                    }
                    else
                    {
                        p[0] = p1[0] - ((p1[0] - p2[0]) * o);
                        p[1] = p1[1];
                        p[2] = p1[2];
                    }
                    // Each bar is written with the line's angle as its rotation and unit scale on
                    // all three axes.
                    ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(BlockNameMainBar, p, angle, 1, 1, 1);
                }
            }
            else
            {
                // A single bar goes halfway between the points, which also avoids dividing by nr -
                // 1 = 0.
                double o = 0.5;
                if (angle == 0)
                {
                    p[0] = p1[0];
                    p[1] = p1[1] - ((p1[1] - p2[1]) * o);
                    p[2] = p1[2];
                }
                else
                {
                    p[0] = p1[0] - ((p1[0] - p2[0]) * o);
                    p[1] = p1[1];
                    p[2] = p1[2];
                }
                ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(BlockNameMainBar, p, angle, 1, 1, 1);
            }
        }




    }
}
