/*
 * Draws column reinforcement into the active AutoCAD drawing through the COM interop objects held
 * in Program.objACAD. For a circular column, one main-bar block is inserted on the bar circle and
 * copied round it with a polar array. For a polygonal column, the outline is offset inward by
 * cover, the number of bars that fit along the shortest and longest sides is worked out from the
 * bar pitch, and bars are placed on the corners and on pairs of opposite sides. Helper methods
 * measure polyline edges, rotate a polyline's vertex list, turn a polyline into a circle and
 * extend an edge to meet an offset outline. Several methods log failures through
 * ErrorSystem.TraceService and carry on, while the bounding-box and side-length helpers rethrow.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using System.Data;
using System.Windows.Forms;
using TerrainLib;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {
        #region AutoCAD DB
        /// <summary>
        /// Scans the active document's block table with an exact, case-sensitive name match and
        /// stops at the first hit. A block whose name read throws is logged and skipped, so false
        /// comes back both when no name matches and when every read failed.
        /// </summary>
        public static bool isBlockExists(string BlockName)
        {
            bool isblockexist = false;
            foreach (AcadBlock block in Program.objACAD.ActiveDocument.Blocks)
            {
                try
                {
                    if (block.Name == BlockName)
                    {
                        isblockexist = true;
                        break;
                    }
                }
                catch (Exception ex)
                {
                    ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
                }
            }
            return isblockexist;
        }
        #endregion

        #region Rebar Algo Functions....


        /// <summary>
        /// Rebuilds a polyline so its vertex list starts at the vertex with the greatest X+Y sum
        /// and runs on through the following vertices, wrapping round to vertex 0; the order is
        /// otherwise kept. The input entity is deleted, and a new closed polyline is added to model
        /// space and returned through OutObjPoly, which stays unchanged if an error is logged
        /// before that assignment.
        /// </summary>
        public static void RedrawLWPolylineFromMaxPtCounterClockWise(AcadLWPolyline InObjPoly, ref AcadLWPolyline OutObjPoly)
        {
            double[] _in = null;

            _in = (double[])InObjPoly.Coordinates;
            // Only element 0 is used: it holds the index of the start vertex, and its default of
            // zero covers the case where vertex 0 itself has the largest sum.
            double[] Occurances = new double[(int)_in.Length / 2];

            int i;
            int j = 0;

            try
            {
                double[] coordsc = new double[_in.Length];
                double MaxSum = _in[0] + _in[1];

                // The comparison is strict, so on a tie the earliest vertex keeps the start; for
                // (1,5),(4,2),(3,3) every sum is 6 and vertex 0 stays first.
                for (i = 2; i < _in.Length - 1; i += 2)
                {
                    if (MaxSum < _in[i] + _in[i + 1])
                    {
                        MaxSum = _in[i] + _in[i + 1];
                        Occurances[0] = i / 2;
                    }

                }

                //Rearanging max pt & its next elements to _in..

                int tnr = 0;
                // Copies one X,Y pair per pass from the start vertex onward; once the pair just
                // copied was the last one, the source index resets to vertex 0. With four vertices
                // and the start at vertex 2, the new order is 2, 3, 0, 1.
                for (i = 0; i < _in.Length - 1; i += 2)
                {
                    coordsc[j] = _in[Convert.ToInt32((Occurances[0] * 2) + tnr)];
                    coordsc[j + 1] = _in[Convert.ToInt32((Occurances[0] * 2) + tnr + 1)];
                    j += 2;
                    tnr += 2;
                    if (Occurances[0] * 2 + tnr - 1 == _in.Length - 1)
                    {
                        Occurances[0] = 0;
                        tnr = 0;
                    }
                }

                // The source entity is removed before the replacement is added, so a failure in
                // AddLightWeightPolyline leaves neither polyline in the drawing.
                InObjPoly.Delete();
                //Getting LWPLAfter reverse
                OutObjPoly = (AcadLWPolyline)Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(coordsc);
                OutObjPoly.Closed = true;
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        /// <param name="Hty">
        /// 1-90 hook,2-135 hook,3-180 hook
        /// </param>
        public static void HookValAngle(int Hty, DBOptions.GeneralRow drGenDefaults, out int HookVal, out double HookAngle)
        {
            // Any Hty other than 1, 2 or 3 leaves both outputs at zero; bend values come from the
            // general defaults row and angles are in radians, 90 degrees giving about 1.5708.
            HookVal = 0;
            HookAngle = 0;

            if (Hty == 1)
            {
                HookVal = drGenDefaults.HT90Bnd;
                HookAngle = 90 * (Math.PI / 180);
            }
            else if (Hty == 2)
            {
                HookVal = drGenDefaults.HT135Bnd;
                HookAngle = 135 * (Math.PI / 180);
            }
            else if (Hty == 3)
            {
                HookVal = drGenDefaults.HT180Bnd;
                HookAngle = PI;
            }



        }

        /// <summary>
        /// Turns a closed polyline that approximates a circle into an AcadCircle in model space at
        /// the polyline's elevation; the polyline itself is left in place.
        /// </summary>
        public static AcadCircle ConvertPolyLinetoCircle(AcadLWPolyline Poly)
        {
            AcadCircle CirCol = null;
            double[] coords = (double[])Poly.Coordinates;
            // A round outline (two vertices) is the circle on the diameter between them.
            if (coords.Length == 4)
            {
                double[] Centre = TerrainLib.MathFunctions.Get3DCircleCenterPoint(coords);
                Centre[2] = Poly.Elevation;
                return Program.objACAD.ActiveDocument.ModelSpace.AddCircle(Centre, TerrainLib.MathFunctions.GetDistTwoPts2D(coords, new double[] { coords[2], coords[3] }) / 2);
            }
            double[] CorO = new double[3];
            double[] pt1, pt2, pt3, pt4 = null;
            double dia = 0;
            AcadCircle CircleSpace;

            pt1 = new double[] { coords[0], coords[1] };
            // coords holds X,Y pairs, so the index is kept even and points at the X value of the
            // vertex about halfway along the list. With 8 vertices (16 values) the index is 8.
            pt2 = new double[] { coords[(coords.Length / 4) * 2], coords[((coords.Length / 4) * 2) + 1] };
            pt3 = new double[] { coords[2], coords[3] };
            pt4 = new double[] { coords[((coords.Length / 4) * 2) + 2], coords[((coords.Length / 4) * 2) + 3] };
            // For an even number of vertices spread evenly round a circle, the line from vertex 0
            // to the halfway vertex and the line from vertex 1 to the one after it are two
            // diameters that cross at the centre; with 8 vertices these are 0–4 and 1–5.
            CorO = TerrainLib.MathFunctions.GetIntersectPointTwoLines2D(pt1, pt2, pt3, pt4, false);
            CorO[2] = Poly.Elevation;
            // The radius is taken as the X offset of vertex 0 from that centre, so it equals the
            // true radius only when vertex 0 lies level with the centre.
            dia = 2 * (coords[0] - CorO[0]);

            // A centre X of exactly zero is treated as no result: nothing is drawn and null is
            // returned.
            if (CorO[0] != 0)
            {
                CirCol = Program.objACAD.ActiveDocument.ModelSpace.AddCircle(CorO, dia / 2);
            }

            CircleSpace = CirCol;
            return CircleSpace;
        }

        /// <param name="CoverMain"> 
        /// unit : meter,</param>
        /// <param name="StirrupBarDia"> 
        /// Dia Unit : meter
        /// Draw Unit : Milimetre
        /// </param>
        public static AcadCircle RebarColumnCircular(AcadCircle CirCol, double CoverMain, double StirrupBarDia, BuildingDBase.BarsRow drBar)
        {
            #region Columns Drawing
            // Options come from the first General and ColumnSpec rows, so both tables need at
            // least one row.
            DBOptions.GeneralRow drGenDefaults = (DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];
            DBOptions.ColumnSpecRow drColSpec = ProESTMDI.ME.dsReBarOptions.ColumnSpec[0];

            int c;
            double diff = 0;

            double Dia = drBar.Dia;

            double HookExtend = 0;
            double coverMain = CoverMain;
            // HookExtend, LdCompr bar diameters, lengthens the bar unless the bar's column belongs
            // to an FD row whose FN matches that of the FD row with ID equal to the FD row count.
            if (drBar.COLRow.FDRow.FN != ((BuildingDBase.FDRow)ProESTMDI.ME.dsbuildingDBase.FD.Select("ID=" + ProESTMDI.ME.dsbuildingDBase.FD.Rows.Count)[0]).FN)
                HookExtend = drColSpec.LdCompr * Dia;

            c = (int)drBar.Nr;
            diff = drBar.LT - drBar.LF;

            object[] arrCirMainBar = null;
            object[] arrCirStirrup = null;

            // A negative offset on a circle gives a smaller concentric circle, here the ring
            // through the main-bar centres, cover plus half a bar diameter inside the face.
            arrCirMainBar = (object[])CirCol.Offset(-(coverMain + Dia / 2));
            AcadCircle CirMainBar = (AcadCircle)arrCirMainBar[0];
            // The stirrup circle sits cover minus half a stirrup diameter inside the face, so the
            // stirrup's inner edge and the main bars' outer edge both meet the cover line. This
            // circle is returned to the caller, while the main-bar ring is deleted at the end.
            arrCirStirrup = (object[])CirCol.Offset(-(coverMain - StirrupBarDia / 2));
            AcadCircle CirStirrup = (AcadCircle)arrCirStirrup[0];


            AcadBlock BlckRecordMain = null;

            string BlockNameMain = "MainBarColBlk";

            // Two 3D points, the origin and a point diff + HookExtend up the Z axis, are passed to
            // CreateBlockForMainRebar as the bar's shape.
            double[] HookInColsXY = new double[] { 0, 0, 0, 0, 0, diff + HookExtend };
            double[] insPtMainBarBlk = new double[3];

            int LW = (int)LineWtForDifferentRebars(Dia);
            // The block name is fixed as MainBarColBlk on every call.
            CreateBlockForMainRebar(ref (BlckRecordMain), insPtMainBarBlk, BlockNameMain, HookInColsXY, Dia, GetColorByRGB(drColSpec.MainBarsClr));

            double[] Insposdcm = (double[])CirCol.Center;
            double[] Insposdcm2 = new double[3];


            // The first bar goes at the rightmost point of the main-bar ring: with radius 0.3,
            // cover 0.04 and a 0.02 bar, it sits 0.25 right of the centre.
            Insposdcm2[0] = Insposdcm[0] + CirCol.Radius - (coverMain + Dia / 2.0);
            Insposdcm2[1] = Insposdcm[1];
            Insposdcm2[2] = Insposdcm[2];

            AcadBlockReference RefBlockMain = ((AcadDocument)Program.objACAD.ActiveDocument).ModelSpace.InsertBlock((object)(Insposdcm2), BlockNameMain, 1, 1, 1, Math.PI / 2, System.Reflection.Missing.Value);
            RefBlockMain.Lineweight = (ACAD_LWEIGHT)LW;


            // ArrayPolar spreads c positions, the original included, evenly over a full turn about
            // the column centre; 6 bars give 60 degree steps.
            RefBlockMain.ArrayPolar((int)c, (2 * Math.PI), (double[])CirCol.Center);

            CirMainBar.Delete();
            return CirStirrup;
            #endregion

        }

        /// <param name="TieDia">Tie Dia Unit : meter,Draw Unit : Milimetre</param>
        public static void RebarColumnPolygon(BuildingDBase.COLRow drCol,
                                              BuildingDBase.BarsRow drBar,
                                              AcadLWPolyline ColSolidPL, double TieDia, bool isLRShort
                                             )
        {
            DBOptions.GeneralRow drGenDefaults = ProESTMDI.ME.dsReBarOptions.General[0];
            DBOptions.ColumnSpecRow drColSpec = ProESTMDI.ME.dsReBarOptions.ColumnSpec[0];
            DBOptions.UnitSysColumnSpecRow drUSYSColSpec = ProESTMDI.ME.dsReBarOptions.UnitSysColumnSpec[0];
            DBOptions.UnitSysGeneralSpecsRow drUSYSGen = ProESTMDI.ME.dsReBarOptions.UnitSysGeneralSpecs[0];

            int MaxRemainNr, MR, side, side1;
            int Nr, LWCap, DtTh = 0, CornerNr = 0;
            int number, barsPerSide;
            double WdForMain = 0;
            double coverMain, Diai, LargeLatDim, dimK, dimL, durMaxAgg;
            double SideN = 0;
            double LongSide = 0;
            double diff;
            double[] minpt = new double[3];
            double[] maxpt = new double[3];
            double[] coords = null;
            double[] coordsc = new double[3];
            double[] CoordsR1 = null;
            double[] YofPlfirstpt = null;
            double[] HookInColsXY = new double[6];
            double[] insPtMainBarBlk = new double[3];
            AcadLWPolyline MainBarPLLWPoly = null, CircleSpacef = null;
            AcadLWPolyline PLLeast = null, MainBarPLLWPoly1 = null;
            object[] arLWPolylines = null;
            object[] arOffsetPolylines = null;
            AcadBlock BlckRecordPLBars = null;
            string strIdTemp = "";
            double CN = 0;
            List<double> length = null;
            bool breakCri;

            try
            {

                // Cover and maximum aggregate size are stored with their own unit codes and
                // converted to metres, so they can be combined with bar diameters and drawing
                // coordinates.
                coverMain = GARDENIA.UnitSystems.ConvertLength((double)drColSpec.LsMnCover, (GARDENIA.UnitSystems.LengthUnits)drUSYSColSpec.L_MinCover, GARDENIA.UnitSystems.LengthUnits.m).value;

                durMaxAgg = GARDENIA.UnitSystems.ConvertLength((double)drGenDefaults.MxAgg, (GARDENIA.UnitSystems.LengthUnits)drUSYSGen.MaxSizeAgg, GARDENIA.UnitSystems.LengthUnits.m).value;

                Diai = drBar.Dia;
                Nr = drBar.Nr;
                dimK = drBar.LF;
                dimL = drBar.LT;
                diff = dimL - dimK;
                // WdForMain is LdCompr bar diameters; the FD check below adds it to the bar run,
                // and it also forms part of the block name.
                WdForMain = drColSpec.LdCompr * Diai;

                BuildingDBase.FDRow FD = (BuildingDBase.FDRow)(ProESTMDI.ME.dsbuildingDBase.FD.Select("ID=" + ProESTMDI.ME.dsbuildingDBase.FD.Rows.Count))[0];
                if (FD.FN != drCol.FDRow.FN)
                    diff += WdForMain;

                CN = drCol.B;
                // The clear gap between bars is the larger of the bar diameter and the aggregate
                // size, so the pitch used for fitting bars is that gap plus one diameter.
                LargeLatDim = (Diai > durMaxAgg) ? Diai : durMaxAgg;

                coordsc = (double[])ColSolidPL.Coordinates;

                //Plotting the Column Name
                double[] arrs = null;

                // The label goes 0.05 below the last vertex when isLRShort is set and below the
                // first vertex otherwise, at the height of LF.
                if (isLRShort == true)
                    arrs = new double[] { coordsc[coordsc.Length - 2], (coordsc[coordsc.Length - 1] - 0.05), dimK };
                else
                    arrs = new double[] { coordsc[0], (coordsc[1] - 0.05), dimK };

                GetAcadStatus(ref (Program.objACAD));
                AcadText colText = Program.objACAD.ActiveDocument.ModelSpace.AddText(drCol.CN, arrs, 0.05);
                // Assigning a style name that the drawing lacks throws; the catch adds a Tahoma
                // style and assigns it again.
                try
                {
                    colText.color = ACAD_COLOR.acCyan;
                    colText.StyleName = "tahoma";
                }
                catch
                {
                    AcadTextStyle txtStyleTahoma = Program.objACAD.ActiveDocument.TextStyles.Add("Tahoma");
                    txtStyleTahoma.SetFont("Tahoma", false, false, 1, 1);
                    colText.StyleName = "tahoma";
                }


                GetAcadStatus(ref (Program.objACAD));
                // Both branches offset by cover plus half a bar diameter; isLRShort only picks the
                // sign, and with it the side of the outline the offset lands on for a given vertex
                // order.
                if (isLRShort == true)
                    arLWPolylines = (object[])ColSolidPL.Offset(((double)coverMain + (Diai / 2)));
                else
                    arLWPolylines = (object[])ColSolidPL.Offset(-((double)coverMain + (Diai / 2)));


                MainBarPLLWPoly = (AcadLWPolyline)arLWPolylines[0];
                coordsc = new double[3];

                string strIdTemp2 = null;
                // The name joins the diameter, LT minus LF and WdForMain at two decimals, then the
                // current minute, second and millisecond run together, so calls made at different
                // moments get different block names.
                strIdTemp = "Col_" + drBar.Dia.ToString("#0.00") + "_" + ((double)(dimL - dimK)).ToString("#0.00") + "_" + WdForMain.ToString("#0.00") + "_" + System.DateTime.Now.Minute + System.DateTime.Now.Second + System.DateTime.Now.Millisecond;

                GetBoundingBoxMinPtMaxPt(MainBarPLLWPoly, out minpt, out maxpt);

                #region Create Rebar Shape
                // These lookups use integer literals: 000 is 0 and 011 is eleven, as C# has no
                // octal literals. Any other CTID leaves HookInColsXY as six zeros.
                if (drBar.ColBarTypesRow.CTID == 1)//RectTangular)
                {
                    DBOptions.RebarShapesRow ryd = ProESTMDI.ME.dsReBarOptions.RebarShapes.FindByCode(000);//is Straight 
                    // Bar3DCoords receives the run diff, the column's B value and zero, and the
                    // list it returns becomes the block geometry.
                    length = Bar3DCoords(diff, CN, 0, ryd);
                    HookInColsXY = length.ToArray();
                }
                else if (drBar.ColBarTypesRow.CTID == 2)//KTypes)
                {
                    DBOptions.RebarShapesRow ryd = ProESTMDI.ME.dsReBarOptions.RebarShapes.FindByCode(011);//is Closed
                    length = Bar3DCoords(diff, CN, 0, ryd);
                    HookInColsXY = length.ToArray();
                }
                #endregion

                GetAcadStatus(ref (Program.objACAD));
                //Create blk for main Bar entities
                CreateBlockForMainRebar(ref (BlckRecordPLBars), insPtMainBarBlk, strIdTemp, HookInColsXY, Diai, GetColorByRGB(drColSpec.MainBarsClr));


                coords = (double[])MainBarPLLWPoly.Coordinates;
                // A second offset by the tie diameter, with the same sign as the first, gives the
                // outline whose coordinates go to RebarPolygonCorners.
                if (isLRShort == true)
                    arLWPolylines = (object[])MainBarPLLWPoly.Offset(TieDia);
                else
                    arLWPolylines = (object[])MainBarPLLWPoly.Offset(-TieDia);

                AcadLWPolyline MainBarPLAfterOffsetenth = (AcadLWPolyline)arLWPolylines[0];

                #region case 4 Nth pattern
                // With exactly four bars, only RebarPolygonCorners runs; it gets the outline
                // coordinates, the block name and LF, and reports through DtTh.
                if (Nr == 4)
                {
                    GetAcadStatus(ref (Program.objACAD));
                    RebarPolygonCorners((double[])MainBarPLAfterOffsetenth.Coordinates, strIdTemp, ref DtTh, dimK);
                }
                #endregion
                else
                {
                    PLLeast = MainBarPLLWPoly;
                    MainBarPLLWPoly1 = MainBarPLLWPoly;

                    getMinSideOfLWPolyline(PLLeast, ref SideN);
                    // Bars that fit between the two corners of a side: rounded side length over
                    // pitch, plus one for the count of positions, minus the two corner bars. A
                    // 0.42 side with a 0.045 pitch gives 9.33, rounded to 9, so 8 bars;
                    // Convert.ToInt32 rounds halves to even.
                    side = Convert.ToInt32(SideN / (LargeLatDim + Diai)) + 1 - 2;
                    getMaxSideOfLWPolyline(PLLeast, ref LongSide);
                    side1 = Convert.ToInt32(LongSide / (LargeLatDim + Diai)) + 1 - 2;
                    // DtTh is still zero on this path, so MaxRemainNr starts at Nr.
                    MaxRemainNr = Nr - DtTh;
                    IncrementVertices(PLLeast, ref YofPlfirstpt);

                    breakCri = false;

                    #region Pattern 3
                    if (drBar.ColBarPositionsRow.CTID == 1) //Near Face
                    {
                        // The loop body runs only when Nr is even, and breakCri is never set true,
                        // so it executes at most once. Odd bar counts place nothing in this
                        // branch, as their last bar would go to DistributeBarsTwoSides as zero
                        // bars a side, on which it never ends.
                        do
                        {
                            if (Nr % 2 == 0)
                            {
                                LWCap = 0;
                                // LWCap is zero, so this repeats the cover offset as a separate
                                // entity that this branch uses and then deletes.
                                if (isLRShort == true)
                                    arOffsetPolylines = (object[])ColSolidPL.Offset((double)coverMain + Diai / 2 + Diai * LWCap);
                                else
                                    arOffsetPolylines = (object[])ColSolidPL.Offset(-((double)coverMain + Diai / 2 + Diai * LWCap));
                                CircleSpacef = (AcadLWPolyline)arOffsetPolylines[0];
                                coords = (double[])CircleSpacef.Coordinates;

                                if (isLRShort == true)
                                    arLWPolylines = (object[])CircleSpacef.Offset(TieDia);
                                else
                                    arLWPolylines = (object[])CircleSpacef.Offset(-TieDia);
                                MainBarPLAfterOffsetenth = (AcadLWPolyline)arLWPolylines[0];

                                // RebarPolygonCorners sets CornerNr, which is added to the count
                                // of bars already placed.
                                RebarPolygonCorners((double[])MainBarPLAfterOffsetenth.Coordinates, strIdTemp, ref CornerNr, dimK);
                                DtTh = DtTh + CornerNr;
                                MaxRemainNr = Nr - DtTh;

                                PLLeast = CircleSpacef;
                                IncrementVertices(PLLeast, ref CoordsR1);

                                getMinSideOfLWPolyline(PLLeast, ref SideN);
                                side = Convert.ToInt32(SideN / (LargeLatDim + Diai)) + 1 - 2;
                                getMaxSideOfLWPolyline(PLLeast, ref LongSide);
                                side1 = Convert.ToInt32(LongSide / (LargeLatDim + Diai)) + 1 - 2;
                                // MR is the count needed to fill both short and both long sides,
                                // since the outline is treated as two pairs of opposite sides.
                                MR = 2 * (side + side1);
                                if (MaxRemainNr >= MR)
                                {
                                    // When every side can be filled, the long pair (Side false)
                                    // and the short pair (Side true) each get their full count.
                                    number = 2 * side1;
                                    barsPerSide = number / 2;
                                    DistributeBarsTwoSides(false, CoordsR1, barsPerSide, number, strIdTemp, dimK);
                                    number = 2 * side;
                                    barsPerSide = number / 2;
                                    DistributeBarsTwoSides(true, CoordsR1, barsPerSide, number, strIdTemp, dimK);
                                    DtTh = DtTh + MR;
                                }
                                else
                                {
                                    // Otherwise the short sides are filled first, capped at the
                                    // remaining count and split evenly between the two. Example:
                                    // Nr 12 with CornerNr 4 leaves 8; side 2 and side1 3 make MR
                                    // 10, so each short side takes 2, and the long sides take the
                                    // last 4, 2 each.
                                    number = 2 * side;
                                    if (number >= MaxRemainNr)
                                    {
                                        number = MaxRemainNr;
                                        barsPerSide = number / 2;
                                    }
                                    else if (number > 1)
                                    {
                                        barsPerSide = number / 2;
                                    }
                                    else
                                    {
                                        barsPerSide = number;
                                    }
                                    DistributeBarsTwoSides(true, CoordsR1, barsPerSide, number, strIdTemp, dimK);

                                    DtTh = DtTh + 2 * barsPerSide;
                                    MaxRemainNr = Nr - DtTh;
                                    // In a do-while, continue jumps to the loop condition, which
                                    // is false here, so the long sides are skipped once all bars
                                    // are placed.
                                    if (MaxRemainNr == 0)
                                        continue;

                                    number = 2 * side1;
                                    if (number >= MaxRemainNr)
                                    {
                                        number = MaxRemainNr;
                                        barsPerSide = number / 2;
                                    }
                                    else if (number > 1)
                                    {
                                        barsPerSide = number / 2;
                                    }
                                    else
                                    {
                                        barsPerSide = number;
                                    }
                                    DistributeBarsTwoSides(false, CoordsR1, barsPerSide, number, strIdTemp, dimK);

                                    DtTh = DtTh + 2 * barsPerSide;
                                    MaxRemainNr = Nr - DtTh;
                                }
                                LWCap++;
                                MaxRemainNr = Nr - DtTh;
                            }
                        }
                        while (MaxRemainNr > 0 && breakCri);

                        // When the loop body ran, PLLeast is the same entity as CircleSpacef, and
                        // MainBarPLLWPoly1 is always MainBarPLLWPoly. If an earlier delete throws,
                        // for instance with CircleSpacef still null, the catch still removes the
                        // bar-line outline.
                        try
                        {
                            CircleSpacef.Delete();
                            PLLeast.Delete();
                            MainBarPLLWPoly1.Delete();
                        }
                        catch
                        {
                            MainBarPLLWPoly1.Delete();
                        }
                    }
                    #endregion
                }

                // Removes the column outline passed in, then the tie offset, then the bar-line
                // offset; the first delete that throws skips the rest, and the error is dropped.
                try
                {
                    ColSolidPL.Delete();
                    MainBarPLAfterOffsetenth.Delete();
                    MainBarPLLWPoly.Delete();
                }
                catch
                {
                }
            }
            catch (Exception er)
            {
                object[] objArr = { "Error Message : ", er.Message, ", Method Name : ", System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), ", Time : ", DateTime.Now };
                ErrorSystem.TraceService(String.Concat(objArr));
            }
        }


        /// <summary>
        /// Casts the bounding-box corners from the COM variants to 3D point arrays; any error
        /// propagates to the caller.
        /// </summary>
        public static void GetBoundingBoxMinPtMaxPt(AcadLWPolyline objLWPL, out double[] MinPt, out double[] MaxPt)
        {
            try
            {
                object minPt = null;
                object maxPt = null;
                objLWPL.GetBoundingBox(out minPt, out maxPt);
                MinPt = (double[])minPt;
                MaxPt = (double[])maxPt;
            }
            catch (Exception er)
            {
                throw er;
            }
        }


        /// <summary>
        /// Returns through LargeLatDim the longest non-zero edge reported by GetSidesOfColumn; an
        /// outline with no such edge makes coords[0] throw.
        /// </summary>
        public static void getMaxSideOfLWPolyline(AcadLWPolyline ColPL, ref double LargeLatDim)
        {
            try
            {

                ArrayList coords = new ArrayList();
                coords = GetSidesOfColumn(ref ColPL);
                LargeLatDim = (double)coords[0];

                for (int i = 0; i < coords.Count; i++)
                {
                    if ((double)coords[i] > LargeLatDim)
                    {
                        LargeLatDim = (double)coords[i];
                    }
                }
            }
            catch (Exception er)
            {
                throw er;
            }
        }

        /// <summary>
        /// Measures each edge as the straight distance between its vertices, arc bulges included as
        /// chords, with the closing edge from the last vertex back to the first, and leaves out
        /// zero-length edges. A 0.4 by 0.6 rectangle gives 0.4, 0.6, 0.4, 0.6.
        /// </summary>
        public static ArrayList GetSidesOfColumn(ref AcadLWPolyline PolyLine) // Row/Column* any bar shape
        {
            ArrayList dims = new ArrayList();
            double[] coords = null;
            coords = (double[])PolyLine.Coordinates;

            double Length = 0;
            for (int i = 0; i < coords.Length - 1; i += 2)
            {
                Length = 0;
                if (i == coords.Length - 2)
                {
                    // The closing edge is measured even when the last vertex repeats the first;
                    // its zero length is then dropped by the check below.
                    Length = Math.Sqrt(Math.Pow(coords[0] - coords[i], 2) + Math.Pow(coords[1] - coords[i + 1], 2));
                }
                else if (coords[i] != coords[i + 2] || coords[i + 1] != coords[i + 3])
                {
                    Length = Math.Sqrt(Math.Pow(coords[i + 2] - coords[i], 2) + Math.Pow(coords[i + 3] - coords[i + 1], 2));
                }
                if (Length != 0) dims.Add(Length);
            }
            return dims;
        }

        /// <summary>
        /// Works like the maximum search but keeps the shortest edge, and throws in the same way on
        /// an outline with no edges.
        /// </summary>
        public static void getMinSideOfLWPolyline(AcadLWPolyline ColPL, ref double LeastLatDim)
        {
            try
            {
                ArrayList coords = new ArrayList();
                coords = GetSidesOfColumn(ref ColPL);

                LeastLatDim = (double)coords[0];

                for (int i = 0; i < coords.Count; i++)
                {

                    if ((double)coords[i] < LeastLatDim) LeastLatDim = (double)coords[i];

                }
            }
            catch (Exception er)
            {
                throw er;
            }
        }

        /// <summary>
        /// For each of two stretches of the outline in CoordsR1, picks one edge, extends it to meet
        /// MainBarPLLWPoly, and passes the resulting line with a and B to DistributeBarsOnLine.
        /// CoordsR1 needs at least ten values, as the second pass reads vertices 2 to 4.
        /// </summary>
        public static void SetLineToDistributeBarsOnLines(bool Side, AcadLWPolyline MainBarPLLWPoly,
                                                          ref double[] CoordsR1, int a, int B, string MainBarColBlkName, double Ele)
        {
            double Length1 = 0;
            double Length2 = 0;
            double[] coordsPL = new double[3];
            double[] coordsc = new double[3];
            double[] line = new double[6];
            AcadLine acLine = null;

            int k = 0;
            // Pass one looks at vertices 0, 1 and 2; pass two, after k moves by four, looks at
            // vertices 2, 3 and 4. Each pass compares edge v→v+1 with edge v+1→v+2.
            for (int j = 0; j <= 1; j++)
            {
                double[] startPt = new double[2] { CoordsR1[k], CoordsR1[k + 1] };
                double[] nextPt = new double[2] { CoordsR1[k + 2], CoordsR1[k + 3] };
                Length1 = TerrainLib.MathFunctions.GetDistTwoPts2D(startPt, nextPt);

                double[] startPt1 = new double[2] { CoordsR1[k + 4], CoordsR1[k + 5] };
                double[] nextPt1 = new double[2] { CoordsR1[k + 2], CoordsR1[k + 3] };
                Length2 = TerrainLib.MathFunctions.GetDistTwoPts2D(startPt1, nextPt1);

                // Side true takes the shorter of the two edges and Side false the longer; a tie
                // goes to the second edge in both branches. With
                // (0,0),(0.4,0),(0,4,0.6),(0,0.6),(0,0) and Side true, the passes pick the 0.4
                // edges from vertex 0 and from vertex 2, the two opposite short sides.
                if (Side == true)
                {
                    if (Length1 < Length2)
                    {
                        coordsPL[0] = CoordsR1[k];
                        coordsPL[1] = CoordsR1[k + 1];
                        coordsPL[2] = 0;

                        coordsc[0] = CoordsR1[k + 2];
                        coordsc[1] = CoordsR1[k + 3];
                        coordsc[2] = 0;
                    }
                    else
                    {
                        coordsPL[0] = CoordsR1[k + 2];
                        coordsPL[1] = CoordsR1[k + 3];
                        coordsPL[2] = 0;

                        coordsc[0] = CoordsR1[k + 4];
                        coordsc[1] = CoordsR1[k + 5];
                        coordsc[2] = 0;
                    }

                    acLine = (AcadLine)Program.objACAD.ActiveDocument.ModelSpace.AddLine((object)coordsPL, (object)coordsc);

                    // With acExtendThisEntity, the temporary line is extended until it meets
                    // MainBarPLLWPoly. The first six values are read as the two crossing points,
                    // which become the ends of the line the bars are spread along.
                    line = (double[])acLine.IntersectWith(MainBarPLLWPoly, AcExtendOption.acExtendThisEntity);
                    acLine.Delete();
                    coordsPL[0] = line[0];
                    coordsPL[1] = line[1];
                    coordsPL[2] = line[2];

                    coordsc[0] = line[3];
                    coordsc[1] = line[4];
                    coordsc[2] = line[5];

                    acLine = (AcadLine)Program.objACAD.ActiveDocument.ModelSpace.AddLine((object)(coordsPL), coordsc);
                    DistributeBarsOnLine(acLine, a, B, MainBarColBlkName);

                    acLine.Delete();
                    k += 4;
                }
                else
                {
                    // Same steps as the Side branch, with the longer edge picked instead.
                    if (Length1 > Length2)
                    {
                        coordsPL[0] = CoordsR1[k];
                        coordsPL[1] = CoordsR1[k + 1];
                        coordsPL[2] = 0;

                        coordsc[0] = CoordsR1[k + 2];
                        coordsc[1] = CoordsR1[k + 3];
                        coordsc[2] = 0;

                    }
                    else
                    {
                        coordsPL[0] = CoordsR1[k + 2];
                        coordsPL[1] = CoordsR1[k + 3];
                        coordsPL[2] = 0;

                        coordsc[0] = CoordsR1[k + 4];
                        coordsc[1] = CoordsR1[k + 5];
                        coordsc[2] = 0;
                    }

                    acLine = (AcadLine)Program.objACAD.ActiveDocument.ModelSpace.AddLine((object)coordsPL, (object)coordsc);

                    line = (double[])acLine.IntersectWith(MainBarPLLWPoly, AcExtendOption.acExtendThisEntity);
                    acLine.Delete();
                    coordsPL[0] = line[0];
                    coordsPL[1] = line[1];
                    coordsPL[2] = line[2];

                    coordsc[0] = line[3];
                    coordsc[1] = line[4];
                    coordsc[2] = line[5];

                    acLine = (AcadLine)Program.objACAD.ActiveDocument.ModelSpace.AddLine((object)coordsPL, (object)coordsc);
                    DistributeBarsOnLine(acLine, a, B, MainBarColBlkName);

                    acLine.Delete();
                    k += 4;



                }

            }

        }

        #endregion
    }
}
