/*
 * Places footing and column reinforcement as blocks in AutoCAD model space through COM interop,
 * driven by rows from the building and rebar-option datasets. For a footing, RebarFootings orients
 * the outline, insets it by the end cover and takes its first two sides as short and long spans.
 * It then lays two bar layers with SetBarsOnStrip, which hands dividing points to
 * DistributeBarsBetweenTwoPoints_NoneAtEnds, and extrudes the footing to store its volume.
 * Draw3DReBarColumns offsets the column outline for ties and, for each bar row, draws bars, ties
 * and an optional solid. Temporary lines and polylines are added to model space and deleted after
 * use, and several methods work on the shared Program.objACAD session rather than the one passed
 * in.
 */
using System;
using System.Collections.Generic;

using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using static MelnoNix.BuildingDBase;
using RCDesigner;
using TerrainLib;
using static ProESTPlus.ReportSchema;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {

        #region T-code-Ver2
        /// <summary>
        /// Draws a temporary line over each of four consecutive outline edges, hands it to
        /// DistributeBarsOnLine_Footings and then deletes it. CoordsR1 holds flat x,y pairs, and
        /// count advances by two per pass, so pass k runs from vertex k to vertex k+1. CoordsR1
        /// must hold at least 10 values. It needs 12 when Side is true and the first edge is not
        /// longer than the second, because that case starts one vertex later and reads up to index
        /// count+5.
        /// </summary>
        public static void SetLineToDistributeBarsOnLines_Footing(bool Side, AcadLWPolyline MainBarPLLWPoly, double[] CoordsR1,
            int nr, string MainBarColBlkName, int lineWtMainBar, double Fac, double mulp, ref IAcadApplication objAcad, double Ele)//double thick bo boi vi da co bien Elevation
        {
            try
            {
                int i = 0;
                double d1;
                double d2;
                int count = 0;

                //find two selected sides lengths...
                d1 = Math.Sqrt(Math.Pow((CoordsR1[count] - CoordsR1[count + 2]), 2) + Math.Pow((CoordsR1[count + 1] - CoordsR1[count + 3]), 2));
                d2 = Math.Sqrt(Math.Pow((CoordsR1[count + 2] - CoordsR1[count + 4]), 2) + Math.Pow((CoordsR1[count + 3] - CoordsR1[count + 5]), 2));


                for (i = 0; i <= 3; i++)
                {
                    double[] pt1 = new double[3];
                    double[] pt2 = new double[3];
                    double[] tmp = new double[6];
                    AcadLine daline;
                    if (Side == false)
                    {
                        if (d1 < d2)
                        {
                            pt1[0] = CoordsR1[count];
                            pt1[1] = CoordsR1[count + 1];
                            pt1[2] = 0;
                            pt2[0] = CoordsR1[(count + 2)];
                            pt2[1] = CoordsR1[(count + 3)];
                            pt2[2] = 0;
                        }

                        else
                        {
                            pt1[0] = CoordsR1[count];
                            pt1[1] = CoordsR1[count + 1];
                            pt1[2] = 0;
                            pt2[0] = CoordsR1[(count + 2)];
                            pt2[1] = CoordsR1[(count + 3)];
                            pt2[2] = 0;
                        }
                        // Both points lie at Z 0; the bar elevation comes from Ele instead. The
                        // colour-1 line exists only for the DistributeBarsOnLine_Footings call and
                        // is deleted right after, so no helper geometry stays in model space.
                        daline = (AcadLine)objAcad.ActiveDocument.ModelSpace.AddLine(pt1, pt2);
                        daline.color = (ACAD_COLOR)(1);
                        DistributeBarsOnLine_Footings(daline, nr, MainBarColBlkName, lineWtMainBar, Fac, mulp, ref objAcad, Ele);
                        daline.Delete();
                        count += 2;
                    }
                    else
                    {

                        if (d1 > d2)
                        {
                            pt1[0] = CoordsR1[count];
                            pt1[1] = CoordsR1[count + 1];
                            pt1[2] = 0;
                            pt2[0] = CoordsR1[(count + 2)];
                            pt2[1] = CoordsR1[(count + 3)];
                            pt2[2] = 0;
                        }
                        else
                        {
                            // When the second edge is at least as long as the first, including
                            // when they are equal, each pass starts one vertex later. The four
                            // lines then cover edges 1–2 through 4–5 instead of 0–1 through 3–4.
                            pt1[0] = CoordsR1[count + 2];
                            pt1[1] = CoordsR1[count + 3];
                            pt1[2] = 0;
                            pt2[0] = CoordsR1[(count + 4)];
                            pt2[1] = CoordsR1[(count + 5)];
                            pt2[2] = 0;

                        }
                        daline = (AcadLine)objAcad.ActiveDocument.ModelSpace.AddLine(pt1, pt2);
                        daline.color = (ACAD_COLOR)(1);

                        double AngRad;
                        AngRad = 0;
                        AngRad = daline.Angle;
                        if (AngRad == 0)
                        {
                            AngRad = -PI / 2;
                        }
                        else
                        {
                            if (AngRad == 90)
                            {
                            }
                        }

                        DistributeBarsOnLine_Footings(daline, nr, MainBarColBlkName, lineWtMainBar, Fac, mulp, ref objAcad, Ele);
                        daline.Delete();
                        count += 2;
                    }

                }
            }
            catch (Exception exp)
            {
                throw exp;
            }
        }

        /// <summary>
        /// Inserts one MainBarColBlkName block at each x,y pair of CoordsMainBarPL, lifted to Ele
        /// and given lineWtMainBar. The pairs at array index 0 and 6 (first and fourth vertex) keep
        /// rotation 0, and all others are turned by PI. fittedBars is set to 4 whatever the array
        /// length. A trailing odd value is skipped because the loop stops before Length − 1.
        /// </summary>
        public static void RebarPolygonCorners_Footings(double[] CoordsMainBarPL, string MainBarColBlkName, int lineWtMainBar, ref int fittedBars, double Ele, ref IAcadApplication objAcad)//double thick bo boi vi da co bien Elevation
        {
            try
            {
                int i = 0;
                double[] pt = { 0, 0, 0 };
                AcadBlockReference acadBlockRef = null;

                for (i = 0; i < CoordsMainBarPL.Length - 1; i = i + 2)
                {
                    pt[0] = CoordsMainBarPL[i];
                    pt[1] = CoordsMainBarPL[i + 1];
                    pt[2] = Ele;

                    if ((i != 0) && (i != 6))
                    {
                        acadBlockRef = (AcadBlockReference)objAcad.ActiveDocument.ModelSpace.InsertBlock(pt, MainBarColBlkName, 1, 1, 1, PI, System.Reflection.Missing.Value);
                        acadBlockRef.Lineweight = (ACAD_LWEIGHT)(lineWtMainBar);
                    }
                    else
                    {
                        acadBlockRef = (AcadBlockReference)objAcad.ActiveDocument.ModelSpace.InsertBlock(pt, MainBarColBlkName, 1, 1, 1, 0, System.Reflection.Missing.Value);
                        acadBlockRef.Lineweight = (ACAD_LWEIGHT)(lineWtMainBar);
                    }

                }
                fittedBars = 4;//tra ve so thanh thep da bo tri thuc te
            }
            catch (Exception exp)
            {
                throw exp;
            }
        }

        /// <summary>
        /// Ham ve thep cho mong don
        /// </summary>
        public static AcadLWPolyline RebarFootings(ref IAcadApplication objAcad, FootingsRow drFoot)
        {
            // Only the first row of each rebar-option table is read, so an empty table makes this
            // throw before anything is drawn.
            DBOptions.GeneralRow drGen = (DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];
            DBOptions.FootingSpecRow drSpec = (DBOptions.FootingSpecRow)ProESTMDI.ME.dsReBarOptions.FootingSpec.Rows[0];
            DBOptions.SlabSpecRow drSlab = (DBOptions.SlabSpecRow)ProESTMDI.ME.dsReBarOptions.SlabSpec.Rows[0];
            DBOptions.FootingDefaultsRow drFootDef = (DBOptions.FootingDefaultsRow)ProESTMDI.ME.dsReBarOptions.FootingDefaults.Rows[0];

            AcadLWPolyline objLWPolylineOut = null;

            // Option values are divided by 1000. For example, a MinCover of 50 and a MinDiaStBars
            // of 12 give LxCover 0.05 and dia1 0.012, so posLy = 0.05 + 0.006 = 0.056. The
            // long-span diameter dia2 is fixed at 0.016.
            double LxCover = (drSpec.MinCover) / 1000;
            double dia1 = (drSpec.MinDiaStBars) / 1000;
            double dia2 = 16.0 / 1000;
            double posLy = LxCover + dia1 / 2;

            #region TSL

            System.Collections.Generic.List<double> rebarCoords = null;
            AcadLWPolyline PL;
            PL = null;
            // a is the footing's level range LT − LF. ele and PL.Elevation become LF + a, which
            // equals LT, and a is also the lxPosBar value passed to Bar3DCoords for both layers.
            double a = drFoot.LT - drFoot.LF;
            PLINERow drPline = drFoot.PLINERow;
            PL = ConvertPLineRowToAcadLWPolyline(ref Program.objACAD, ref drPline, drFoot.LF, drFoot.LT);
            // Orientation is normalized before Elevation is set, because GetPLtoCounterClockwise
            // may replace PL with a new polyline built from its coordinates only.
            GetPLtoCounterClockwise( ref PL);
            double ele = drFoot.LF + a;//elevation

            PL.Elevation = drFoot.LF + a;

            object[] offPolys = null;
            // The offset uses the same negative sign that GetPLtoCounterClockwise tested, so after
            // that call it yields the outline that does not grow, inset by the slab end cover.
            // Only the first resulting polyline is kept.
            offPolys = ((Object[])PL.Offset(-drSlab.EndCover / 1000));
            AcadLWPolyline newPL = null;
            newPL = (AcadLWPolyline)offPolys[0];
            // Exploding yields the inset outline's segments. The first two are adjacent sides; the
            // shorter becomes PLxLine (short span) and the longer PLyLine, and equal sides send r
            // to PLxLine.
            object[] explosionCollection = (Object[])newPL.Explode();
            var l = (AcadLine)explosionCollection[0];
            var r = (AcadLine)explosionCollection[1];
            AcadLine PLyLine;
            AcadLine PLxLine;
            double lxPosBar = 0;

            #region newly added
            if (l.Length < r.Length)
            {
                PLxLine = l;
                PLyLine = r;
                lxPosBar = a;
            }
            else
            {
                PLxLine = r;
                PLyLine = l;
                lxPosBar = a;
            }
            #endregion
            int nBar = 0;
            // startequalend1 (0.12) is the spacing for the full-width strip. startequalend2 (0.2)
            // is passed for the zero-width end strips, where it has no effect because the strip
            // width makes the bar count 1.
            double startequalend1 = 0.12;

            double startequalend2 = 0.2;

            double[] pt2 = { 0, 0, 0 };
            double[] pt1 = { 0, 0, 0 };
            double[] basePt = { 0, 0, 0 };

            double dir = 1;
            string barMark = "FootingShortSpanBar";

            AcadBlock blk = null;
            AcadEntity[] xInserted = { };
            double[] param11 = new double[12];

            // Both layers build their bar shape from rebar shape code 23, which is also the code
            // recorded on each bar-mark row.
            DBOptions.RebarShapesRow shape = ProESTMDI.ME.dsReBarOptions.RebarShapes.FindByCode(23);

            // Bar3DCoords receives lxPosBar, the signed span length (dir × line length) and
            // lxPosBar + posLy; its list replaces param11 as the block's shape data.
            rebarCoords = Bar3DCoords(lxPosBar, dir * PLxLine.Length, lxPosBar + posLy, shape);

            param11 = rebarCoords.ToArray();
            ProESTPlus.ReportSchema.BarMarkRow barMarkRow = null;
            // Failures in adding the mark row or building the block are swallowed. The strips
            // below still run with whatever blk holds, which is null if the first block was never
            // made.
            try
            {
                barMarkRow = ProESTMDI.dtMark.AddBarMarkRow("MN_" + barMark, "T" + dia1 * 1000.0, 0.0, "23", drFoot.CN);
                CreateBlockForMainRebar(ref blk, basePt, barMark, param11, dia1, barMarkRow, drFoot.CN);
            }
            catch
            {
            }

            double EdgeStripStFraction = 0;
            double EdgeStripEdFraction = 1;
            // Three calls make up the short-span layer. The full strip from fraction 0 to 1
            // spreads bars with none at its ends, and the zero-width strips at 0 and at 1 get nr =
            // 1, each adding one bar at its dividing point. Example: PLyLine 1.5 long gives
            // Convert.ToInt32(1.5 / 0.12 = 12.5) = 12 (halves round to even), so nr = 13 and 12
            // bars at 1/13 steps.
            SetBarsOnStrip(dir, startequalend1, nBar, PLxLine, PLyLine, posLy, EdgeStripStFraction, EdgeStripEdFraction, barMark,
                blk, ref xInserted, ele);

            EdgeStripStFraction = 0.0;
            EdgeStripEdFraction = 0.0;
            SetBarsOnStrip(dir, startequalend2, nBar, PLxLine, PLyLine, posLy, EdgeStripStFraction, EdgeStripEdFraction, barMark,
                blk, ref xInserted, ele);

            EdgeStripStFraction = 1.0;
            EdgeStripEdFraction = 1.0;
            SetBarsOnStrip(dir, startequalend2, nBar, PLxLine, PLyLine, posLy, EdgeStripStFraction, EdgeStripEdFraction, barMark,
                blk, ref xInserted, ele);


            // The long-span layer reverses dir and swaps the line roles, so bars are spread along
            // PLxLine and turned to PLyLine's angle. posLy grows by dia1 before it is passed to
            // Bar3DCoords.
            dir = -1;
            barMark = "FootingLongSpanBar";
            posLy = posLy + dia1;

            rebarCoords = Bar3DCoords(lxPosBar, dir * PLyLine.Length, lxPosBar + posLy, shape);

            param11 = rebarCoords.ToArray();

            try
            {
                // The long-span mark always records "T16", from the fixed dia2.
                barMarkRow = ProESTMDI.dtMark.AddBarMarkRow("MN_" + barMark, "T" + dia2 * 1000.0, 0.0, "23", drFoot.CN);
                CreateBlockForMainRebar(ref blk, basePt, barMark, param11, dia2, barMarkRow, drFoot.CN);
            }
            catch
            {
            }

            EdgeStripStFraction = 0.0;
            EdgeStripEdFraction = 1.0;
            SetBarsOnStrip(dir, startequalend1, nBar, PLyLine, PLxLine, posLy, EdgeStripStFraction, EdgeStripEdFraction, barMark,
               blk, ref xInserted, ele);

            EdgeStripStFraction = 0.0;
            EdgeStripEdFraction = 0.0;
            SetBarsOnStrip(dir, startequalend2, nBar, PLyLine, PLxLine, posLy, EdgeStripStFraction, EdgeStripEdFraction, barMark,
                blk, ref xInserted, ele);

            EdgeStripStFraction = 1.0;
            EdgeStripEdFraction = 1.0;
            SetBarsOnStrip(dir, startequalend2, nBar, PLyLine, PLxLine, posLy, EdgeStripStFraction, EdgeStripEdFraction, barMark,
                blk, ref xInserted, ele);

            // Only the exploded segments are removed here; PL and newPL are deleted at the end,
            // after the volume step.
            foreach (var obj in explosionCollection)
            {
                var dObj = (AcadLine)obj;
                dObj.Delete();
            }

            #endregion
            #region Volume

            FootingsRow dr = drFoot;
            // The volume comes from a fresh polyline built from the PLINE row found by the
            // footing's PID, separate from the outline used for bars. The tapered solid's Volume
            // is written to dr.Vol, which is the same row as drFoot.
            PLINERow dsPLS = ProESTMDI.ME.dsbuildingDBase.PLINE.FindByID(dr.PID);

            objLWPolylineOut = ConvertPLineRowToAcadLWPolyline(ref Program.objACAD, ref dsPLS, dr.LF, dr.LT);

            dr.Vol = ExtrudeTaperedFooting(ref Program.objACAD, objLWPolylineOut, dr.TA, dr.LF, dr.LT, Program.TopLeftPoint, Program.BottomRightPoint).Volume;

            #endregion

            PL.Delete();
            newPL.Delete();
            objLWPolylineOut.Delete();

            AcadLWPolyline retObjLWPolyline;
            retObjLWPolyline = newPL;

            return retObjLWPolyline;
        }

        /// <summary>
        /// Spreads bars across one strip of ly, given as fractions of its length from
        /// EdgeStripStFraction to EdgeStripEdFraction. The nr passed in is replaced by
        /// Convert.ToInt32(ly.Length × width / spacing) + 1, so a zero-width strip always gives 1.
        /// Bars take lx's angle as their rotation and Elevation as their Z.
        /// </summary>
        public static void SetBarsOnStrip(
        double dir, double spacing, int nr, AcadLine lx, AcadLine ly, double effcover,
        double EdgeStripStFraction, double EdgeStripEdFraction, string BlockNameMainBarStr, AcadBlock BlockNameMainBarBlk,
            ref AcadEntity[] retBars, double Elevation)
        {
            double StripWidth = 0;
            double[] PtLy1 = null;
            double[] pt1 = { 0, 0, 0 };
            double[] pt2 = { 0, 0, 0 };
            double[] QuaDivPts1 = null;
            double[] QuaDivPts2 = null;
            double RotationAngle = 0;

            StripWidth = EdgeStripEdFraction - EdgeStripStFraction;
            nr = Convert.ToInt32(ly.Length * StripWidth / spacing) + 1;

            PtLy1 = (double[])ly.StartPoint;
            pt1[0] = PtLy1[0];
            pt1[1] = PtLy1[1];
            pt1[2] = PtLy1[2];

            PtLy1 = (double[])ly.EndPoint;
            pt2[0] = PtLy1[0];
            pt2[1] = PtLy1[1];
            PtLy1[2] = PtLy1[2];

            // The two dividing points bound the strip on ly.
            // DistributeBarsBetweenTwoPoints_NoneAtEnds places nr − 1 bars strictly between them,
            // or one bar at the second point when nr is 1.
            QuaDivPts1 = MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(pt1, pt2, EdgeStripStFraction);
            QuaDivPts2 = MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(pt1, pt2, EdgeStripEdFraction);

            RotationAngle = lx.Angle;

            DistributeBarsBetweenTwoPoints_NoneAtEnds(QuaDivPts1, QuaDivPts2, nr, BlockNameMainBarStr, ref retBars, RotationAngle, Elevation);
        }

        /// <summary>
        /// Sets a closed polyline's vertex order to the one for which a −0.01 offset does not grow
        /// its area. A trial offset is made; if its area is larger, the polyline is replaced by a
        /// new closed one with the vertex pairs reversed. The caller's reference then points to the
        /// new entity, which carries only the coordinates, so Elevation and similar properties must
        /// be set after this call.
        /// </summary>
        public static void GetPLtoCounterClockwise(ref AcadLWPolyline InObjPoly)
        {
            try
            {
                double[] coords = null;
                AcadLWPolyline objOffsetPoly; ;

                object[] offPolys = null;
                offPolys = ((Object[])InObjPoly.Offset(-0.01));
                objOffsetPoly = (AcadLWPolyline)offPolys[0];
                coords = (Double[])InObjPoly.Coordinates;
                if (objOffsetPoly.Area > InObjPoly.Area)
                {
                    double[] TMP_coords = new Double[coords.Length];
                    int count = 0;
                    // Reversal copies whole x,y pairs from the end, so [x0,y0,x1,y1,x2,y2] becomes
                    // [x2,y2,x1,y1,x0,y0].
                    for (count = 0; count < coords.Length - 1; count += 2)
                    {
                        TMP_coords[count] = coords[coords.Length - 2 - count];
                        TMP_coords[count + 1] = coords[coords.Length - 1 - count];
                    }
                    InObjPoly.Delete();
                    InObjPoly = (AcadLWPolyline)Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(TMP_coords);
                    InObjPoly.Closed = true;
                }
                // The trial offset is deleted whether or not the polyline was reversed.
                objOffsetPoly.Delete();
            }
            catch (Exception exp)
            {
                throw (exp);
            }
        }

        /// <summary>
        /// Places blocks on the segment from p1 to p2 at fractions i/nr for i = 1..nr−1, so the end
        /// points get none, and Z always comes from Elevation. retMainBars is reallocated to length
        /// nr and filled from slot 0, leaving the last slot null; for example, nr = 4 puts bars at
        /// 0.25, 0.5 and 0.75 into slots 0–2. With nr = 1, one block goes at p2 with the unrounded
        /// angle, and nr = 0 inserts nothing.
        /// </summary>
        public static void DistributeBarsBetweenTwoPoints_NoneAtEnds(
        double[] p1, double[] p2, int nr, string BlockNameMainBar, ref AcadEntity[] retMainBars, double RotationAngle, double Elevation)
        {
            try
            {
                int i = 0;// default coords
                double[] pt = { 0, 0, 0 };// default coords
                AcadBlockReference acadBlockRef = null;

                //for retMainBars to store objects inserted
                retMainBars = new AcadEntity[nr];

                if (nr != 1)
                {
                    for (i = 1; i < nr; i++)
                    {
                        double i1;
                        double i2;
                        i1 = i;
                        i2 = nr;
                        pt[0] = p1[0] - (p1[0] - p2[0]) * (i1 / nr);
                        pt[1] = p1[1] - (p1[1] - p2[1]) * (i1 / nr);
                        pt[2] = Elevation;

                        acadBlockRef = (AcadBlockReference)Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(pt, BlockNameMainBar, 1, 1, 1,
                            Math.Round(RotationAngle, 4), System.Reflection.Missing.Value);
                        retMainBars[i - 1] = acadBlockRef;
                    }

                }
                else
                {
                    pt[0] = p1[0] - (p1[0] - p2[0]);
                    pt[1] = p1[1] - (p1[1] - p2[1]);
                    pt[2] = Elevation;

                    acadBlockRef = (AcadBlockReference)Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(pt, BlockNameMainBar, 1, 1, 1,
                        RotationAngle, System.Reflection.Missing.Value);
                    retMainBars[i] = acadBlockRef;
                }

            }
            catch (Exception exp)
            {
                throw exp;
            }
        }

        /// <summary>
        /// Builds a box solid from the first four vertex pairs of PolyCoordinates, each placed at
        /// the footing's LF, so the array needs at least eight values. SlabThickness, Elevation and
        /// an empty 0×1 array are passed on to SolidBox4PointsAlgorithm.
        /// </summary>
        public static void ExtrudeFootings(ref IAcadApplication objACAD, double[] PolyCoordinates, FootingsRow FootingRow, double SlabThickness, double Elevation)
        {
            double[] Point1 = new double[3];
            double[] Point2 = new double[3];
            double[] Point3 = new double[3];
            double[] Point4 = new double[3];

            Point1[0] = PolyCoordinates[0];
            Point1[1] = PolyCoordinates[1];
            Point1[2] = FootingRow.LF;

            Point2[0] = PolyCoordinates[2];
            Point2[1] = PolyCoordinates[3];
            Point2[2] = FootingRow.LF;

            Point3[0] = PolyCoordinates[4];
            Point3[1] = PolyCoordinates[5];
            Point3[2] = FootingRow.LF;

            Point4[0] = PolyCoordinates[6];
            Point4[1] = PolyCoordinates[7];
            Point4[2] = FootingRow.LF;

            double[,] explo = new double[0, 1];

            SolidBox4PointsAlgorithm(ref objACAD, Point1, Point2, Point3, Point4, SlabThickness, Elevation, explo);
        }

        /// <summary>
        /// Create AcadRegion from 2 closed Poly
        /// </summary>
        /// <param name="PL">Input Poyline</param>
        /// <param name="Reg2">Output obj region</param>
        private static void CreateRegionsFromClosedPolies(AcadLWPolyline PL, Object[] Reg2, ref  IAcadApplication objAcad)
        {
            Object[] objY;
            // The polyline is exploded into segments, which AddRegion takes as the boundary curves
            // of the regions it adds to model space.
            objY = ((Object[])PL.Explode());

            Reg2 = (Object[])objAcad.ActiveDocument.ModelSpace.AddRegion(objY);



        }
        #endregion

        #region Columns
        /// <summary>
        /// Draws column reinforcement for one COL row, and only when the row has at least one bar
        /// row and one tie row. Tie diameter and spacing come from the first tie row. Any exception
        /// is logged through ErrorSystem.TraceService with the method name and time and is not
        /// rethrown.
        /// </summary>
        protected internal static void Draw3DReBarColumns(COLRow drColRow,bool IsDXF)
        {
            try
            {

                DBOptions.GeneralRow drGen = ProESTMDI.ME.dsReBarOptions.General[0];
                DBOptions.ColumnSpecRow drColSpec = ProESTMDI.ME.dsReBarOptions.ColumnSpec[0];
                DBOptions.UnitSysColumnSpecRow drColulmSpecUni = ProESTMDI.ME.dsReBarOptions.UnitSysColumnSpec[0];

                // The minimum cover is converted from the unit stored in UnitSysColumnSpec to
                // metres before it is used as an offset distance.
                double M_tength = GARDENIA.UnitSystems.ConvertLength(drColSpec.LsMnCover, (GARDENIA.UnitSystems.LengthUnits)drColulmSpecUni.L_MinCover, GARDENIA.UnitSystems.LengthUnits.m).value;

                //Lay gia tri dai thep doc
                double dd = 0;

                double dt = 0;
                double s = 0;

                int nBars = 0;

                object[] offPolys = null;
                bool s1 = false;

                if (IsDXF == false)
                {

                    #region Is not DXF
                    AcadCircle objCirCle = null, objCirCleInner = null;
                    AcadLWPolyline objTMPPoly = null;
                    AcadLWPolyline TieCol2D;
                    TieCol2D = null;
                    AcadBlock objBlock = null;
                    if ((drColRow.GetBarsRows().Length > 0) && (drColRow.GetTiesRows().Length > 0))
                    {
                        dt = drColRow.GetTiesRows()[0].Dia;
                        s = drColRow.GetTiesRows()[0].Sp;

                        PLINERow drPline = drColRow.PLINERow;

                        double[] xy = drColRow.PLINERow.Coordinates;
                        double[] OutPutCoords = new double[8];
                        // dist01 is the closing edge (last vertex to first) and dist03 the edge
                        // from the second to the third vertex. Both are rounded to 6 decimals, so
                        // near-equal lengths count as equal and give s1 = false, which picks the
                        // sign of the tie offset below.
                        double[] pt1 = { xy[0], xy[1] };
                        double[] pt2 = { xy[xy.Length - 2], xy[xy.Length - 1] };
                        double dist01 = Math.Round(MathFunctions.GetDistTwoPts2D(pt1, pt2), 6);

                        double[] pt3 = { xy[2], xy[3] };
                        // A round column's outline has two vertices; its tie is a circle and takes no side.
                        double[] pt4 = xy.Length > 4 ? new double[] { xy[4], xy[5] } : pt3;
                        double dist03 = Math.Round( MathFunctions.GetDistTwoPts2D(pt3, pt4),6);

                        if (dist01 > dist03)
                        {
                            s1 = true;//duyet nguoc chieu kim dong ho
                        }
                        else
                        {
                            s1 = false;
                        }

                        try
                        {
                            // A failure in the orientation step is ignored here, and drawing goes
                            // on with xy as it stands.
                            MathFunctions.PolyLineToCounterClockWise(ref xy, ref OutPutCoords);
                        }
                        catch
                        {
                        }

                        GetAcadStatus(ref Program.objACAD);


                        // The tie outline is built from xy at the column's bottom level LF and
                        // closed.
                        TieCol2D = (AcadLWPolyline)Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(xy);
                        TieCol2D.Elevation = drColRow.LF;
                        TieCol2D.Closed = true;

                        if (drColRow.Shape != "Circle")
                        {
                            GetAcadStatus(ref Program.objACAD);

                            if (s1 == true)
                            {
                                // The offset distance is the cover less half the tie diameter; for
                                // example, cover 0.04 and tie 0.008 give 0.036. It is positive
                                // when s1 is true and negative otherwise.
                                offPolys = (object[])TieCol2D.Offset(M_tength - dt / 2);
                            }

                            else
                            {
                                offPolys = (object[])TieCol2D.Offset(-1 * (M_tength - dt / 2));
                            }
                            objTMPPoly = (AcadLWPolyline)offPolys[0];

                        }
                        else
                        {
                            // For a round column the outline becomes a circle and the polyline is
                            // deleted; later steps on this path use only the circles.
                            objCirCle = ConvertPolyLinetoCircle(TieCol2D);
                            TieCol2D.Delete();
                        }
                        foreach (BarsRow drBar in drColRow.GetBarsRows())
                        {
                            // Each bar row is drawn with its own diameter dd, then every tie row
                            // is drawn around it up to that bar row's top LT.
                            dd = drBar.Dia;
                            nBars = drBar.Nr;

                            //lay tien bo dai thep
                            if (drColRow.Shape != "Circle")
                            {
                                RebarColumnPolygon(drColRow, drBar, TieCol2D, dt, s1);
                            }
                            else
                            {
                                objCirCleInner = RebarColumnCircular(objCirCle, M_tength, dt, drBar);
                            }

                            foreach (TiesRow drTie in drColRow.GetTiesRows())
                            {
                                double fromElev, Hook_Rotation;
                                int Hook_Type;
                                fromElev = 0;
                                // Each tie therefore starts at its own tie row's LF.
                                if (fromElev == 0)
                                {
                                    fromElev = drTie.LF;
                                }
                                Hook_Type = 0;
                                Hook_Rotation = 0;

                                // HookValAngle turns the tie's hook code Hty into a hook type and
                                // rotation, using the general options.
                                HookValAngle(drTie.Hty, drGen, out Hook_Type, out Hook_Rotation);

                                if (drColRow.Shape != "Circle")
                                {
                                    DrawTiesForColumns(objTMPPoly, dd, dt, Hook_Type, Hook_Rotation, ref Program.objACAD,
                                        fromElev, drBar.LT, s, out fromElev, drGen.TorSteel_k, drGen.SegAngl);
                                }
                                else
                                {
                                    DrawTiesToCircularColumns(objCirCleInner, dd, dt, fromElev, drBar.LT, s, 6, 1, Hook_Type, Hook_Rotation);
                                }
                            }

                            // When solids are enabled, a column solid from LF to LT is extruded
                            // for each bar row. It is named from the column's CN and its FD row's
                            // FN and coloured from the SolidClr setting.
                            if (drColSpec.Solid == true)
                            {
                                AcadLWPolyline tmpRectPoly;

                                tmpRectPoly = ConvertPLineRowToAcadLWPolyline(ref Program.objACAD, ref drPline, drColRow.LF, drColRow.LT);

                                ExtrudeColumn(ref objBlock, ref Program.objACAD, tmpRectPoly,
                                   drColRow.LF, drColRow.LT, GetColorByRGB(drColSpec.SolidClr),
                                       "Block_" + drColRow.CN + "_" + drColRow.FDRow.FN);
                            }
                            // The inner circle made for this bar row is removed after the row. Delete
                            // failures are ignored.
                            try
                            {
                                if (drColRow.Shape == "Circle")
                                {
                                    objCirCleInner.Delete();
                                }
                            }
                            catch
                            {
                            }
                        }
                        // The temporary offset geometry is removed once all bar rows are drawn.
                        // Delete failures are ignored.
                        try
                        {
                            if (drColRow.Shape != "Circle")
                            {
                                objTMPPoly.Delete();
                            }
                            else
                            {
                                objCirCle.Delete();
                            }
                        }
                        catch
                        {
                        }
                    }

                    #endregion

                }

                else
                {
                    #region Is DXF
                    if ((drColRow.GetBarsRows().Length > 0) && (drColRow.GetTiesRows().Length > 0))
                    {
                        // On this path no tie outline is built and no entities are added. A
                        // failure in PolyLineToCounterClockWise is not caught locally and goes to
                        // the outer handler.
                        dt = drColRow.GetTiesRows()[0].Dia;
                        s = drColRow.GetTiesRows()[0].Sp;

                        PLINERow drPline = drColRow.PLINERow;

                        double[] xy = drColRow.PLINERow.Coordinates;
                        double[] OutPutCoords = new double[8];
                        double[] pt1 = { xy[0], xy[1] };
                        double[] pt2 = { xy[xy.Length - 2], xy[xy.Length - 1] };
                        double dist01 = Math.Round( MathFunctions.GetDistTwoPts2D(pt1, pt2),6);

                        double[] pt3 = { xy[2], xy[3] };
                        // A round column's outline has two vertices; its tie is a circle and takes no side.
                        double[] pt4 = xy.Length > 4 ? new double[] { xy[4], xy[5] } : pt3;
                        double dist03 = Math.Round(MathFunctions.GetDistTwoPts2D(pt3, pt4),6);

                        if (dist01 > dist03)
                        {
                            s1 = true;//duyet nguoc chieu kim dong ho
                        }
                        else
                        {
                            s1 = false;
                        }

                        MathFunctions.PolyLineToCounterClockWise(ref xy, ref OutPutCoords);
                        foreach (BarsRow drBar in drColRow.GetBarsRows())
                        {
                        }
                    }


                    #endregion
                }


                
            }

            catch (Exception exp)
            {

                // The exception ends drawing for this column and is only recorded in the trace
                // log, so the caller sees no error.
                ErrorSystem.TraceService("Error Message : " + exp.Message + ", Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }
        #endregion
    }
}
