/*
 * Draws the cross-section of a rectangular column with its main bars and ties in AutoCAD model
 * space, or, in schedule mode, works out bar and tie shapes and counts and hands them to the bar
 * bending schedule output. DrawRebarColumn2DPolygon builds the section outline from the origin and
 * the breadth and depth, turns it counter-clockwise with GetPLtoCounterClockwise2D, and offsets it
 * inward to get a tie line and a main-bar line. Bars go first on the corners of that line through
 * SetBarsOnCorners, which reports four fitted bars. The rest are spread along the edges by
 * DistributeBarsTwoSides2D, pass by pass, until the requested count is reached. Every bar is an
 * insertion of a block whose name carries the bar diameter, so that block is created before any
 * bar is placed, and temporary offset polylines are deleted as the drawing goes on.
 */
using Autodesk.AutoCAD.Interop.Common;
using Microsoft.VisualBasic;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using TerrainLib;
using Autodesk.AutoCAD.Interop;

namespace MelnoNix
{
    /// <Summary>
    /// Class fot AutoCAD utils cmds
    /// </Summary>
    public partial class AutoCADUtil
    {
        //function to draw majorbars of a column Polygonal
        public static void DrawRebarColumn2DPolygon(double[] UCS, double CoverMain, int NrOfLs, double MainBarDia, double StirrupBarDia, double hookAngle, double MinSpacing, double AnchorL, string AnchorShape, double Breadth, double Depth, double SF, BuildingDBase.COLDesignForcesRow drFinalDetail, ReportMode reportmode)
        {
            // The whole body sits in a catch that swallows every exception, so a failure partway
            // leaves whatever was already drawn in model space and returns without a message.
            try
            {
                double lenX = 0, lenY = 0;
                // Text height, also used as the unit for the label spacing below the section; with
                // SF = 1 it is 0.025 drawing units.
                double tSpC = 0.025 * SF;
                AcadLWPolyline objPL = null;
                AcadText objText;
                double[] coordsPL = null;
                double[] pointC = new double[3];
                object Ptmin = null, Ptmax = null;
                AcadLWPolyline[] pLineOffsets;
                int DistrbtdBrs = 0, fittedbs = 0, XI = 0;
                int DBs = 0, ConstBrs = 0, NrLeft = 0;
                int SideBrs = 0, CornerBrs = 0;
                double[] insPt1 = new double[3];  //insertion points for placing bars - first set								
                double[] insPt2 = new double[3];  //insertion points for placing bars - second set																						  
                double[] insPt3 = new double[3];  //insertion points for placing bars - third set	
                object OffSetPL = null;
                AcadLWPolyline objPLOffSetMainBar = null;
                AcadLWPolyline objPLOP = null;
                AcadLWPolyline objPLOP2nd = null;
                double[] objPLNew = null;
                double[] coordsOffsetPL = null;
                AcadLWPolyline objPLTies = null;
                object OffSetPLTies = null;
                string BlkNameMainBars = "MainBars#";
                double Lmainbar = 0;
                // Turns the bar diameter back from drawing units into millimetres, e.g. 0.016 with
                // SF = 1 gives 16, so the block is named "MainBars#16" and each diameter gets its
                // own block.
                Lmainbar = MainBarDia / SF * 1000;
                BlkNameMainBars = BlkNameMainBars + Lmainbar.ToString();
                object[] objs = null;
                AcadBlock objBlk = default(AcadBlock);
                double[] pointCenterPl;

                //Creating polygon with input dimensions
                double[] cordsPl = new double[8];
                // Corners run top-right, top-left, bottom-left, bottom-right, with UCS as the
                // bottom-left corner; in a y-up system this order is counter-clockwise. The eight
                // entries are x,y pairs for a lightweight polyline.
                cordsPl[0] = UCS[0] + Breadth; cordsPl[1] = UCS[1] + Depth;
                cordsPl[2] = UCS[0] + 0; cordsPl[3] = UCS[1] + Depth;
                cordsPl[4] = UCS[0] + 0; cordsPl[5] = UCS[1] + 0;
                cordsPl[6] = UCS[0] + Breadth; cordsPl[7] = UCS[1] + 0;
                // Three label lines go under the section at 2, 4 and 6 text heights below the
                // origin: main bar, ties, and column name with member id.
                if (reportmode == ReportMode.CAD2D)
                {
                    objPL = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(cordsPl);
                    objPL.Closed = true;
                    coordsPL = new double[3];
                    coordsPL[0] = UCS[0]; coordsPL[1] = UCS[1] - 2 * tSpC;
                    objText = Program.objACAD.ActiveDocument.ModelSpace.AddText("Main Bar: " + drFinalDetail.MainRf, coordsPL, tSpC);
                    // If setting the style raises an error it is ignored and the text keeps its
                    // current style.
                    try { objText.StyleName = "Tahoma"; } catch { }
                    objText.color = ACAD_COLOR.acWhite;
                    coordsPL = new double[3];
                    coordsPL[0] = UCS[0]; coordsPL[1] = UCS[1] - 4 * tSpC;
                    objText = Program.objACAD.ActiveDocument.ModelSpace.AddText("  Ties: " + drFinalDetail.TieRf, coordsPL, tSpC);
                    try { objText.StyleName = "Tahoma"; } catch { }
                    objText.color = ACAD_COLOR.acYellow;
                    coordsPL = new double[3];
                    coordsPL[0] = UCS[0]; coordsPL[1] = UCS[1] - 6 * tSpC;
                    objText = Program.objACAD.ActiveDocument.ModelSpace.AddText("Column: " + drFinalDetail.CN + " (" + drFinalDetail.ColumnMemberRow.CMID + ")", coordsPL, tSpC);
                    try { objText.StyleName = "Tahoma"; } catch { }
                    objText.color = ACAD_COLOR.acRed;
                }
                // The passed MinSpacing is overwritten with the larger of the bar diameter and
                // 0.02·SF; with SF = 1 a 0.025 bar gives 0.025 and a 0.016 bar gives 0.02.
                if (MainBarDia > (0.02 * SF))
                {
                    MinSpacing = MainBarDia;
                }
                else
                {
                    MinSpacing = 0.02 * SF;
                }

                double[] cordsMainBarPL = new double[cordsPl.Length];
                double[] cordsTiePL = new double[cordsPl.Length];
                if (reportmode == ReportMode.CAD2D)
                {
                    // The negative offsets below are meant to give inward copies, and which side
                    // an offset lands on depends on the outline's direction, so the direction is
                    // fixed first.
                    GetPLtoCounterClockwise2D(ref objPL, reportmode);
                    // Tie line lies cover minus half the tie diameter inside the face; with cover
                    // 0.04 and tie 0.01 that is 0.035. The main-bar line with a 0.02 bar lies 0.04
                    // + 0.02 + 0.005 = 0.065 inside.
                    OffSetPLTies = objPL.Offset(-(CoverMain - StirrupBarDia / 2));
                    objPLTies = (AcadLWPolyline)((object[])OffSetPLTies)[0];//0 inward,1 outward
                    OffSetPL = objPL.Offset(-(CoverMain + MainBarDia + StirrupBarDia / 2));
                    objPLOffSetMainBar = (AcadLWPolyline)((object[])OffSetPL)[0];//0 inward,1 outward                
                }
                else if (reportmode == ReportMode.BBS)
                {
                    //updated offset code to xy counter clock
                    double[] cts = new double[cordsPl.Length / 2];
                    // Schedule mode has no drawing entities, so the same outline is reoriented and
                    // offset as plain coordinate arrays through TerrainLib.
                    double[] cms = new double[cordsPl.Length / 2];
                    TerrainLib.MathFunctions.PolyLineToCounterClockWise(ref cordsPl, ref cts);//making counter clock poly
                    double[] CL = cordsPl;
                    cordsTiePL = CL;
                    TerrainLib.MathFunctions.Offset2DPolyline(ref cordsTiePL, ref cts, -(CoverMain - StirrupBarDia / 2));
                    cordsMainBarPL = CL;
                    TerrainLib.MathFunctions.Offset2DPolyline(ref cordsMainBarPL, ref cms, -(CoverMain + MainBarDia / 2));
                }
                //Offset for maincages
                //getting bounding box
                if (reportmode == ReportMode.CAD2D)
                {
                    // Fills the min and max corner points of the main-bar line's extents.
                    GetBoundingBoxMinPtMaxPt(objPLOffSetMainBar, ref Ptmin, ref Ptmax);
                }
                else if (reportmode == ReportMode.BBS)
                {
                    double[] min, max;
                    TerrainLib.MathFunctions.GetBoundingBox(cordsMainBarPL, false, out min, out max);
                    Ptmin = min;
                    Ptmax = max;
                }
                // Origin used as the base point of the main-bar block definition, so inserted bars
                // are centred on the insertion points.
                pointCenterPl = new double[3];
                pointCenterPl[0] = 0; pointCenterPl[1] = 0; pointCenterPl[2] = 0;
                if (reportmode == ReportMode.CAD2D)
                {
                    objBlk = null;
                    // Creates the block named after the bar diameter; every later bar placement
                    // inserts this name.
                    CreateBlockForMainRebar2DColumn(ref objBlk, pointC, BlkNameMainBars, pointCenterPl, MainBarDia);
                }
                else if (reportmode == ReportMode.BBS)
                {//Centre-Line (Neutral Axis) length of Main Bars of  column
                    // Centre line of a main bar for the schedule: two points (LF, 0) and (LT, 0),
                    // so its length is the column height LT − LF; e.g. LF 0 and LT 3 give the
                    // label "L=3000".
                    var ptCLs = new List<double>();
                    ptCLs.Add(drFinalDetail.COLRow.LF);
                    ptCLs.Add(0);
                    ptCLs.Add(drFinalDetail.COLRow.LT);
                    ptCLs.Add(0);// to make Z=0 xH
                    double[] ptCLs2D = ptCLs.ToArray();
                    double[] ptPLs = drFinalDetail.COLRow.PLINERow.Coordinates;//clockwise pl ok
                    // Bar length is the column height, and a third of it is passed to Bar3DCoords
                    // as the vertical displacement for shape code 0.
                    double LtheQP = (drFinalDetail.COLRow.LT) - (drFinalDetail.COLRow.LF);
                    double dH = LtheQP / 3;/*3 height-wise*/
                    //main bars extension with vertical displacement of dH up L start
                    var pts3DQP = new List<double>();
                    double MbHookAngle = 0; DBOptions.RebarShapesRow myRebarShape_Main = null;
                    myRebarShape_Main = ProESTMDI.ME.dsReBarOptions.RebarShapes.FindByCode(0);//0 is Mbar shape, 1 is stirrup
                    pts3DQP = Bar3DCoords(LtheQP, dH, MbHookAngle, myRebarShape_Main);
                    pointCenterPl = pts3DQP.ToArray();
                    pointCenterPl = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(pointCenterPl);//ok
                    // Writes the main-bar row: foundation and column names, member id, label,
                    // diameter in millimetres, count NrOfLs, centre-line points, and length,
                    // breadth and depth rounded to millimetres; the last argument is 1 here and 2
                    // for the ties row.
                    BarBendingScheduleOutputs.BBSColumnBars(drFinalDetail.FDRow.FN, drFinalDetail.COLRow.CN, drFinalDetail.CMID.ToString(), "MainBar: " + drFinalDetail.MainRf, Lmainbar, NrOfLs,
                        ptCLs2D, "L=" + Math.Round((drFinalDetail.COLRow.LT * 1000) - (drFinalDetail.COLRow.LF * 1000), 0).ToString(),
                        "B=" + Math.Round(drFinalDetail.COLRow.B * 1000, 0).ToString(), "D=" + Math.Round(drFinalDetail.COLRow.L * 1000, 0).ToString(), 1);
                }
                if (reportmode == ReportMode.CAD2D)
                {
                    coordsPL = (double[])objPLOffSetMainBar.Coordinates;
                }
                else if (reportmode == ReportMode.BBS)
                {//xyx clockwise
                    coordsPL = cordsMainBarPL;
                }
                // With exactly four bars only the corners of the main-bar line are used and no
                // edge bars are placed.
                if (NrOfLs == 4)
                {
                    if (reportmode == ReportMode.CAD2D)
                    {
                        SetBarsOnCorners(coordsPL, BlkNameMainBars, ref fittedbs);
                    }
                }
                // The bars round the section are laid out on the drawing's polylines, which the
                // schedule (BBS) has not: it goes on to the ties.
                else if (reportmode == ReportMode.CAD2D)
                {
                    // Both working outlines start as the main-bar line itself; the first pass uses
                    // it directly, later passes offset from it.
                    objPLOP = objPLOffSetMainBar;
                    objPLOP2nd = objPLOffSetMainBar;
                    getMinSideOfLWPolyline(objPLOP, ref lenX);

                    // Intermediate bars on the shorter side: side length over one bar pitch
                    // (spacing + diameter), rounded to nearest, plus one for a count of bars,
                    // minus the two corner bars. E.g. 0.37 / (0.02 + 0.02) = 9.25 → 9, then 9 + 1
                    // − 2 = 8. ConstBrs does the same on the longer side.
                    XI = Convert.ToInt32(lenX / (MinSpacing + MainBarDia)) + 1 - 2;
                    getMaxSideOfLWPolyline(objPLOP, ref lenY);
                    ConstBrs = Convert.ToInt32(lenY / (MinSpacing + MainBarDia)) + 1 - 2;//both sides distributed
                    fittedbs = 0;
                    NrLeft = NrOfLs - fittedbs;
                    objPLNew = null;
                    // objPLNew is the coordinate array that DistributeBarsTwoSides2D later reads
                    // as x,y pairs.
                    IncrementVertices(objPLOP, ref objPLNew);
                    DistrbtdBrs = 0; DBs = 0; SideBrs = 0;
                    int incr = 0; bool DiffRandC = true, DiffRXc = true;
                    if (DiffRandC)
                    {
                        // Only counts that are multiples of four are laid out ring by ring; other
                        // counts go to the message below.
                        if (NrOfLs % 4 == 0)
                        {
                            // Each pass places one ring: four corner bars, then intermediate bars
                            // on the edges, and the loop ends once the fitted count reaches or
                            // passes NrOfLs.
                            for (incr = 0; NrLeft > 0; incr++)
                            {
                                // Each pass after the first lays its ring on an outline one bar diameter
                                // further in, removed again at the end of the pass.
                                if (incr > 0) objPLOP = (AcadLWPolyline)((object[])objPLOffSetMainBar.Offset(-MainBarDia * incr))[0];
                                coordsPL = (double[])objPLOP.Coordinates;
                                if (reportmode == ReportMode.CAD2D)
                                {
                                    SetBarsOnCorners(coordsPL, BlkNameMainBars, ref CornerBrs);
                                }
                                // SetBarsOnCorners reports four, so each pass counts four corner
                                // bars.
                                fittedbs = fittedbs + CornerBrs;
                                NrLeft = NrOfLs - fittedbs;
                                // Edge lengths and bar positions for this pass are taken from a
                                // copy offset by half a bar diameter with the opposite sign to the
                                // inward offsets.
                                objs = (object[])objPLOP.Offset(MainBarDia / 2);
                                objPLOP2nd = (AcadLWPolyline)objs[0];
                                IncrementVertices(objPLOP2nd, ref objPLNew);
                                getMinSideOfLWPolyline(objPLOP2nd, ref lenX);
                                XI = Convert.ToInt32(lenX / (MinSpacing + MainBarDia)) + 1 - 2;
                                getMaxSideOfLWPolyline(objPLOP2nd, ref lenY);
                                ConstBrs = Convert.ToInt32(lenY / (MinSpacing + MainBarDia)) + 1 - 2;
                                // A full ring of edge bars is two short sides of XI plus two long
                                // sides of ConstBrs, e.g. XI 8 and ConstBrs 13 give 42.
                                DistrbtdBrs = 2 * (XI + ConstBrs);//complete rotation of distribution
                                // If the remaining bars fill a whole ring, every side gets its
                                // full share; otherwise the short sides are filled first and the
                                // long sides take what is left.
                                if (NrLeft >= DistrbtdBrs)
                                {
                                    // SideBrs is the total for both long sides and DBs the share
                                    // of one side; false makes DistributeBarsTwoSides2D pick the
                                    // longer edge of each pair.
                                    SideBrs = 2 * ConstBrs;
                                    DBs = SideBrs / 2;
                                    if (reportmode == ReportMode.CAD2D)
                                    {
                                        DistributeBarsTwoSides2D(false, objPLNew, DBs, SideBrs, BlkNameMainBars);
                                    }
                                    SideBrs = 2 * XI;
                                    DBs = SideBrs / 2;
                                    if (reportmode == ReportMode.CAD2D)
                                    {
                                        DistributeBarsTwoSides2D(true, objPLNew, DBs, SideBrs, BlkNameMainBars);
                                    }

                                    fittedbs += DistrbtdBrs;

                                }
                                else
                                {
                                    // Remaining bars are clamped to what the two short sides hold,
                                    // e.g. NrLeft 6 with XI 8 gives SideBrs 6 and three bars on
                                    // each short side.
                                    SideBrs = 2 * XI;
                                    if (SideBrs >= NrLeft)
                                    {
                                        SideBrs = NrLeft;
                                        DBs = SideBrs / 2;
                                    }
                                    else if (SideBrs > 1)
                                    {
                                        DBs = SideBrs / 2;
                                    }
                                    else { DBs = SideBrs; }
                                    if (reportmode == ReportMode.CAD2D)
                                    {
                                        DistributeBarsTwoSides2D(true, objPLNew, DBs, SideBrs, BlkNameMainBars);
                                    }

                                    // Only DBs + DBs are counted, so an odd remainder rounds down:
                                    // NrLeft 5 places two per side, counts four, and leaves one
                                    // for the next pass.
                                    fittedbs += (DBs + DBs);//all left 2 sides complete
                                    NrLeft = NrOfLs - fittedbs;
                                    // When nothing is left, SideBrs keeps the short-side value and
                                    // the clamp below sets it and DBs to zero, so the long-side
                                    // call places no bars.
                                    if (NrLeft == 0) { }
                                    else { SideBrs = 2 * ConstBrs; }
                                    if (SideBrs >= NrLeft)
                                    {
                                        SideBrs = NrLeft;
                                        DBs = SideBrs / 2;
                                    }
                                    else if (SideBrs > 1)
                                    {
                                        DBs = SideBrs / 2;
                                    }
                                    else { DBs = SideBrs; }
                                    if (reportmode == ReportMode.CAD2D)
                                    {
                                        DistributeBarsTwoSides2D(false, objPLNew, DBs, SideBrs, BlkNameMainBars);
                                    }
                                    fittedbs += (DBs + DBs);//all left 2 sides complete
                                    NrLeft = NrOfLs - fittedbs;
                                }
                                NrLeft = NrOfLs - fittedbs;
                                if (incr > 0) objPLOP.Delete();
                            }
                        }
                        else
                        {
                            //ask for repeat and increase number
                            if (Interaction.MsgBox("Recommended to set number of bars in multiples of four only; if you wish " +
                                "you can click Retry button for the Rebar3D to fix upper number ", MsgBoxStyle.RetryCancel) == MsgBoxResult.Retry)
                            {
                                // Cancel, or Retry with a count two short of a multiple of four,
                                // ends the method here without ties; Retry with an odd count goes
                                // on to the ties with no edge bars placed.
                                if (NrOfLs % 4 == 2)
                                {
                                    NrOfLs = NrOfLs + 2;
                                    return;
                                }
                            }
                            else
                            {
                                return;
                            }
                        }
                    }
                    else if (!DiffRandC & DiffRXc)
                    {
                        // Corner bars first, then passes that put bars on the two shorter edges of
                        // an outline moved one more bar diameter inward from the section face each
                        // pass.
                        if (reportmode == ReportMode.CAD2D)
                        {
                            //new firs corners
                            SetBarsOnCorners(coordsPL, BlkNameMainBars, ref fittedbs);
                        }
                        NrLeft = NrOfLs - fittedbs;//now Nr have any num
                        DistrbtdBrs = XI;
                        for (incr = 0; NrLeft > 0; incr++)
                        {
                            SideBrs = NrLeft;
                            // Integer division: a pass only takes a full share when at least
                            // DistrbtdBrs + 2 bars per side remain; the first pass uses
                            // DistrbtdBrs per side and later passes two more.
                            if (SideBrs / 2 >= DistrbtdBrs + 2)
                            {
                                if (incr == 0)
                                { DBs = DistrbtdBrs; }
                                else
                                { DBs = DistrbtdBrs + 2; }
                                SideBrs = 2 * DBs;
                                // Each pass offsets the original section outline by cover, half a
                                // bar and incr bar diameters, e.g. the second pass (incr 1) with
                                // cover 0.04 and a 0.02 bar gives 0.07.
                                pLineOffsets = (AcadLWPolyline[])objPL.Offset(-(CoverMain + MainBarDia / 2 + MainBarDia * incr));
                                objPLOP = pLineOffsets[0];
                                coordsOffsetPL = null;
                                IncrementVertices(objPLOP, ref coordsOffsetPL);
                                if (incr == 0)
                                {
                                    if (reportmode == ReportMode.CAD2D)
                                    {
                                        DistributeBarsTwoSides2D(true, coordsOffsetPL, DBs, SideBrs, BlkNameMainBars);
                                    }
                                    fittedbs += (DBs + DBs);
                                }
                                else
                                {
                                    if (reportmode == ReportMode.CAD2D)
                                    {
                                        SetLineToDistributeBarsOnLines2D(true, objPLOP2nd, coordsOffsetPL, DBs, SideBrs, BlkNameMainBars);
                                    }
                                    fittedbs += (DBs + DBs);
                                }
                            }
                            else
                            {
                                // Remaining bars that do not make a full share are split in half
                                // per side, with a message shown for this pass.
                                SideBrs = NrLeft;
                                DBs = SideBrs / 2;
                                pLineOffsets = (AcadLWPolyline[])objPL.Offset(-(CoverMain + MainBarDia / 2 + MainBarDia * incr));
                                PEWizard.iMsgBox(" Indicated number of Bars can not be fit on the Shorter side of the Column");
                                objPLOP = pLineOffsets[0];
                                coordsOffsetPL = null;
                                IncrementVertices(objPLOP, ref coordsOffsetPL);
                                if (reportmode == ReportMode.CAD2D)
                                {
                                    SetLineToDistributeBarsOnLines2D(true, objPLOP2nd, coordsOffsetPL, DBs, SideBrs, BlkNameMainBars);
                                }
                                fittedbs += (DBs + DBs);
                            }
                            NrLeft = NrOfLs - fittedbs;
                        }
                    }
                    else if (!DiffRandC & !DiffRXc)
                    {
                        // Same pass scheme as the branch above, but the bars go on the longer
                        // edges (flag false) and the per-side share starts from ConstBrs.
                        if (reportmode == ReportMode.CAD2D)
                        {
                            SetBarsOnCorners(coordsPL, BlkNameMainBars, ref fittedbs);
                        }
                        DistrbtdBrs = ConstBrs;
                        for (incr = 0; NrLeft > 0; incr++)
                        {
                            SideBrs = NrLeft;
                            if (SideBrs / 2 >= DistrbtdBrs + 2)
                            {
                                if (incr == 0)
                                { DBs = DistrbtdBrs; }
                                else
                                { DBs = DistrbtdBrs + 2; }
                                SideBrs = 2 * DBs;
                                pLineOffsets = (AcadLWPolyline[])objPL.Offset(-(CoverMain + MainBarDia / 2 + MainBarDia * incr));
                                objPLOP = pLineOffsets[0];
                                coordsOffsetPL = null;
                                IncrementVertices(objPLOP, ref coordsOffsetPL);
                                if (incr == 0)
                                {
                                    if (reportmode == ReportMode.CAD2D)
                                    {
                                        DistributeBarsTwoSides2D(false, coordsOffsetPL, DBs, SideBrs, BlkNameMainBars);
                                    }
                                    fittedbs += (DBs + DBs);
                                }
                                else
                                {
                                    if (reportmode == ReportMode.CAD2D)
                                    {
                                        SetLineToDistributeBarsOnLines2D(false, objPLOP2nd, coordsOffsetPL, DBs, SideBrs, BlkNameMainBars);
                                    }
                                    fittedbs += (DBs + DBs);
                                }
                            }
                            else
                            {
                                SideBrs = NrLeft;
                                DBs = SideBrs / 2;
                                pLineOffsets = (AcadLWPolyline[])objPL.Offset(-(CoverMain + MainBarDia / 2 + MainBarDia * incr));
                                objPLOP = pLineOffsets[0];
                                coordsOffsetPL = null;
                                IncrementVertices(objPLOP, ref coordsOffsetPL);
                                if (reportmode == ReportMode.CAD2D)
                                {
                                    SetLineToDistributeBarsOnLines2D(false, objPLOP2nd, coordsOffsetPL, DBs, SideBrs, BlkNameMainBars);
                                }
                                fittedbs += (DBs + DBs);
                            }
                            NrLeft = NrOfLs - fittedbs;
                        }
                    }
                }
                if (reportmode == ReportMode.CAD2D)
                {
                    // Ties are drawn around the tie offset line made at the start.
                    DrawTiesToPolygonalColumns3DMade2D(objPLTies, StirrupBarDia, AnchorL, hookAngle, reportmode);
                }

                if (reportmode == ReportMode.CAD2D)
                {
                    // Temporary main-bar line and the blocks named "MainBars" and "TiePoly" are
                    // removed; each failure is ignored on its own so one missing item does not
                    // stop the other deletion.
                    try { objPLOffSetMainBar.Delete(); Program.objACAD.ActiveDocument.Blocks.Item("MainBars").Delete(); }
                    catch { }
                    try { Program.objACAD.ActiveDocument.Blocks.Item("TiePoly").Delete(); }
                    catch { }
                }
                else if (reportmode == ReportMode.BBS)
                {
                    int TieScount;
                    double spacing = 0;
                    // Tie spacing is the second token left after splitting the tie text on "#" and
                    // "@"; a value such as "10#150" would give 150 mm, scaled to drawing units by
                    // /1000·SF.
                    string[] TieSpacingNrlen = drFinalDetail.TieRf.Split(new string[] { "#", "@" }, StringSplitOptions.RemoveEmptyEntries);
                    spacing = Convert.ToDouble(TieSpacingNrlen[1]) /*in mmts*/ / 1000 * SF;
                    // Tie count is the column height over the spacing, rounded, plus one; e.g. a
                    // height of 3 with spacing 0.15 gives 20 + 1 = 21. A zero height or one
                    // shorter than the spacing gives a single tie.
                    if (!(drFinalDetail.COLRow.LF == drFinalDetail.COLRow.LT))
                    {
                        if (Math.Abs(drFinalDetail.COLRow.LF - drFinalDetail.COLRow.LT) < spacing)
                        {
                            TieScount = 1;
                        }
                        else
                        {
                            TieScount = (int)(Math.Round((Math.Abs(drFinalDetail.COLRow.LF - drFinalDetail.COLRow.LT) / spacing), 0)) + 1;
                        }
                    }
                    else
                    {
                        TieScount = 1;
                    }
                    // Anchor length is given as a multiple of the tie diameter; e.g. AnchorL 10
                    // with a 0.01 tie and SF = 1 gives 0.1.
                    double AnchrL = Convert.ToDouble(AnchorL * StirrupBarDia * SF);
                    double[] tiescoords = DrawTiesToPolygonalColumns2D(Breadth, Depth, CoverMain, StirrupBarDia, AnchrL, hookAngle);

                    // Ties row: names are left empty, diameter converted to millimetres, count
                    // TieScount, tie shape coordinates, and the same size labels as the main-bar
                    // row.
                    BarBendingScheduleOutputs.BBSColumnBars(string.Empty, string.Empty, drFinalDetail.CMID.ToString(), "Ties: " + drFinalDetail.TieRf, StirrupBarDia / SF * 1000, TieScount, tiescoords, "L=" + Math.Round((drFinalDetail.COLRow.LT * 1000) - (drFinalDetail.COLRow.LF * 1000), 0).ToString(),
                         "B=" + Math.Round(drFinalDetail.COLRow.B * 1000, 0).ToString(), "D=" + Math.Round(drFinalDetail.COLRow.L * 1000, 0).ToString(), 2);
                }
                // Removes the half-diameter offset copy made by the last distribution pass.
                objPLOP2nd.Delete();
            }
            catch { }
        }
        /// <param name="InObjPoly">2D LWPolygonal Closed AcadLWPolyline Type Object</param>
        /// <param name="reportmode">Drawing In 2D Tab</param>
        /// <summary>
        /// function to convert any 2d polygon to trigonometrically counter- clockwise
        /// </summary>
        public static void GetPLtoCounterClockwise2D(ref AcadLWPolyline InObjPoly, ReportMode reportmode)
        {
            // Orientation is tested by offsetting by −0.01 and comparing areas: if the copy is
            // larger the offset went outward, the polyline is taken as clockwise and is rebuilt
            // with its vertices in reverse order. Any error is swallowed and the input is left as
            // it was.
            try
            {
                double[] PLCoords = null;
                object[] newPL = null;
                object ofsld = null;
                if (reportmode == ReportMode.CAD2D)
                {
                    ofsld = InObjPoly.Offset(-0.01);
                }
                newPL = (object[])ofsld;
                int i = 0;
                if (reportmode == ReportMode.CAD2D)
                {
                    PLCoords = (double[])InObjPoly.Coordinates;
                }
                double[] PLCoordsCW = null;

                if (reportmode == ReportMode.CAD2D)
                {
                    if (((AcadLWPolyline)newPL[0]).Area > InObjPoly.Area)
                    {
                        //pl is clockwise need to update it as CounterClockWise
                        PLCoordsCW = new double[PLCoords.Length];
                        // Pair i of the new array takes the pair i places from the end; with four
                        // vertices (eight entries) i = 0 takes entries 6 and 7, i = 2 takes 4 and
                        // 5, and so on.
                        for (i = 0; i <= Information.UBound(PLCoords, 1); i = i + 2)
                        {
                            PLCoordsCW[i] = PLCoords[PLCoords.Length - 1 - 1 - i];
                            PLCoordsCW[i + 1] = PLCoords[PLCoords.Length - 1 - i];
                        }
                        // The old entity is deleted and a new one added, so the ref parameter
                        // hands the caller the new polyline; other references to the old one no
                        // longer point to a live entity.
                        InObjPoly.Delete();//remove the PL from ModelSpace                        
                        InObjPoly = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(PLCoordsCW);
                        InObjPoly.Closed = true;
                    }
                }
                ((AcadLWPolyline)newPL[0]).Delete();//remove the offset copy                                     
            }
            catch { }
        }

        public static void GetBoundingBoxMinPtMaxPt(AcadLWPolyline objLWPL, ref object MinPt, ref object MaxPt)
        {
            try
            {
                // AutoCAD returns the extents as two boxed 3D points; if the call throws, the
                // exception is ignored.
                objLWPL.GetBoundingBox(out MinPt, out MaxPt);
            }
            catch { }
        }

        public static void DistributeBarsTwoSides2D(bool Side, double[] codsR, int A, int b, string MainBarColBlkName)
        {
            // Treats codsR as x,y pairs: each step of i by A handles three consecutive vertices
            // (two adjacent edges), measures both edges, chooses one by Side, and places A bars on
            // it. j then moves two vertices on, so b/A steps use entries up to j+5 each; e.g. b 16
            // and A 8 give two steps, with j at 0 and then 4. A must be positive when b is, since
            // i advances by A.
            int i = 0, j = 0; int DistrbtdBrs = 0;
            double[] pt = new double[3];
            double lenX = 0, lenY = 0; AcadBlockReference AcadInsertBlkYZ = null;

            for (i = 0; i < b; i = i + A)
            {
                lenX = Math.Sqrt(Math.Pow(codsR[j + 0] - codsR[j + 2], 2) + Math.Pow(codsR[j + 1] - codsR[j + 3], 2));
                lenY = Math.Sqrt(Math.Pow(codsR[j + 2] - codsR[j + 4], 2) + Math.Pow(codsR[j + 3] - codsR[j + 5], 2));
                if (Side)
                {
                    // With Side true, bars go on the shorter of the two edges being tested; with
                    // Side false, on the longer. Which edge is longer decides which pair of
                    // vertices is used.
                    if (lenX < lenY)
                    {
                        for (DistrbtdBrs = 0; DistrbtdBrs < A; DistrbtdBrs++)
                        {
                            // Bars sit at fractions 1/(A+1) to A/(A+1) along the edge, leaving the
                            // end vertices to the corner bars; e.g. A = 3 on an edge of 0.4 puts
                            // bars 0.1, 0.2 and 0.3 from the first vertex.
                            pt[0] = codsR[j + 0] - ((codsR[j + 0] - codsR[j + 2]) * ((DistrbtdBrs + 1.0) / (A + 1)));
                            pt[1] = codsR[j + 1] - ((codsR[j + 1] - codsR[j + 3]) * ((DistrbtdBrs + 1.0) / (A + 1)));
                            pt[2] = 0;
                            AcadInsertBlkYZ = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(pt, MainBarColBlkName, 1, 1, 1, 0.0);
                        }
                    }
                    else
                    {
                        for (DistrbtdBrs = 0; DistrbtdBrs <= A - 1; DistrbtdBrs++)
                        {
                            // Same spacing rule applied to the second edge, from vertex j+2 toward
                            // vertex j+4.
                            pt[0] = codsR[j + 2] - ((codsR[j + 2] - codsR[j + 4]) * ((DistrbtdBrs + 1.0) / (A + 1)));
                            pt[1] = codsR[j + 3] - ((codsR[j + 3] - codsR[j + 5]) * ((DistrbtdBrs + 1.0) / (A + 1)));
                            pt[2] = 0;
                            AcadInsertBlkYZ = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(pt, MainBarColBlkName, 1, 1, 1, 0.0);
                        }
                    }
                }
                else
                {
                    // With Side false the longer edge is used: the first edge when it is longer,
                    // otherwise the second.
                    if (lenX > lenY)
                    {
                        for (DistrbtdBrs = 0; DistrbtdBrs <= A - 1; DistrbtdBrs++)
                        {
                            pt[0] = codsR[j + 0] - ((codsR[j + 0] - codsR[j + 2]) * ((DistrbtdBrs + 1.0) / (A + 1)));
                            pt[1] = codsR[j + 1] - ((codsR[j + 1] - codsR[j + 3]) * ((DistrbtdBrs + 1.0) / (A + 1)));
                            pt[2] = 0;
                            AcadInsertBlkYZ = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(pt, MainBarColBlkName, 1, 1, 1, 0.0);
                        }
                    }
                    else
                    {
                        for (DistrbtdBrs = 0; DistrbtdBrs <= A - 1; DistrbtdBrs++)
                        {
                            pt[0] = codsR[j + 2] - ((codsR[j + 2] - codsR[j + 4]) * ((DistrbtdBrs + 1.0) / (A + 1)));
                            pt[1] = codsR[j + 3] - ((codsR[j + 3] - codsR[j + 5]) * ((DistrbtdBrs + 1.0) / (A + 1)));
                            pt[2] = 0;
                            AcadInsertBlkYZ = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(pt, MainBarColBlkName, 1, 1, 1, 0.0);
                        }
                    }
                }
                j += 4;
            }
        }
        public static void SetBarsOnCorners(double[] CoordsMainBarPL, string MainBarColBlkName, ref int fittedBars)
        {
            // Inserts one bar block at every vertex of the given coordinates; the count reported
            // is fixed at four, matching a four-vertex outline, and on failure the count is left
            // unchanged.
            try
            {
                int j = 0;
                double[] pt = new double[3];
                AcadBlockReference AcadInsertBlkYZ = null;
                // Steps two entries at a time because the array holds x,y pairs with no z.
                for (j = 0; j <= CoordsMainBarPL.Length - 1; j = j + 2)
                {
                    pt[0] = CoordsMainBarPL[j]; pt[1] = CoordsMainBarPL[j + 1]; pt[2] = 0;
                    // Corner bars are inserted rotated by π/2 (Atan(1)·4 is π), unlike edge bars,
                    // which are inserted with no rotation.
                    AcadInsertBlkYZ = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(pt, MainBarColBlkName, 1, 1, 1, System.Math.Atan(1) * 4 / 2);
                }
                fittedBars = 4;
                return;
            }
            catch { }
        }
    }
}
