/*
 * Draws footing reinforcement and footing solids into the active AutoCAD drawing through the COM
 * interop model space, using rows from the shared building and rebar-option datasets.
 * RebarFootings3D offsets a rectangular footing outline to get the bar layer, builds one block per
 * bar direction and hands each block to SetBarsOnStrip3D. SetBarsOnStrip3D works out a bar count
 * and a pair of end points along one edge, then calls DistributeBarsBetweenTwoPoints_NoneAtEnds3D
 * to insert the block references. The other methods draw a six-face box, extrude tapered footings
 * into solids, and lay out L-shaped starter bars around a polyline. Program.objACAD and its active
 * document are the state they share.
 */
using System;
using System.Collections.Generic;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using Common = Autodesk.AutoCAD.Interop.Common;
using Microsoft.VisualBasic;
using System.Reflection;
using TerrainLib;
using System.Windows.Forms;
using System.Linq;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {


        /// <summary>
        /// Builds a closed box from 3D faces: a bottom quad at Elevation, a top quad at Elevation +
        /// Thickness, and four vertical sides over edges P2-P3, P1-P4, P1-P2 and P3-P4. Each face
        /// row is filled and then drawn by AddFace before the next row is written. Only the X and Y
        /// of each input point are read. Every row is overwritten, so the copied contents of Faces
        /// never reach the drawing.
        /// </summary>
        private static void SolidBox4PointsAlgorithm(ref IAcadApplication objACAD, double[] P1, double[] P2, double[] P3, double[] P4, double Thickness, double Elevation, double[,] Faces)
        {

            Common.Acad3DFace Face = null;
            double[,] FacePts = new double[6, 12];

            // When Faces is given, its values are copied in row-major order into the fresh 6x12
            // buffer, up to whichever array is smaller.
            if (!(Faces == null))
            {
                Array.Copy(Faces, FacePts, Math.Min(Faces.Length, FacePts.Length));
            }
            // From here Faces refers to the local buffer, so the caller's array is never written.
            Faces = FacePts;

            // Row 0 is the bottom face: all four corners at Elevation, in the order P1, P2, P3,
            // P4.
            Faces[0, 0] = P1[0];
            Faces[0, 1] = P1[1];
            Faces[0, 2] = Elevation;
            Faces[0, 3] = P2[0];
            Faces[0, 4] = P2[1];
            Faces[0, 5] = Elevation;
            Faces[0, 6] = P3[0];
            Faces[0, 7] = P3[1];
            Faces[0, 8] = Elevation;
            Faces[0, 9] = P4[0];
            Faces[0, 10] = P4[1];
            Faces[0, 11] = Elevation;

            AddFace(ref objACAD, 0, Faces, Face);

            // Row 1 repeats the same corners at Elevation + Thickness to form the top face.
            Faces[1, 0] = P1[0];
            Faces[1, 1] = P1[1];
            Faces[1, 2] = Elevation + Thickness;
            Faces[1, 3] = P2[0];
            Faces[1, 4] = P2[1];
            Faces[1, 5] = Elevation + Thickness;
            Faces[1, 6] = P3[0];
            Faces[1, 7] = P3[1];
            Faces[1, 8] = Elevation + Thickness;
            Faces[1, 9] = P4[0];
            Faces[1, 10] = P4[1];
            Faces[1, 11] = Elevation + Thickness;

            AddFace(ref objACAD, 1, Faces, Face);

            // Rows 2 to 5 are the vertical sides. Each one takes two corners at the bottom and the
            // same two corners in reverse order at the top, so the four vertices go around the
            // side as a loop.
            Faces[2, 0] = P2[0];
            Faces[2, 1] = P2[1];
            Faces[2, 2] = Elevation;
            Faces[2, 3] = P3[0];
            Faces[2, 4] = P3[1];
            Faces[2, 5] = Elevation;
            Faces[2, 6] = P3[0];
            Faces[2, 7] = P3[1];
            Faces[2, 8] = Elevation + Thickness;
            Faces[2, 9] = P2[0];
            Faces[2, 10] = P2[1];
            Faces[2, 11] = Elevation + Thickness;

            AddFace(ref objACAD, 2, Faces, Face);

            // Side over edge P1-P4.
            Faces[3, 0] = P1[0];
            Faces[3, 1] = P1[1];
            Faces[3, 2] = Elevation;
            Faces[3, 3] = P4[0];
            Faces[3, 4] = P4[1];
            Faces[3, 5] = Elevation;
            Faces[3, 6] = P4[0];
            Faces[3, 7] = P4[1];
            Faces[3, 8] = Elevation + Thickness;
            Faces[3, 9] = P1[0];
            Faces[3, 10] = P1[1];
            Faces[3, 11] = Elevation + Thickness;

            AddFace(ref objACAD, 3, Faces, Face);

            // Side over edge P1-P2.
            Faces[4, 0] = P1[0];
            Faces[4, 1] = P1[1];
            Faces[4, 2] = Elevation;
            Faces[4, 3] = P2[0];
            Faces[4, 4] = P2[1];
            Faces[4, 5] = Elevation;
            Faces[4, 6] = P2[0];
            Faces[4, 7] = P2[1];
            Faces[4, 8] = Elevation + Thickness;
            Faces[4, 9] = P1[0];
            Faces[4, 10] = P1[1];
            Faces[4, 11] = Elevation + Thickness;

            AddFace(ref objACAD, 4, Faces, Face);

            // Side over edge P3-P4.
            Faces[5, 0] = P3[0];
            Faces[5, 1] = P3[1];
            Faces[5, 2] = Elevation;
            Faces[5, 3] = P4[0];
            Faces[5, 4] = P4[1];
            Faces[5, 5] = Elevation;
            Faces[5, 6] = P4[0];
            Faces[5, 7] = P4[1];
            Faces[5, 8] = Elevation + Thickness;
            Faces[5, 9] = P3[0];
            Faces[5, 10] = P3[1];
            Faces[5, 11] = Elevation + Thickness;

            AddFace(ref objACAD, 5, Faces, Face);
        }

        /// <summary>
        /// Reads row i of FacePts as four XYZ points, in column groups 0-2, 3-5, 6-8 and 9-11, and
        /// adds a 3D face with those points to model space. The new face is stored only in the
        /// local parameter, so the caller gets no reference to it. Any failure, including an index
        /// out of range, is swallowed and nothing is drawn.
        /// </summary>
        public static void AddFace(ref IAcadApplication objACAD, int i, double[,] FacePts, Common.Acad3DFace Face)
        {
            try
            {

                double[] P1 = new double[3];
                double[] P2 = new double[3];
                double[] P3 = new double[3];
                double[] P4 = new double[3];

                P1[0] = FacePts[i, 0];
                P1[1] = FacePts[i, 1];
                P1[2] = FacePts[i, 2];
                P2[0] = FacePts[i, 3];
                P2[1] = FacePts[i, 4];
                P2[2] = FacePts[i, 5];
                P3[0] = FacePts[i, 6];
                P3[1] = FacePts[i, 7];
                P3[2] = FacePts[i, 8];
                P4[0] = FacePts[i, 9];
                P4[1] = FacePts[i, 10];
                P4[2] = FacePts[i, 11];

                // Add3DFace takes the four corners in order. A triangle can be drawn by repeating
                // a point.
                Face = objACAD.ActiveDocument.ModelSpace.Add3DFace(P1, P2, P3, P4);
            }
            catch
            { }

        }


        /// <summary>
        /// Lays the bottom bar mesh of one rectangular footing as two layers of inserted bar
        /// blocks. It returns the inset outline polyline, or null when the footing's column is not
        /// rectangular. The column row is the first COL row whose CN matches the footing's CN,
        /// sorted by FID. If no row matches, indexing [0] throws. Each option table is read from
        /// its first row only.
        /// </summary>
        public static AcadLWPolyline RebarFootings3D(BuildingDBase.FootingDetailingRow drFDetailed, BuildingDBase.FootingsRow drFoot)
        {
            AcadLWPolyline PL_Ret = null;

            DBOptions.GeneralRow drGenl = (DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];
            DBOptions.FootingSpecRow drFSpec = (DBOptions.FootingSpecRow)ProESTMDI.ME.dsReBarOptions.FootingSpec.Rows[0];
            DBOptions.SlabSpecRow drSSpec = (DBOptions.SlabSpecRow)ProESTMDI.ME.dsReBarOptions.SlabSpec.Rows[0];
            DBOptions.FootingDefaultsRow drFtDefaults = (DBOptions.FootingDefaultsRow)ProESTMDI.ME.dsReBarOptions.FootingDefaults.Rows[0];

            // Single quotes in CN are doubled so the value is taken as a literal in the DataTable
            // filter expression.
            BuildingDBase.COLRow drCheckCol = (BuildingDBase.COLRow)ProESTMDI.ME.dsbuildingDBase.COL.Select("CN='" + drFoot.CN.ToString().Replace("'", "''") + "'", "FID Asc")[0];

            // The shape test ignores case. Other shapes skip all drawing and fall through to
            // return null.
            if (drCheckCol.Shape.ToLower() == "rectangle")
            {

                double Offset = 0;

                // PurgeAll runs before any of this footing's entities are created.
                Program.objACAD.ActiveDocument.PurgeAll();

                AcadLWPolyline objPline = null;

                double Depth = 0;
                // Depth is the footing thickness from level LF to level LT. It later becomes the
                // offset value given to Bar3DCoords for both bar shapes.
                Depth = drFoot.LT - drFoot.LF;

                double EdCover = 0;
                // Cover and tie diameter are stored as whole numbers and divided by 1000 to match
                // drawing units.
                EdCover = drFSpec.MinCover / 1000;

                double Dia = 0;
                Dia = drFSpec.MinDiaStBars / 1000;
                // Bars in the second layer use this fixed 0.016 diameter, not a value from the
                // options.
                double Dia2 = 0.016;

                double Concrete_Cover_Plus_One_side_Tie = 0;
                // Distance from the concrete face to the tie centre line. For example, MinCover 50
                // and MinDiaStBars 12 give 0.05 + 0.006 = 0.056.
                Concrete_Cover_Plus_One_side_Tie = EdCover + Dia / 2;

                AcadLWPolyline PL = null;

                BuildingDBase.PLINERow drPL = drFoot.PLINERow;
                AcadLWPolyline objPlineForCover = null;

                object[] obj = null;

                // The footing outline polyline is rebuilt from its PLINE row, at levels LF to LT.
                objPlineForCover = ConvertPLineRowToAcadLWPolyline(ref Program.objACAD, ref drPL, drFoot.LF, drFoot.LT);

                // Offset 0.4 is tried first. If AutoCAD rejects that direction, offset -0.4 is
                // used instead. The first entity that comes back is used as PL.
                try
                {
                    obj = (object[])((Common.IAcadLWPolyline)objPlineForCover).Offset(0.4);
                }
                catch
                {
                    obj = (object[])((Common.IAcadLWPolyline)objPlineForCover).Offset(-0.4);
                }

                PL = (AcadLWPolyline)obj[0];

                try
                {
                    // The offset result is copied into a new closed red lightweight polyline in
                    // model space. If that fails, PL stays the raw offset entity.
                    PL = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline((double[])PL.Coordinates);

                    PL.Closed = true;
                    PL.color = ACAD_COLOR.acRed;
                }
                catch { }

                // Making the vertex order counter-clockwise gives the later signed offset a
                // consistent side for every footing.
                GetPLtoCounterClockwise(ref PL);

                double elevation = 0;
                // LF + Depth equals LT, so the bars are laid at the footing's top level.
                elevation = drFoot.LF + Depth;
                PL.Elevation = elevation;

                object[] ret_PLs = null;

                // The layer outline PL_Ret is the counter-clockwise PL offset by the slab end
                // cover, scaled by 1/1000.
                ret_PLs = (object[])PL.Offset(-drSSpec.EndCover / 1000);


                PL_Ret = (AcadLWPolyline)ret_PLs[0];

                object[] aLines = null;

                // Exploding the outline gives its edges as separate lines. The first two share a
                // vertex, so they are the two sides of the rectangle.
                object objLines_ret = PL_Ret.Explode();
                aLines = (object[])objLines_ret;

                AcadLine eLine_a = (AcadLine)aLines[0];
                AcadLine eLine_b = (AcadLine)aLines[1];

                AcadLine mainStirrup = null;
                AcadLine secStirrup = null;

                // The shorter of the two adjacent edges is named mainStirrup and the longer
                // secStirrup. Offset is Depth in both branches.
                if (eLine_a.Length < eLine_b.Length)
                {
                    mainStirrup = eLine_a;
                    secStirrup = eLine_b;
                    Offset = Depth;
                }
                else
                {
                    mainStirrup = eLine_b;
                    secStirrup = eLine_a;
                    Offset = Depth;
                }

                string Pref = drCheckCol.CN + " " + drCheckCol.L.ToString("#0.00000");
                double EFFCOVER = 0; //to be accessible in various sections of code.
                int Its = 0; //to be accessible in various sections of code.
                double Factor1 = 0.120; //to be accessible in various sections of code.
                double Factor2 = 0.200; //to be accessible in various sections of code.
                double[] p1 = new double[3]; //to be accessible in various sections of code.
                double[] p2 = new double[3]; //to be accessible in various sections of code.
                double vsign = 1; //to be accessible in various sections of code.

                double gg;
                gg = 0;

                double[] PLCoords;
                PLCoords = (double[])PL.Coordinates;

                double[] a = new double[2];
                a[0] = PLCoords[0];
                a[1] = PLCoords[1];

                double[] b = new double[2];
                double[] c = new double[2];

                b[0] = PLCoords[2];
                b[1] = PLCoords[3];

                c[0] = PLCoords[4];
                c[1] = PLCoords[5];

                double[] dir = new double[3];

                // gg is a sign taken from the first two edges of PL. It is -1 when the first edge
                // is shorter and 1 otherwise, and it multiplies the bar length given to
                // Bar3DCoords.
                if (TerrainLib.MathFunctions.GetDistTwoPts2D(a, b) < TerrainLib.MathFunctions.GetDistTwoPts2D(b, c))
                {
                    gg = -1;
                }
                else
                {
                    gg = 1;
                }

                // The block name ends in the current minute, second and millisecond, so each run
                // gets a fresh name. The second block built a moment later gets another one.
                string strMainBarBlkName = "FootingShortSpanBar" + DateTime.Now.Minute + DateTime.Now.Second + DateTime.Now.Millisecond;

                Common.AcadBlock BlockSolidMainRebarBar = null;
                Common.AcadEntity[] RetMainBars = new Common.AcadEntity[0];

                double[] coords = new double[12];
                List<double> lstCoords = null;

                List<double> lstCoords2 = null;

                // Both bar layers use rebar shape code 23.
                DBOptions.RebarShapesRow drShape = ProESTMDI.ME.dsReBarOptions.RebarShapes.FindByCode(23);
                lstCoords = Bar3DCoords(Offset, gg * mainStirrup.Length, Offset + Concrete_Cover_Plus_One_side_Tie, drShape);
                coords = lstCoords.ToArray();
                // A bar mark row is added for the block. The size text is "T" plus the diameter
                // scaled back by 1000, for example T12.
                ProESTPlus.ReportSchema.BarMarkRow drMarkMain = ProESTMDI.dtMark.AddBarMarkRow("MN_" + strMainBarBlkName, "T" + (Dia * 1000), 0, "23", drFoot.CN);
                CreateBlockForMainRebar(ref BlockSolidMainRebarBar, dir, strMainBarBlkName, coords, Dia, drMarkMain, drFoot.CN);

                EFFCOVER = 0;
                vsign = 1;
                // The argument order maps Factor1 to spacing, EFFCOVER to the start fraction and
                // vsign to the end fraction. This first call covers fractions 0 to 1 of the long
                // edge at spacing 0.12. For an edge 2.0 long: 2.0/0.12 = 16.67, which rounds to
                // 17, plus 1 gives nr 18. That places 17 bars at i/18, none at the ends. Bars are
                // rotated to the short edge's angle.
                SetBarsOnStrip3D(gg, Factor1, Its, mainStirrup, secStirrup, Concrete_Cover_Plus_One_side_Tie, EFFCOVER, vsign, strMainBarBlkName, BlockSolidMainRebarBar, ref RetMainBars, elevation);

                EFFCOVER = 0;
                vsign = 0;
                // Start and end fractions are both 0, so the strip length is 0, nr is 1, and one
                // extra bar is placed at the fraction-0 end of the edge.
                SetBarsOnStrip3D(gg, Factor2, Its, mainStirrup, secStirrup, Concrete_Cover_Plus_One_side_Tie, EFFCOVER, vsign, strMainBarBlkName, BlockSolidMainRebarBar, ref RetMainBars, elevation);

                EFFCOVER = 1;
                vsign = 1;
                // Fractions 1 and 1 give nr 1 again, placing one bar at the fraction-1 end. Each
                // SetBarsOnStrip3D call replaces RetMainBars, so it holds only the last call's
                // bars.
                SetBarsOnStrip3D(gg, Factor2, Its, mainStirrup, secStirrup, Concrete_Cover_Plus_One_side_Tie, EFFCOVER, vsign, strMainBarBlkName, BlockSolidMainRebarBar, ref RetMainBars, elevation);

                // The sign is flipped by comparing its text, so the long-span bars run the
                // opposite way from the short-span bars.
                if (gg.ToString() == "1")
                {
                    gg = -1;
                }
                else
                {
                    gg = 1;
                }

                strMainBarBlkName = "FootingLongSpanBar" + DateTime.Now.Minute + DateTime.Now.Second + DateTime.Now.Millisecond;
                // The second layer sits one tie diameter further in, so it lies over the first
                // layer.
                Concrete_Cover_Plus_One_side_Tie = Concrete_Cover_Plus_One_side_Tie + Dia;

                // The long-span bar has the length of the longer edge.
                lstCoords2 = Bar3DCoords(Offset, gg * secStirrup.Length, Offset + Concrete_Cover_Plus_One_side_Tie, drShape);
                coords = lstCoords2.ToArray();
                // The mark uses Dia2, so it reads T16.
                ProESTPlus.ReportSchema.BarMarkRow drMarkMain2 = ProESTMDI.dtMark.AddBarMarkRow("MN_" + strMainBarBlkName, "T" + (Dia2 * 1000), 0, "23", drFoot.CN);
                CreateBlockForMainRebar(ref BlockSolidMainRebarBar, dir, strMainBarBlkName, coords, Dia2, drMarkMain2, drFoot.CN);

                EFFCOVER = 0;
                vsign = 1;
                // The edge roles are swapped here: bars take the long edge's angle and are spread
                // along the short edge, using the same three calls (full strip, fraction-0 end,
                // fraction-1 end).
                SetBarsOnStrip3D(gg, Factor1, Its, secStirrup, mainStirrup, Concrete_Cover_Plus_One_side_Tie, EFFCOVER, vsign, strMainBarBlkName, BlockSolidMainRebarBar, ref RetMainBars, elevation);

                EFFCOVER = 0;
                vsign = 0;
                SetBarsOnStrip3D(gg, Factor2, Its, secStirrup, mainStirrup, Concrete_Cover_Plus_One_side_Tie, EFFCOVER, vsign, strMainBarBlkName, BlockSolidMainRebarBar, ref RetMainBars, elevation);

                EFFCOVER = 1;
                vsign = 1;
                SetBarsOnStrip3D(gg, Factor2, Its, secStirrup, mainStirrup, Concrete_Cover_Plus_One_side_Tie, EFFCOVER, vsign, strMainBarBlkName, BlockSolidMainRebarBar, ref RetMainBars, elevation);

                //Delete Auxillary System Elements
                foreach (AcadLine eLn in aLines)
                {
                    // The exploded edges were only used for measuring and are removed.
                    eLn.Delete();
                }

                // The remaining construction polylines are deleted in order. An exception stops
                // the sequence, and it is swallowed.
                try
                {
                    PL.Delete();
                    PL_Ret.Delete();
                    objPline.Delete();
                }
                catch
                {
                }
            }

            return PL_Ret;

        }



        /// <summary>
        /// Inserts the block at evenly spaced points between p1 and p2 at height Elevation and
        /// returns the references in retMainBars. The array is always replaced with a new one of
        /// length nr. For nr greater than 1, it inserts nr - 1 blocks at fractions i/nr, with none
        /// at p1 or p2, and the last slot stays null. For nr equal to 0, nothing is inserted. Any
        /// exception is rethrown.
        /// </summary>
        public static void DistributeBarsBetweenTwoPoints_NoneAtEnds3D(double[] p1, double[] p2, int nr, string BlockNameMainBar, ref Common.AcadEntity[] retMainBars, double RotationAngle, double Elevation)
        {
            Common.AcadBlockReference insertedBlock = default(Common.AcadBlockReference);
            try
            {
                int i = 0;
                double[] pt = new double[3];
                double a;
                double b;
                insertedBlock = null;
                retMainBars = new Common.AcadEntity[nr];

                // Example with nr 4 from (0,0) to (4,0): points are placed at x = 1, 2 and 3.
                if (nr != 1)
                {
                    for (i = 1; i < (nr); i++)
                    {
                        a = i;
                        b = nr;
                        // Linear interpolation from p1 toward p2. The Z value from the end points
                        // is ignored and replaced by Elevation.
                        pt[0] = p1[0] - (p1[0] - p2[0]) * (a / nr);
                        pt[1] = p1[1] - (p1[1] - p2[1]) * (a / nr);
                        pt[2] = Elevation;

                        // In the multi-bar branch the rotation (radians) is rounded to 4 decimals.
                        // The single-bar branch passes it unrounded.
                        insertedBlock = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(pt, BlockNameMainBar, 1, 1, 1, Math.Round(RotationAngle, 4), Type.Missing);
                        retMainBars[i - 1] = (Common.AcadEntity)insertedBlock;

                    }
                }
                else // nr = 1
                {
                    // With nr 1 the fraction is 1, so the single bar lands exactly at p2. i is
                    // still 0, so it is stored in slot 0.
                    pt[0] = p1[0] - (p1[0] - p2[0]);
                    pt[1] = p1[1] - (p1[1] - p2[1]);
                    pt[2] = Elevation;

                    insertedBlock = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(pt, BlockNameMainBar, 1, 1, 1, (RotationAngle), Type.Missing);
                    retMainBars[i] = (Common.AcadEntity)insertedBlock;

                }



            }
            catch (System.Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Places one strip of bars along edge ly, between the fractions EdgeStripStFraction and
        /// EdgeStripEdFraction of its length, rotated to the angle of edge lx. The incoming nr is
        /// overwritten. spacing is a distance, and the fractions run from 0 at ly's start point to
        /// 1 at its end point.
        /// </summary>
        public static void SetBarsOnStrip3D(double dir, double spacing, int nr, AcadLine lx, AcadLine ly, double effcover, double EdgeStripStFraction, double EdgeStripEdFraction, string BlockNameMainBarStr, Common.AcadBlock BlockNameMainBarBlk, ref Common.AcadEntity[] retBars, double Elevation)
        {

            double EdgeStripLength;

            EdgeStripLength = 0;

            double[] tmpRetLst = null;

            double[] p1 = new double[3];
            double[] p2 = new double[3];
            double[] p1Dash = null;
            double[] p2Dash = null;

            double Rotation = 0;

            // The strip covers this fraction of ly's length. Equal fractions give 0.
            EdgeStripLength = EdgeStripEdFraction - EdgeStripStFraction;
            // Convert.ToInt32 rounds to the nearest integer, with halves going to even. The +1
            // means a zero-length strip still yields nr 1, which is a single bar at the p2Dash
            // point.
            nr = Convert.ToInt32((ly.Length) * EdgeStripLength / spacing) + 1;

            tmpRetLst = (double[])ly.StartPoint;

            p1[0] = tmpRetLst[0];
            p1[1] = tmpRetLst[1];
            p1[2] = tmpRetLst[2];

            tmpRetLst = (double[])ly.EndPoint;

            p2[0] = tmpRetLst[0];
            p2[1] = tmpRetLst[1];
            p2[2] = tmpRetLst[2];

            // Both strip ends are found on the segment from ly's start to its end at the given
            // ratios.
            p1Dash = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(p1, p2, EdgeStripStFraction); // RF = m/n
            p2Dash = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(p1, p2, EdgeStripEdFraction); // RF = m/n


            // Line.Angle is in radians, which is the unit InsertBlock expects for rotation.
            Rotation = lx.Angle; // any line on Polygon having nr bars

            DistributeBarsBetweenTwoPoints_NoneAtEnds3D(p1Dash, p2Dash, nr, BlockNameMainBarStr, ref retBars, Rotation, Elevation);

        }

        /// <summary>
        /// Loads footing rebar defaults, prepares the red RebarFootings layer, then calls
        /// RebarFootings for every footing row. If any footing throws, the loop stops and the
        /// completion message is skipped, because the single catch ignores the error.
        /// </summary>
        protected internal static void Draw3DRebarFootings()
        {
            try
            {
                LevelManager.LoadRebarFootingsDefaults();

                ManagerLayer(ref Program.objACAD, "RebarFootings", AcColor.acRed, Program.TopLeftPoint, Program.BottomRightPoint);

                foreach (BuildingDBase.FootingsRow drFootings in ProESTMDI.ME.dsbuildingDBase.Footings.Rows)
                {
                    RebarFootings(ref Program.objACAD, drFootings);

                }

                TerrainLib.BL.iMsgBox("Extrudes all Rebar Footings on AutoCAD drawing editor");
            }
            catch
            {
            }
        }



        /// <summary>
        /// Extrudes each active footing's outline into a tapered solid on the 3DFootings layer and
        /// writes the solid's volume back to the row's Vol. The outline comes from the PLINE row
        /// matching PID, built at levels LF to LT, and is extruded with taper angle TA. The first
        /// failure ends the loop and shows one general message.
        /// </summary>
        public static void Draw3DFootings6(ref IAcadApplication objACAD)
        {
            try
            {

                GetAcadStatus(ref objACAD);

                ManagerLayer(ref objACAD, "3DFootings", AcColor.acWhite, Program.TopLeftPoint, Program.BottomRightPoint);
                // The layer is fetched by the name AEC_3DFootings. If it does not exist, Item
                // throws and the catch reports it.
                objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("AEC_3DFootings");
                BuildingDBase.PLINERow drPL;
                AcadLWPolyline PL = null;
                Top_View(ref Program.objACAD);
                foreach (BuildingDBase.FootingsRow drL in ProESTMDI.ME.dsbuildingDBase.Footings)
                {

                    if (drL.ACT == true)
                    {
                        drPL = ProESTMDI.ME.dsbuildingDBase.PLINE.FindByID(drL.PID);
                        PL = ConvertPLineRowToAcadLWPolyline(ref objACAD, ref drPL, drL.LF, drL.LT);
                        // Vol is updated only for footings whose extrusion succeeds. Rows after a
                        // failure keep their old value.
                        drL.Vol = ExtrudeTaperedFooting(ref objACAD, PL, drL.TA, drL.LF, drL.LT, Program.TopLeftPoint, Program.BottomRightPoint).Volume;

                    }
                }
            }
            catch
            {

                PEWizard.wMsgBox(Program.Version + " finds it difficult to extrude Footings." + Environment.NewLine + "1.Reasons may be either automation error in AutoCAD." + Environment.NewLine + "2.the extrusion angle is too acute." + Environment.NewLine + "3.The data input may be invalid or beyond limits of scale.");
            }
        }




        /// <summary>
        /// Places L-shaped starter bars around the polyline MainBarPL, at its elevation, as inserts
        /// of one shared block. Corner bars are placed first. The rest are spread according to the
        /// column bar arrangement ID CTID, until the counted bars reach drBars.Nr.
        /// </summary>
        public static void DrawStarterbarstoFootings(ref IAcadApplication objAcad, AcadLWPolyline MainBarPL, BuildingDBase.FTBarsRow drBars)
        {

            double minSide = 0;
            double maxSide = 0;
            int minSpacingMainBars = 0;
            int maxSpacingMainBars = 0;
            int distributedMainBars = 0;

            int spacingMainBarsAtEnds = 0;
            int nestedMainBarsAtEnds = 0;

            double[] FacePts = new double[9];

            // Diameter, lap length LBLen and the levels are scaled by 1/1000 where they are stored
            // as whole numbers.
            double mainDia = drBars.Dia / 1000;
            // The vertical leg is the LF to LT height minus the lap length. For example, LF 0, LT
            // 1.5 and LBLen 300 give 1.5 - 0.3 = 1.2.
            double MainRebarLength = (drBars.LT - drBars.LF) - drBars.LBLen / 1000;


            // The nine values are three XYZ points: a horizontal leg from (-LBLen, 0, 0) to the
            // origin, then a vertical leg up to (0, 0, MainRebarLength).
            FacePts[0] = -drBars.LBLen / 1000;
            FacePts[1] = 0;
            FacePts[2] = 0;
            FacePts[3] = 0;
            FacePts[4] = 0;
            FacePts[5] = 0;
            FacePts[6] = 0;
            FacePts[7] = 0;
            FacePts[8] = MainRebarLength;

            AcadLWPolyline Plines = MainBarPL;

            // The block is reused by name, and the name holds only the diameter and the LF to LT
            // height.
            string blockName = "SBar_" + mainDia * 1000 + "D@" + (drBars.LT - drBars.LF);

            double[] insertionPoint = new double[3];
            insertionPoint[0] = 0;
            insertionPoint[1] = 0;
            insertionPoint[2] = 0;

            Common.AcadBlock aBlock = null;
            int layout = 0;
            layout = (int)LineWtForDifferentRebars(mainDia);

            // A block is built only if no block with this name exists yet. The fifth argument is
            // the value from LineWtForDifferentRebars.
            if (isBlockExists(blockName) == false)
            {
                CreateBlockForMainRebar(ref aBlock, insertionPoint, blockName, FacePts, (layout));
            }
            double[] PLCoords = new double[8];

            int vertices = 0;
            int local_erro = 0;
            int mD = 0;
            int nRebars = 0;
            int nMinusnVDone = 0;
            double bottomelevation = 0;
            double[] newCoords = new double[10];
            // All starter bars are inserted at the polyline's elevation.
            bottomelevation = (double)Plines.Elevation;
            int totalrebars;
            totalrebars = (int)drBars.Nr;

            PLCoords = (double[])Plines.Coordinates;
            // With exactly four bars, one bar goes at each corner here. These corners are counted
            // as done, so they are not placed again below.
            if (totalrebars == 4)
            {
                //arrange 4 main bars around a polygon with 4 coordinates
                RebarPolygonCorners_Footings(PLCoords, blockName, (int)(layout), ref vertices, bottomelevation, ref objAcad);
                nMinusnVDone = nMinusnVDone + (int)vertices;
            }


            // nRebars is the number of bars still to place after any corner pass.
            nRebars = totalrebars - nMinusnVDone;
            // For CTID 1, the loop repeats until the counted bars reach or pass totalrebars. Each
            // pass places the corners and adds their count before spreading bars along the edges.
            if (drBars.ColBarPositionsRow.CTID == 1)
            {
                while (nRebars > 0)
                {
                    RebarPolygonCorners_Footings(PLCoords, blockName, (int)(layout), ref vertices, bottomelevation, ref objAcad);

                    nMinusnVDone = nMinusnVDone + (int)vertices;
                    nRebars = totalrebars - nMinusnVDone;
                    // A remainder that divides by 4 is spread over all edges in one call and
                    // counted as done, which ends the loop. numdist comes from integer division:
                    // 10 bars give 10/4 = 2, so numdist is 2.0 and numrate is 0.5.
                    if (nRebars % 4 == 0)
                    {
                        mD = nRebars / 4;
                        IncrementVertices(Plines, ref newCoords);
                        double numdist = 0;
                        numdist = 0;
                        numdist = (double)(totalrebars / 4);

                        double numrate = 0;
                        numrate = 0;
                        numrate = 1 / numdist;
                        SetLineToDistributeBarsOnLines_Footing(true, Plines, newCoords, totalrebars, blockName, (int)(layout), numdist, numrate, ref objAcad, bottomelevation);

                        nMinusnVDone = nMinusnVDone + nRebars;
                        nRebars = totalrebars - nMinusnVDone;
                    }
                    else
                    {
                        // The bar capacity of a side is floor(side / diameter) - 1. For example, a
                        // 0.3 side with 0.016 bars gives floor(18.75) = 18, then 18 + 1 - 2 = 17.
                        getMinSideOfLWPolyline(Plines, ref minSide);
                        minSpacingMainBars = Convert.ToInt32(Math.Floor(minSide / mainDia)) + 1 - 2;

                        getMaxSideOfLWPolyline(Plines, ref maxSide);
                        maxSpacingMainBars = Convert.ToInt32(Math.Floor(maxSide / mainDia)) + 1 - 2;

                        distributedMainBars = Convert.ToInt32(2 * (minSpacingMainBars + maxSpacingMainBars));
                        spacingMainBarsAtEnds = Convert.ToInt32(2 * minSpacingMainBars);

                        // The two-side count is capped at the bars left. Half of it is placed on
                        // each of two opposite sides. With 6 bars left and a capacity of 34, 3 go
                        // on each side.
                        if (spacingMainBarsAtEnds >= nRebars)
                        {
                            spacingMainBarsAtEnds = nRebars;
                            nestedMainBarsAtEnds = spacingMainBarsAtEnds / 2;
                        }
                        else if (spacingMainBarsAtEnds > 1)
                        {
                            nestedMainBarsAtEnds = spacingMainBarsAtEnds / 2;
                        }
                        else
                        {
                            nestedMainBarsAtEnds = spacingMainBarsAtEnds;
                        }

                        IncrementVertices(Plines, ref newCoords);
                        DistributeBarsTwoSides_Footings(true, newCoords, nestedMainBarsAtEnds, spacingMainBarsAtEnds, blockName, (int)(layout), nRebars, ref objAcad, bottomelevation);

                        // Only 2 × nestedMainBarsAtEnds bars are counted. An odd remainder leaves
                        // one bar for the next pass, which again starts at the corners.
                        nMinusnVDone = nMinusnVDone + 2 * nestedMainBarsAtEnds;

                        nRebars = totalrebars - nMinusnVDone;
                    }
                }
            }
            else if (totalrebars != 4)
            {
                // This branch runs when CTID is not 1 and the count is not 4. After the corners,
                // CTID 2 spreads the remaining bars on the shorter edges, and any other CTID
                // spreads them on the longer edges.
                switch (drBars.ColBarPositionsRow.CTID)
                {
                    case 2:
                        RebarPolygonCorners_Footings(PLCoords, blockName, (int)(layout), ref vertices, bottomelevation, ref objAcad);
                        nRebars = totalrebars - vertices;
                        IncrementVertices(Plines, ref newCoords);
                        SetLineToDistributeonShorterEdge_Footings(true, Plines, newCoords, blockName, (int)(layout), ref objAcad, bottomelevation, nRebars, 0);
                        break;
                    default:
                        RebarPolygonCorners_Footings(PLCoords, blockName, (int)(layout), ref vertices, bottomelevation, ref objAcad);
                        nRebars = totalrebars - vertices;
                        IncrementVertices(Plines, ref newCoords);
                        SetLineToDistributeonLongererEdge_Footings(true, Plines, newCoords, blockName, (int)(layout), ref objAcad, bottomelevation, nRebars);
                        break;
                }
            }
        }
    }
}
