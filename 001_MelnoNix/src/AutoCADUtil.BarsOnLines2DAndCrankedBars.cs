/*
 * Builds reinforcement-bar drawing content through the AutoCAD COM interop, working on the model
 * space and block table of the application held in Program.objACAD. One path takes a rectangle's
 * flat coordinate list, picks an edge, stretches a temporary line across the polyline by
 * intersection and hands it to DistributeBarsOnLine2D, which inserts a block at evenly spaced
 * points. Another path builds a cranked-bar symbol: CreateBlockForCrankedbar adds the block
 * definition and its profile polyline, then btnCrank_Click adds a circle, leader, end ticks and a
 * label into that block. Draw2DandBBS reads scaling options, chooses a base point by report mode
 * and forwards scaled values to DrawSlabBars2D.
 */
using System;
using System.Windows.Forms;

using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;


namespace MelnoNix
{
    /// <summary>
    /// Use to implement generic AutoCAD Utils
    /// </summary>
    public partial class AutoCADUtil
    {

        /// <summary>
        /// Simulate the copy of distributed bars on multiple Linear segments
        /// </summary>
        /// <param name="Side">true = draw on line Norm to the longest side, false = draw on line Norm to shortest side</param>
        /// <param name="MainBarPLLWPoly">rectangle to distribute bars within</param>
        /// <param name="CoordsR1">used to pass the cached array of R1 coordinates</param>
        /// <param name="A">count</param>
        /// <param name="b">overall line width</param>
        /// <param name="MainBarColBlkName">Block to insert</param>
        public static void SetLineToDistributeBarsOnLines2D(bool Side, AcadLWPolyline MainBarPLLWPoly, double[] CoordsR1, int A, int b, string MainBarColBlkName)
        {
            // BarA and BarB hold the lengths of two consecutive edges of the coordinate list,
            // recomputed on each pass.
            double BarA = 0, BarB = 0;          //diagnoal lengths

            double[] pt1 = new double[3];       //pt of line to draw
            double[] pt2 = new double[3];       //pt of line to draw


            AcadLine BarBBB = null;

            int LoopCount = 0;					//max number of sides of rectangle to iterate through to draw a copied bar line
            int i = 0;							//points counter



            double[] pt;

            // Two passes: the first reads vertices 0 to 2 (indices 0..5); after i advances by 4,
            // the second reads vertices 2 to 4 (indices 4..9), so CoordsR1 must hold at least ten
            // values.
            for (LoopCount = 0; LoopCount <= 1; LoopCount += 1)
            {
                // Plain distance formula on x,y pairs, e.g. points (0,0) and (4,0) give BarA = 4.
                BarA = System.Math.Sqrt((System.Math.Pow((CoordsR1[i] - CoordsR1[i + 2]), 2)) + (System.Math.Pow((CoordsR1[i + 1] - CoordsR1[i + 3]), 2)));

                BarB = System.Math.Sqrt((System.Math.Pow((CoordsR1[i + 2] - CoordsR1[i + 4]), 2)) + (System.Math.Pow((CoordsR1[i + 3] - CoordsR1[i + 5]), 2)));

                //does a line Norm to BarA or BarB
                if (Side == false)
                // false = use line Norm to shortest Side
                {
                    // With Side false the longer of the two edges is taken; on a tie (BarA ==
                    // BarB) the second edge is used. E.g. BarA 4 and BarB 2 picks the first edge.
                    if (BarA > BarB)
                    {
                        pt1[0] = CoordsR1[i]; pt1[1] = CoordsR1[i + 1]; pt1[2] = 0;

                        pt2[0] = CoordsR1[i + 2]; pt2[1] = CoordsR1[i + 3]; pt2[2] = 0;
                    }
                    else
                    {
                        pt1[0] = CoordsR1[i + 2]; pt1[1] = CoordsR1[i + 3]; pt1[2] = 0;

                        pt2[0] = CoordsR1[i + 4]; pt2[1] = CoordsR1[i + 5]; pt2[2] = 0;
                    }

                    // The temporary line along the chosen edge serves only as the source for
                    // IntersectWith; acExtendThisEntity treats it as extended, so the hits mark
                    // where that direction crosses the polyline.
                    BarBBB = (AcadLine)Program.objACAD.ActiveDocument.ModelSpace.AddLine(pt1, pt2);

                    pt = (double[])BarBBB.IntersectWith(MainBarPLLWPoly, AcExtendOption.acExtendThisEntity);

                    BarBBB.Delete();
                    
                    // The first two intersection points reported become the new endpoints; if
                    // fewer than two are found, reading pt[3..5] throws IndexOutOfRangeException.
                    pt1[0] = pt[0]; pt1[1] = pt[1]; pt1[2] = pt[2];

                    pt2[0] = pt[3]; pt2[1] = pt[4]; pt2[2] = pt[5];

                    BarBBB = (AcadLine)Program.objACAD.ActiveDocument.ModelSpace.AddLine(pt1, pt2);
                   
                    // Bars are inserted while the clipped line exists; it is deleted afterwards so
                    // only the block references remain in model space.
                    DistributeBarsOnLine2D(BarBBB, A, b, MainBarColBlkName);

                    BarBBB.Delete();

                    // Advancing by two vertices makes the second pass measure the next two edges,
                    // which for a rectangle are the two sides not yet visited, and draw a second
                    // line.
                    i = i + 4;
                }
                else
                {
                    // With Side true the shorter edge is chosen, ties again going to the second
                    // edge; the remaining steps mirror the false branch.
                    if (BarA < BarB)
                    {
                        pt1[0] = CoordsR1[i]; pt1[1] = CoordsR1[i + 1]; pt1[2] = 0;

                        pt2[0] = CoordsR1[i + 2]; pt2[1] = CoordsR1[i + 3]; pt2[2] = 0;
                    }
                    else
                    {
                        pt1[0] = CoordsR1[i + 2]; pt1[1] = CoordsR1[i + 3]; pt1[2] = 0;

                        pt2[0] = CoordsR1[i + 4]; pt2[1] = CoordsR1[i + 5]; pt2[2] = 0;
                    }

                    BarBBB = (AcadLine)Program.objACAD.ActiveDocument.ModelSpace.AddLine(pt1, pt2);
                    pt = (double[])BarBBB.IntersectWith(MainBarPLLWPoly, AcExtendOption.acExtendThisEntity);
                    BarBBB.Delete();
                    
                    pt1[0] = pt[0]; pt1[1] = pt[1]; pt1[2] = pt[2];

                    pt2[0] = pt[3]; pt2[1] = pt[4]; pt2[2] = pt[5];

                    BarBBB = (AcadLine)Program.objACAD.ActiveDocument.ModelSpace.AddLine(pt1, pt2);
                   
                    DistributeBarsOnLine2D(BarBBB, A, b, MainBarColBlkName);

                    BarBBB.Delete();

                    i = i + 4;
                }
            }
        }

        /// <summary>
        /// Use to distribute evenly AcadBlocks on a line
        /// </summary>
        /// <param name="aLine">Line to distribute on</param>
        /// <param name="A">Count</param>
        /// <param name="b">Length</param>
        /// <param name="MainBarColBlkName">Block to insert</param>
        public static void DistributeBarsOnLine2D(AcadLine aLine, int A, int b, string MainBarColBlkName)
        {
            int i = 0;

            double[] pt = new double[3];
            double[] pt1 = new double[3];
            double[] pt2 = new double[3];

            // Start and end are read from the line as arrays; only x and y are used, since z of
            // every insertion point is forced to 0.
            pt1 = (double[])aLine.StartPoint;
            pt2 = (double[])aLine.EndPoint;

            AcadBlockReference lBlkRef = null;

            // A count of 1 is handled separately because i/(A-1) would divide by zero; a count of
            // 0 or less leaves the loop empty so nothing is inserted.
            if (A != 1)
            {
                for (i = 0; i <= A - 1; i++)
                {
                    // The fraction i/(A-1) runs from 0 to 1 so both ends get a block; e.g. A = 3
                    // from (0,0) to (10,0) gives x = 0, 5, 10.
                    pt[0] = pt1[0] - (pt1[0] - pt2[0]) * ((double)i / (double)(A - 1));

                    pt[1] = pt1[1] - (pt1[1] - pt2[1]) * ((double)i / (double)(A - 1));

                    pt[2] = 0;


                    // Each block reference uses unit scale and zero rotation; pt is reused, but
                    // new values are written into it before every InsertBlock call.
                    lBlkRef = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(pt, MainBarColBlkName, 1, 1, 1, 0);
                }
            }
            else
            {
                // A single bar goes at the midpoint, e.g. (0,0) to (10,0) gives (5,0).
                pt[0] = pt1[0] - (pt1[0] - pt2[0]) * 0.5;
                pt[1] = pt1[1] - (pt1[1] - pt2[1]) * 0.5;
                pt[2] = 0;

                lBlkRef = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(pt, MainBarColBlkName, 1, 1, 1, 0);
            }

        }

        /// <summary>
        /// Use to Create Block for CrankedBAR
        /// </summary>
        public static void CreateBlockForCrankedbar(ref AcadBlock ReturnBlock, double[] insertPt, string blkName, double[] Coords)
        {
            AcadLWPolyline aBLWPoly = null;

            // Any exception in these steps is swallowed; ReturnBlock then keeps what it held
            // before the failing call, e.g. it stays unchanged if Blocks.Add itself fails.
            try
            {


                // The definition uses insertPt as its base point; Coords is a flat x,y list, so 12
                // values make six vertices.
                ReturnBlock = Program.objACAD.ActiveDocument.Blocks.Add(insertPt, blkName);

                aBLWPoly = ReturnBlock.AddLightWeightPolyline(Coords);
                aBLWPoly.Lineweight = ACAD_LWEIGHT.acLnWt050;
                aBLWPoly.color = ACAD_COLOR.acWhite;


                AcadDatabasePreferences CADObjPref;
                CADObjPref = Program.objACAD.ActiveDocument.Preferences;
                // Lineweight display is switched on for the document so the 0.50 mm weight shows
                // on screen.
                CADObjPref.LineWeightDisplay = true;


            }
            catch
            {
            }

        }



        /// <summary>
        /// Click event handler for crank creation
        /// </summary>
        public static void btnCrank_Click(object sender, System.EventArgs e)
        {

            AcadBlock TempBlock = null;

            // returnBarSize sets the height of the vertical leader through the circle: with 3.0 it
            // runs from y = +1.5 to -1.5.
            double returnBarSize = 3.0;

            double Length = 4.0;

            double[] Coords = new double[12];

            // Statements do not line up with vertices: Coords[0..1] is (0,0) and Coords[2..3] is
            // the second vertex. With Length 4 the six vertices are (0,0), (0.2,0),
            // (0.2354,-0.0354), (0.8354,-0.0354), (0.8707,0), (1.0707,0): a straight lead, a 45°
            // drop, a flat run of Length*0.15, a 45° rise and a straight tail.
            Coords[0] = 0; Coords[1] = 0; Coords[2] = Length * 0.05;

            Coords[3] = 0; Coords[4] = Coords[2] + System.Math.Sin(Math.PI / 4) * 0.05; Coords[5] = -System.Math.Cos(Math.PI / 4) * 0.05;

            Coords[6] = Coords[4] + Length * 0.15; Coords[7] = Coords[5];

            Coords[8] = Coords[6] + System.Math.Sin(Math.PI / 4) * 0.05; Coords[9] = 0;

            Coords[10] = Coords[8] + Length * 0.05; Coords[11] = 0;

            AcadLWPolyline aBLWPoly = null;

            double[] insertPt = { 0, 0, 0 };

            string blkName = "B-Lx Crankedbar";

            //return Block
            CreateBlockForCrankedbar(ref TempBlock, insertPt, blkName, Coords);

            //add circle
            double[] tmpInsPt = new double[3];
            // Length*0.075 is half the flat run (0.3 with Length 4), so the circle sits at the
            // midpoint of the dropped segment: x 0.5354, y -0.0354.
            tmpInsPt[0] = Coords[6] - Length * 0.075; tmpInsPt[1] = Coords[7]; tmpInsPt[2] = 0;

            AcadCircle aCirLWPoly = TempBlock.AddCircle(tmpInsPt, 0.05);
            aCirLWPoly.Lineweight = ACAD_LWEIGHT.acLnWt035;
            aCirLWPoly.color = ACAD_COLOR.acWhite;

            double[] pt1 = new double[3];
            double[] pt2 = new double[3];
            AcadLine aLnLWPoly;

            //main line
            pt1[0] = tmpInsPt[0];
            // The leader is vertical at the circle's x, spanning the full returnBarSize.
            pt1[1] = returnBarSize / 2d;
            pt1[2] = 0;

            pt2[0] = tmpInsPt[0];
            pt2[1] = -returnBarSize / 2d;
            pt2[2] = 0;

            aLnLWPoly = TempBlock.AddLine(pt1, pt2);
            aLnLWPoly.Lineweight = ACAD_LWEIGHT.acLnWt025;
            aLnLWPoly.color = ACAD_COLOR.acWhite;

            //terminator
            pt1[0] = tmpInsPt[0];
            // A tick 0.2 long centred on the top end of the leader, from y 1.4 to 1.6.
            pt1[1] = +returnBarSize / 2d + 0.1;
            pt1[2] = 0;

            pt2[0] = tmpInsPt[0];
            pt2[1] = +returnBarSize / 2d - 0.1;
            pt2[2] = 0;

            aLnLWPoly = TempBlock.AddLine(pt1, pt2);
            aLnLWPoly.Lineweight = ACAD_LWEIGHT.acLnWt025;
            aLnLWPoly.color = ACAD_COLOR.acWhite;

            double[] copyBasePt = new double[3];
            copyBasePt[0] = tmpInsPt[0];
            copyBasePt[1] = +returnBarSize / 2d;
            copyBasePt[2] = 0;

            // The copy is taken before rotating so both ticks start identical: the original turned
            // 45° about the top end becomes a diagonal, the copy turned 90° becomes horizontal,
            // both crossing at the leader's top.
            AcadLine newLine = (AcadLine)aLnLWPoly.Copy();

            aLnLWPoly.Rotate(copyBasePt, Math.PI / 4);
            newLine.Rotate(copyBasePt, Math.PI / 2);


            //terminator- cut size
            pt1[0] = tmpInsPt[0];
            pt1[1] = -returnBarSize / 2d + 0.1;
            pt1[2] = 0;

            pt2[0] = tmpInsPt[0];
            pt2[1] = -returnBarSize / 2d - 0.1;
            pt2[2] = 0;

            aLnLWPoly = TempBlock.AddLine(pt1, pt2);
            // The bottom end gets the same pair of ticks, but with the thinner 0.15 mm weight.
            aLnLWPoly.Lineweight = ACAD_LWEIGHT.acLnWt015;
            aLnLWPoly.color = ACAD_COLOR.acWhite;

            copyBasePt[0] = tmpInsPt[0];
            copyBasePt[1] = -returnBarSize / 2d;
            copyBasePt[2] = 0;

            newLine = (AcadLine)aLnLWPoly.Copy();

            aLnLWPoly.Rotate(copyBasePt, Math.PI / 4);
            newLine.Rotate(copyBasePt, Math.PI / 2);

            //add label

            double[] dimPt;

            dimPt = new double[3];
            // The label is placed at the last profile vertex, (1.0707, 0) with Length 4, with text
            // height 0.05.
            dimPt[0] = Coords[10];
            dimPt[1] = Coords[11];
            dimPt[2] = 0;

            AcadText tmpText = TempBlock.AddText("B-Lx Crank", dimPt, 0.05);

            return;

        }

        /// <summary>
        /// Use to Create Block IF Does not exist
        /// </summary>
        public static void CreateBlockIfNone(ref AcadBlock aBlock, double[] InsertPt, ref string BlkName)
        {
            // Any existing definition with the same name is deleted first; a failed Delete is
            // ignored and the loop moves on to the next block.
            foreach (AcadBlock b in Program.objACAD.ActiveDocument.Blocks)
            {
                try
                {
                    if (b.Name == BlkName)
                    {
                        b.Delete();
                    }
                }
                catch
                {
                }
            }

            // A definition named BlkName is then added at InsertPt and handed back through aBlock.
            aBlock = Program.objACAD.ActiveDocument.Blocks.Add(InsertPt, BlkName);
        }

        /// <summary>
        /// Use to Create Cranckedbar on Cranked bar Block
        /// </summary>
        /// <param name="BarBlock">Cranked bar block handle</param>
        /// <param name="Length">Length of Crank to produce</param>
        /// <param name="BarSolid">returned entity</param>
        public static void CreateCranckedBarOnBlock(ref AcadBlock BarBlock, double Length, ref Acad3DSolid BarSolid)
        {
            AcadLWPolyline aBLWPoly = null;

            double[] Coords = new double[12];

            // Same six-vertex layout as btnCrank_Click, scaled by Length; e.g. Length 10 gives a
            // lead of 0.5 and a flat run of 1.5, while the 45° offsets stay about 0.0354 whatever
            // the length.
            Coords[0] = 0; Coords[1] = 0; Coords[2] = Length * 0.05;

            Coords[3] = 0; Coords[4] = Coords[2] + System.Math.Sin(Math.PI / 4) * 0.05; Coords[5] = -System.Math.Cos(Math.PI / 4) * 0.05;

            Coords[6] = Coords[4] + Length * 0.15; Coords[7] = Coords[5];

            Coords[8] = Coords[6] + System.Math.Sin(Math.PI / 4) * 0.05; Coords[9] = 0;

            Coords[10] = Coords[8] + Length * 0.05; Coords[11] = 0;

            aBLWPoly = BarBlock.AddLightWeightPolyline(Coords);
            aBLWPoly.Lineweight = ACAD_LWEIGHT.acLnWt050;

            aBLWPoly.Delete();
        }



        /// <summary>
        /// Use to Draw Slab Bars
        /// </summary>
        /// <param name="reportMode">Desired Output format like BBS, DXF, CAD</param>
        /// <param name="drSlbPit">Slab pit data row</param>
        /// <param name="FileName">Full file path name of the DXF file.</param>
        public static void Draw2DandBBS(ReportMode reportMode, BuildingDBase.SlabPitsRow drSlbPit, string FileName, double MaxLength, double[] PickupPoint, double[] LLCorner)
        {
            // Options come from the first row of Slab2DScaling; an empty table makes Rows[0] throw
            // IndexOutOfRangeException.
            DBOptions.Slab2DScalingRow drSF = (DBOptions.Slab2DScalingRow)ProESTMDI.ME.dsReBarOptions.Slab2DScaling.Rows[0];

            double[] MoveCopyTossPt = new double[3];
            double[] PointIntoResults = new double[3];

            double ScalingFactor = drSF.SF;


            double LLCornerX = 0;
            double LLCornerY = 0;
            double LLCornerZ = 0;

            // Thickness is scaled by the same factor as coordinates, e.g. TH 200 with SF 0.5 gives
            // 100.
            double SlabTackness = drSF.TH * ScalingFactor;

            double[] ScaledCoordXYZArr = new double[3];

            // Only CAD2D takes PickupPoint, as the same array rather than a copy; BBS zeroes the
            // point, and CAD3D and DXF2D leave the new array at its default zeros.
            if (reportMode == ReportMode.CAD3D)
            {
            }
            else if (reportMode == ReportMode.CAD2D)
            {
                MoveCopyTossPt = PickupPoint;
            }
            else if (reportMode == ReportMode.DXF2D)
            {
            }
            else if (reportMode == ReportMode.BBS)
            {
                MoveCopyTossPt[0] = 0;
                MoveCopyTossPt[1] = 0;
                MoveCopyTossPt[2] = 0;
            }

            // Each coordinate is multiplied by the factor, e.g. PickupPoint (100, 50, 0) with SF
            // 0.5 gives (50, 25, 0).
            ScaledCoordXYZArr[0] = MoveCopyTossPt[0] * ScalingFactor;
            ScaledCoordXYZArr[1] = MoveCopyTossPt[1] * ScalingFactor;
            ScaledCoordXYZArr[2] = MoveCopyTossPt[2] * ScalingFactor;

            // The chained assignment copies the unscaled x into LLCornerX, LLCornerZ and
            // PointIntoResults[0], and y into LLCornerY and PointIntoResults[1]; with the example
            // above these are 100 and 50.
            LLCornerX = LLCornerZ = PointIntoResults[0] = MoveCopyTossPt[0];
            LLCornerY = PointIntoResults[1] = MoveCopyTossPt[1];
            PointIntoResults[2] = MoveCopyTossPt[2];

            DrawSlabBars2D(reportMode, PointIntoResults, ScalingFactor, SlabTackness, LLCornerX, LLCornerY, LLCornerZ, ScaledCoordXYZArr, drSlbPit, MaxLength, LLCorner);
        }

    }
}
