/*
 * Draws a beam's top or bottom longitudinal bars as AutoCAD geometry for 2D reports, or records
 * their shapes for bar bending schedules. DistributeBeamBarsBottomAndTop2D walks the beam's final
 * detailing rows and parses each bar string into a count and a diameter. It splits the count into
 * rows of at most as many bars as fit across the width, then hands each row to
 * SetFittableBarsPerRow. That method fills the caller's captured arrays, which CAD2D mode then
 * passes to InsertCSBars. The block helpers delete and recreate named blocks in the active
 * drawing, so a repeated name replaces the earlier geometry.
 */
using System;
using System.Windows.Forms;

using static MelnoNix.BuildingDBase;
using TerrainLib;

using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;

using static GARDENIA.UnitSystems;

using RCDesigner;

namespace MelnoNix
{
    //Methods to design 2D Sections of specified beam
    public partial class AutoCADUtil
    {
        #region BeamBarDistribution
        //Distribute Bottom Bars per specified number of bars in a row by Span wise
        public static void DistributeBeamBarsBottomAndTop2D(bool flagBottom, double Width, double Height, double Level, ref AcadEntity[] MainBarsCaptured, ref AcadEntity[] MainBarsCapturedCS, double CoverMain, double MainBarDia, double StirrupBarDia, AECLine BeamPath, double SF, BEAMRow drBeam, double[] SP, double[] UCS, double hookAngle, double AnchorL, BeamFinalDetailingRow drFinal, ReportMode reportMode)
         {
            try
            {
                // Only the first row of each options table is read; an empty table throws here and
                // the outer catch ends the whole method silently.
                DBOptions.BeamSpecRow drspec = (DBOptions.BeamSpecRow)ProESTMDI.ME.dsReBarOptions.BeamSpec.Rows[0];
                DBOptions.GeneralRow drGen = (DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];
                int lineWtMainBar = 15; //Reinfbar line weight
                int r = 0;
                int h = 0, i = 0, j = 0;
                double[] Origin = new double[3];
                Origin[0] = 0;
                Origin[1] = 0;
                Origin[2] = 0;
                double[] q1 = new double[3];
                double[] q2 = new double[3];
                double SPx = SP[0];
                int FittableBars;
                double Chainage;
                double capChain = 0;
                // flagSec stays true until a matching section pair is found, so NXF is computed
                // from the row-count ratio only up to that point.
                bool flagSec=true;
                int NXF = 0;
                string MainBarBeamBlkName = "",MainBarBeamBlkNameCS = "";
                AcadBlock MainBarBeamBlk=null;
                AcadBlock MainBarBeamBlkCS=null;
                double[] BlockMainBarCoords=null;
                double BarSpaceX;
                AcadEntity[] MainBarsGenerated = null;
                AcadEntity[] MainBarsGeneratedCS = null;

                // The foreach below keeps enumerating this array even though drfds is reassigned
                // inside the loop, because foreach evaluates its collection once.
                BeamFinalDetailingRow[] drfds = drBeam.GetBeamFinalDetailingRows();
                BeamFinalDetailingRow[] drfds1;
                foreach (BeamFinalDetailingRow drfdRow in drfds)
                {
                    BeamFinalDetailingRow drfd = drfdRow;
                    FDRow drSec=ProESTMDI.ME.dsbuildingDBase.FD.FindByID(drfd.FID);
                    BeamFinalDetailingRow drfd11 = null;
                    try
                    {
                         drfds1 = (BeamFinalDetailingRow[])ProESTMDI.ME.dsbuildingDBase.BeamFinalDetailing.Select("BMID='" + drfd.BMID + "'");
                         // drfds1 holds every row of this BMID and drfds every row with the same
                         // BN and FID; their length ratio picks a neighbouring row. For example, 6
                         // rows against 3 gives NXF = 2, so drfd11 = drfds[2] and drfddd =
                         // drfds[3].
                         drfds = (BeamFinalDetailingRow[])ProESTMDI.ME.dsbuildingDBase.BeamFinalDetailing.Select("BN='" + drfd.BN + "' AND FID='" + drSec.ID + "'");
                        if (flagSec)
                        {
                            NXF = drfds.Length / drfds1.Length;
                        }
                        // While NXF still equals the ratio, the row before the midpoint is
                        // compared; otherwise index NXF + 1 is used, and an index outside drfds
                        // throws and is swallowed below, leaving drfd as the loop's own row.
                        if (NXF == (drfds.Length / drfds1.Length))
                        {
                            drfd11 = drfds[drfds.Length / NXF - 1];
                        }
                        else drfd11 = drfds[NXF + 1];
                        // When the neighbour sits at the same section position, the later row
                        // replaces drfd if either its top or bottom area is not smaller. Its
                        // position becomes the chainage offset for the rows that follow, and NXF
                        // moves on by the BMID row count.
                        if (drfd11.Sec == drfd.Sec)
                        {
                            BeamFinalDetailingRow drfddd = drfds[drfds.Length / NXF];
                            if (drfddd.TA >= drfd.TA || drfddd.BA >= drfd.BA)
                            {
                                drfd = drfddd;
                            }

                            capChain = drfd11.Sec;
                            flagSec = false;
                            NXF = NXF + drfds1.Length;
                        }
                    }
                    catch { }
                    
                    // Once an offset exists, rows at section 0 are skipped so the start of the
                    // next part is not drawn twice.
                    if (capChain != 0 && drfd.Sec == 0 ) continue;

                    Chainage = capChain + drfd.Sec;
                    string Thick = drfd.TR;
                    string Bbot = drfd.BR;
                    // The start point is shifted along X by the chainage, scaled by 1/1000 and SF
                    // like the other lengths here; SP is the caller's array, so the shift is
                    // visible after return.
                    SP[0] = SPx + Chainage / 1000 * SF;

                    // The bar strings are split on '#' and '-', with empty pieces removed: the
                    // first token is the bar count and the second the diameter, e.g. "3#16" gives
                    // 3 bars of 16 / 1000 * SF.
                    string[] s = drfd.TR.Split(new char[] { '#', '-' }, StringSplitOptions.RemoveEmptyEntries); ;
                    int TopBars = Convert.ToInt32(s[0]); //Top Steel
                    string[] s1 = drfd.BR.Split(new char[] { '#', '-' }, StringSplitOptions.RemoveEmptyEntries); ;
                    int BottomBars = Convert.ToInt32(s1[0]);
                    int c = 0;

                    // If the diameter token is missing or unparsable, the catch leaves MainBarDia
                    // at its previous value, but c has already been set to the count.
                    try
                    {
                        if (flagBottom)
                        {
                            c = BottomBars;
                                MainBarDia = Convert.ToDouble(s1[1])/1000*SF;
                        }
                        else
                        {
                            c = TopBars;
                                MainBarDia = Convert.ToDouble(s[1]) / 1000 * SF;
                        }
                       
                    }
                    catch { }
                    // The clear gap between bars is the larger of the bar diameter and the scaled
                    // maximum aggregate size.
                    double MxAgg = drGen.MxAgg;
                    if (MainBarDia > MxAgg / 1000 * SF)
                    {
                        BarSpaceX = MainBarDia;
                    }
                    else BarSpaceX = MxAgg / 1000 * SF;

                    // Block state is reset per detailing row so each section builds its own blocks
                    // and coordinates.
                    BlockMainBarCoords = null;
                    MainBarBeamBlk = null;
                    MainBarBeamBlkCS = null;
                    double SWi = drBeam.StaringSupprotWidth * SF;
                    double Swj = drBeam.EndingSupprotWidth * SF;
                    // Spv is the minimum vertical spacing between bar rows, scaled by 1/1000 here
                    // and by SF inside SetFittableBarsPerRow.
                    double Spv = drspec.SpVMin / 1000.0;
                    double[] q11 = new double[3];
                    double[] q22 = new double[3];
                    // Counts how many bars fit across the clear width inside cover and stirrups:
                    // e.g. width 300, cover 25, stirrup 8, bar 16 and gap 20 give (300 - 66) / 36
                    // = 6.5, truncated to 6, plus 1 for the first bar, so 7.
                    FittableBars = (int)((Width - 2 * (CoverMain + StirrupBarDia)) / (MainBarDia + BarSpaceX)) + 1;
                    if (flagBottom)
                    {
                        // Block names encode beam ID, diameter in unscaled units, the LT - LF
                        // difference and path length, with a _B or _T suffix; the CS name differs
                        // only by its prefix. Thick is switched to the bottom string only for
                        // bottom bars.
                        MainBarBeamBlkName = "Bm_BID_" + drBeam.ID + "_" + MainBarDia * Math.Pow(10, 3) / SF + "D@" + Math.Round(drBeam.LT - drBeam.LF, 2).ToString() + "@" + Math.Round(BeamPath.Length / SF, 3) + "_B";
                        MainBarBeamBlkNameCS = "BmCS_BID_" + drBeam.ID + "_" + MainBarDia * Math.Pow(10, 3) / SF + "D@" + Math.Round(drBeam.LT - drBeam.LF, 2).ToString() + "@" + Math.Round(BeamPath.Length / SF, 3) + "_B";
                        r = BottomBars;
                        Thick = Bbot;
                    }
                    else
                    {
                        MainBarBeamBlkName = "Bm_BID_" + drBeam.ID + "_" + MainBarDia * Math.Pow(10, 3) / SF + "D@" + Math.Round(drBeam.LT - drBeam.LF, 2).ToString() + "@" + Math.Round(BeamPath.Length / SF, 3) + "_T";
                        MainBarBeamBlkNameCS = "BmCS_BID_" + drBeam.ID + "_" + MainBarDia * Math.Pow(10, 3) / SF + "D@" + Math.Round(drBeam.LT - drBeam.LF, 2).ToString() + "@" + Math.Round(BeamPath.Length / SF, 3) + "_T";
                        r = TopBars;
                    }

                    MainBarsGenerated = null;
                    MainBarsGeneratedCS = null;

                    int o;
                    h = 0;
                    i = 0;

                    // Splits the bar count into rows: with 10 bars and 7 fittable, row 0 gets 7
                    // and row 1 gets 3. h is the row index and moves each row up or down by the
                    // vertical spacing.
                    while (r > 0)
                    {
                        if (r <= FittableBars)
                        {
                            o = r;
                        }
                        else
                        {
                            o = FittableBars;
                        }
                        // h and i are passed as the callee's ref i and ref j, so the row index is
                        // read there and j's final loop value is written back into i.
                        SetFittableBarsPerRow(flagBottom, Width, Height, ref MainBarsCaptured, ref MainBarsCapturedCS, CoverMain, MainBarDia, StirrupBarDia, BeamPath, SF, drBeam, lineWtMainBar, FittableBars, ref h, ref i, Origin, q1, q2, Chainage, ref MainBarBeamBlk, ref MainBarBeamBlkCS, MainBarBeamBlkName, MainBarBeamBlkNameCS, ref BlockMainBarCoords, SWi, Swj, Spv, o, q11, q22, ref MainBarsGenerated, ref MainBarsGeneratedCS, reportMode, c);
                        try
                        {
                            // Cross-section bars are inserted only in CAD2D mode, after the row's
                            // captured arrays have been filled; failures there are ignored so
                            // later rows still run.
                            if (reportMode == ReportMode.CAD2D)
                            {
                                InsertCSBars(ref MainBarsCaptured, ref MainBarsCapturedCS, Origin, SP, CoverMain, MainBarDia, StirrupBarDia, Width, drBeam.LF, BeamPath.Length, Height, SF, Thick, flagBottom, h, UCS, AnchorL, hookAngle,drFinal,Chainage);
                            }
                        }
                        catch { }
                        r = r - o;
                        h = h + 1;
                    }
                }
            }
            catch { }
         }

        /// <summary>
        /// Places one row of main bars: computes its end points, builds or records the bar shape,
        /// then either draws it and its cross-section circles or writes a bar bending schedule
        /// entry. p1 and p2 are overwritten and copied into q1 and q2.
        /// </summary>
        private static void SetFittableBarsPerRow(bool flagBottom, double Width, double Height, ref AcadEntity[] MainBarsCaptured, ref AcadEntity[] MainBarsCapturedCS, double CoverMain, double MainBarDia, double StirrupBarDia, AECLine BeamPath, double SF, BEAMRow drBeam, int lineWtMainBar, int FittableBars, ref int i, ref int j, double[] Origin, double[] q1, double[] q2, double Chainage, ref AcadBlock MainBarBeamBlk, ref AcadBlock MainBarBeamBlkCS, string MainBarBeamBlkName, string MainBarBeamBlkNameCS, ref double[] BlockMainBarCoords, double LtSupportWidth, double RtSupportWidth, double BeamBarSpacingMinV, int NrOfBarsInRow, double[] p1, double[] p2, ref AcadEntity[] MainBarsGenerated, ref AcadEntity[] MainBarsGeneratedCS, ReportMode reportMode, int Numbers)
        {
            string BlkName = "";
            // Coordinates are relative to a section centred on the origin: the first bar centre
            // sits cover, stirrup and half a bar in from the left face, and p2 mirrors it on the
            // right.
            p1[0] = -Width / 2 + CoverMain + StirrupBarDia + MainBarDia / 2;
            if (flagBottom)
            {
                // Each further row i moves up from the bottom face, or down from the top face, by
                // BeamBarSpacingMinV * SF.
                p1[1] = -Height / 2 + CoverMain + StirrupBarDia + MainBarDia / 2 + BeamBarSpacingMinV * SF * i;
            }
            else p1[1] = Height / 2 - CoverMain - StirrupBarDia - MainBarDia / 2 - BeamBarSpacingMinV * SF * i;
            p1[2] = 0;

            p2[0] = Width / 2 - CoverMain - StirrupBarDia - MainBarDia / 2;
            if (flagBottom)
            {
                p2[1] = -Height / 2 + CoverMain + StirrupBarDia + MainBarDia / 2 + BeamBarSpacingMinV * SF * i;
            }
            else p2[1] = Height / 2 - CoverMain - StirrupBarDia - MainBarDia / 2 - BeamBarSpacingMinV * SF * i;
            p2[2] = 0;

            // BBS mode acts only at chainage 0, so schedule entries come from the first section;
            // other modes and chainages leave the captured arrays untouched.
            if (reportMode == ReportMode.CAD2D || (reportMode == ReportMode.BBS && Chainage == 0))
            {
                // The caller's captured arrays are replaced by new ones sized to this row's bar
                // count.
                MainBarsCaptured = new AcadEntity[NrOfBarsInRow];
                MainBarsCapturedCS = new AcadEntity[NrOfBarsInRow];


                if (flagBottom)
                {
                    // Support widths are reduced by the cover before computing the bar outline
                    // along the beam; BlkName may be set by this call and is used later for the
                    // schedule shape.
                    GetBlockCoords_MainBeamBars2D(SF, ref BlockMainBarCoords, BeamPath, true, LtSupportWidth - CoverMain, RtSupportWidth - CoverMain, CoverMain, MainBarDia, drBeam, ref BlkName);

                    if (reportMode == ReportMode.CAD2D)
                    {
                        CreateBlockForMainRebar2DBeam(ref MainBarBeamBlk, Origin, MainBarBeamBlkName, BlockMainBarCoords, lineWtMainBar);
                        CreateBlockForMainRebar2DColumn(ref MainBarBeamBlkCS, Origin, MainBarBeamBlkNameCS, Origin, MainBarDia);
                    }
                    else
                    {
                        // In BBS mode the outline is stored under the block name, replacing any
                        // earlier entry with the same name.
                        if (AutoCADUtil.htBlockMainCoordinates.Contains(MainBarBeamBlkName) == false)
                            AutoCADUtil.htBlockMainCoordinates.Add(MainBarBeamBlkName, BlockMainBarCoords);
                        else
                            AutoCADUtil.htBlockMainCoordinates[MainBarBeamBlkName] = BlockMainBarCoords;
                    }
                }
                else
                {
                    GetBlockCoords_MainBeamBars2D(SF, ref BlockMainBarCoords, BeamPath, false, LtSupportWidth - CoverMain, RtSupportWidth - CoverMain, CoverMain, MainBarDia, drBeam, ref BlkName);
                    if (reportMode == ReportMode.CAD2D)
                    {
                        CreateBlockForMainRebar2DBeam(ref MainBarBeamBlk, Origin, MainBarBeamBlkName, BlockMainBarCoords, lineWtMainBar);
                        CreateBlockForMainRebar2DColumn(ref MainBarBeamBlkCS, Origin, MainBarBeamBlkNameCS, Origin, MainBarDia);
                    }
                    else
                    {
                        if (AutoCADUtil.htBlockMainCoordinates.Contains(MainBarBeamBlkName) == false)
                            AutoCADUtil.htBlockMainCoordinates.Add(MainBarBeamBlkName, BlockMainBarCoords);
                        else
                            AutoCADUtil.htBlockMainCoordinates[MainBarBeamBlkName] = BlockMainBarCoords;
                    }
                }
                q1[0] = p1[0];
                q1[1] = p1[1];
                q2[0] = p2[0];
                q2[1] = p2[1];
                if (reportMode == ReportMode.CAD2D)
                {
                    // Inserts the longitudinal bar block once per bar along the row; only the
                    // first reference is rotated onto the beam path and exploded to produce a
                    // single polyline in model space.
                    InsertRebarBetweenGivenPoints(p1, p2, NrOfBarsInRow, MainBarBeamBlkName, lineWtMainBar, ref MainBarsGenerated, 0);
                    AcadEntity objBarTolineConnectEnt = null;
                    for (int k = 0; k <= 0; k++)
                    {
                        objBarTolineConnectEnt = (AcadEntity)MainBarsGenerated[k];
                        if (objBarTolineConnectEnt != null)
                        {
                            RotateObjAbtXYZAxes2D(ref objBarTolineConnectEnt, BeamPath);
                        }
                    }

                    AcadBlockReferenceClass objBr;
                    objBr = (AcadBlockReferenceClass)objBarTolineConnectEnt;
                    object[] obj;
                    // The first exploded object is taken as the bar's 3D polyline and flattened
                    // into an LWPolyline.
                    obj = (object[])objBr.Explode();

                    Acad3DPolyline objPoly = (Acad3DPolyline)obj[0];
                    double[] cord = null;
                    Convert3DPolyTo2DPoly(objPoly, ref cord);
                    AcadLWPolyline TrBar = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(cord);
                    // Top bars get rounded corners: the polyline is copied, each interior vertex
                    // is rounded on the copy, and the sharp original is deleted. Coordinates come
                    // in x,y pairs, so the loop covers vertex count minus one.
                    if (!flagBottom)
                    {
                        AcadLWPolyline objPl = (AcadLWPolyline)TrBar.Copy();
                        int Xc = 1;

                        double[] Vertices = (double[])objPl.Coordinates;
                        for (int k = 1; k <= Vertices.Length / 2 - 1; k++)
                        {
                            RoundVertices(TrBar, MainBarDia, k, ref Xc, ref objPl);
                        }
                        TrBar.Delete();
                    }
                    // The exploded pieces and every inserted longitudinal block reference are
                    // deleted, leaving only the flattened or rounded polyline.
                    foreach (Acad3DPolyline po in obj)
                    {
                        po.Delete();
                    }
                    foreach (AcadEntity en in MainBarsGenerated)
                    {
                        en.Delete();
                    }
                    // Cross-section blocks are inserted at the same row points and paired by index
                    // with the generated entities.
                    InsertRebarBetweenGivenPoints(p1, p2, NrOfBarsInRow, MainBarBeamBlkNameCS, lineWtMainBar, ref MainBarsGeneratedCS, 0);
                    for (j = 0; j < NrOfBarsInRow; j++)
                    {
                        int k = 0;
                        // With k at 0, the index reduces to j.
                        MainBarsCaptured[FittableBars * k + j] = MainBarsGenerated[j];
                        MainBarsCapturedCS[FittableBars * k + j] = MainBarsGeneratedCS[j];
                    }
                }
                else
                {
                    // For the schedule, top bars keep the shape name returned by
                    // GetBlockCoords_MainBeamBars2D and fall back to "Straight" when it is empty;
                    // bottom bars are always "Straight".
                    if (reportMode == ReportMode.BBS)
                    {
                        string Loc = "";
                        if (flagBottom)
                        {
                            Loc = "Bottom";
                            BlkName = "Straight";
                        }
                        else
                        {
                            Loc = "Top";
                        }
                        if (BlkName == "")
                        {
                            BlkName = "Straight";
                        }
                        // The diameter is converted back to unscaled units on the local copy only.
                        MainBarDia = MainBarDia / SF * 1000;
                        RotateObjAbtXYZAxes2D(ref BlockMainBarCoords, true);
                        BlockMainBarCoords = MathFunctions.Convert3Dto2DCoordinates(BlockMainBarCoords);
                        // The shear design row is the first match for this beam's BID and FID.
                        // Numbers is the face's total bar count from the detailing string, not
                        // this row's count.
                        BeamShearDesignResultsRow drBBS = (BeamShearDesignResultsRow)ProESTMDI.ME.dsbuildingDBase.BeamShearDesignResults.Select("BID=" + drBeam.ID + "AND FID=" + drBeam.FID)[0];
                        BarBendingScheduleOutputs.BBSBeams(drBeam.FDRow.FN, drBeam.BN, drBBS.BMID.ToString(),Loc+" "+BlkName,MainBarDia,Numbers, BlockMainBarCoords, "L=", "B=", "D=", 1);
                    }
                }
            }
        }

        //Method InserRebarBetweenTwoPoints   
        //Insert Reinforcement Bar within given two points based on No of Bars
        public static void InsertRebarBetweenGivenPoints(double[] p1, double[] p2, int Nr, string BlockNameMainBar, int lineWtMainBar, ref AcadEntity[] retMainBars, double RotationAngle)
        {
            int i = 0;
            double[] pt = new double[3];
            AcadBlockReference acadInsertedBlock;
            //Returned array of AcadEntity will onlybe Block only. AcadEntity8 is superclass of 
            //AcadBlockReference, AcadArc, AcadCircle, AcadEllipse, ...
            AcadEntity[] OutRetMainBars = new AcadEntity[Nr];
            // The previous array is copied into a new one of length Nr, truncated or padded with
            // nulls, before the inserted references overwrite it.
            if (retMainBars != null)
                Array.Copy(retMainBars, OutRetMainBars, Math.Min(retMainBars.Length, OutRetMainBars.Length));
            retMainBars = OutRetMainBars;
            // Bars are spaced evenly from p1 to p2, both ends included: p1.x = -100, p2.x = 100
            // and Nr = 3 give -100, 0 and 100. Nr = 0 inserts nothing.
            if (Nr != 1)
            {
                for (i = 0; i <= Nr - 1; i++)
                {
                    pt[0] = p1[0] - ((p1[0] - p2[0]) * i / (Nr - 1));
                    pt[1] = p1[1] - ((p1[1] - p2[1]) * i / (Nr - 1));
                    pt[2] = 0;
                    acadInsertedBlock = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(pt, BlockNameMainBar, 1, 1, 1, RotationAngle, System.Reflection.Missing.Value);
                    retMainBars[i] = acadInsertedBlock;
                }
            }
            else
            {
                // A single bar is placed at the midpoint, and only this branch sets the
                // lineweight.
                pt[0] = p1[0] - ((p1[0] - p2[0]) * 0.5);
                pt[1] = p1[1] - ((p1[1] - p2[1]) * 0.5);
                pt[2] = 0;
                acadInsertedBlock = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(pt, BlockNameMainBar, 1, 1, 1, RotationAngle, System.Reflection.Missing.Value);
                acadInsertedBlock.Lineweight = (ACAD_LWEIGHT)lineWtMainBar;
                retMainBars[i] = acadInsertedBlock;
            }
        }

        //Method to Create block for bar on 2D Beam sections.
        public static void CreateBlockForMainRebar2DBeam(ref AcadBlock ReturnBlock, double[] InsertPt, string BlkName, double[] RebarCoords, int lineWt)
        {
            try
            {
                //Delete same block if exists
                try
                {
                    // Deleting an existing block of the same name first lets Blocks.Add reuse the
                    // name; a missing block throws and is ignored.
                    Program.objACAD.ActiveDocument.Blocks.Item(BlkName).Delete();
                }
                catch
                {
                }
                ReturnBlock = Program.objACAD.ActiveDocument.Blocks.Add(InsertPt, BlkName);

                // The block holds one 3D polyline through the given coordinates, placed relative
                // to the insertion point; failures are logged rather than rethrown.
                Acad3DPolyline objline= ReturnBlock.Add3DPoly(RebarCoords);
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString()
                + ", Time : " + DateTime.Now);
            }
        }

        //Method to Create block for bar
        public static void CreateBlockForMainRebar2DColumn(ref AcadBlock ReturnBlock, double[] InsertPt, string BlkName, double[] RebarCoords, double BarDia)
        {
            try
            {
                AcadCircle[] objcircle = new AcadCircle[1];

                //Delete same block if exists
                try
                {
                    Program.objACAD.ActiveDocument.Blocks.Item(BlkName).Delete();
                }
                catch
                {
                }
                ReturnBlock = Program.objACAD.ActiveDocument.Blocks.Add(InsertPt, BlkName);

                // A circle of half the bar diameter becomes a region, so the block holds a filled
                // disc, and the temporary circle is deleted.
                objcircle[0] = Program.objACAD.ActiveDocument.Blocks.Item(BlkName).AddCircle(RebarCoords, BarDia / 2);
                Object obj = Program.objACAD.ActiveDocument.Blocks.Item(BlkName).AddRegion(objcircle);
                objcircle[0].Delete();
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString()
                + ", Time : " + DateTime.Now);
            }
        }
        #endregion

    }
}
