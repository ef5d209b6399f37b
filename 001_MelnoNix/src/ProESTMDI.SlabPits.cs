/*
 * Finds the slab pits on a floor row from the beams that cross a slab, designs them, and can split
 * a pit again where another beam runs through it. GetSlabPits builds offset beam chains and groups
 * them by direction. It scans each near-90° chain with GetCorossingBeams for beams of other
 * directions, then scans along those crossings for two near-90° chains, and passes the four lines
 * to AddRightBlockPit. It then renumbers and designs every slab pit row of the floor. Data access
 * goes through the shared datasets ME.dsbuildingDBase and ME.dsReBarOptions, reading settings from
 * the first row of each options table.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using TerrainLib;

namespace MelnoNix
{
    public partial class ProESTMDI : Form
    {
        #region Slab

        /// <summary>
        /// Collects the active beam chains that cut SlabR, finds pits by scanning across them, then
        /// renumbers every slab pit row of drFD and runs the design steps on each. Failures in
        /// either scanning phase are logged and end that phase; pits added before the failure are
        /// kept.
        /// </summary>
        protected internal static void GetSlabPits(BuildingDBase.FDRow drFD, BuildingDBase.SLABRow SlabR)
        {

            // there for some constants
            DBOptions.SlabSpecRow SLabSpecRow = ME.dsReBarOptions.SlabSpec[0];
            // ScanRadius is the sideways offset of each scan line from a chain's centre line.
            // Crossings closer together than MinShortSpan are passed over when the far side of a
            // pit is chosen.
            double ScanRadius = SLabSpecRow.ScanRadius;
            double MinShortSpan = SLabSpecRow.MinShortSpan;
            // SPNameIndex stays 1 here. hs_Lines_SlabPits and Beams_SlabPits are shared by ref
            // across every AddRightBlockPit call of this run.
            int SPNameIndex = 1;
            Hashtable hs_Lines_SlabPits = new Hashtable();
            ArrayList Beams_SlabPits = new ArrayList();
            List<BuildingDBase.LINERow> lineRows_ExtendLines = new List<BuildingDBase.LINERow>();

            DBOptions.SlabSpecRow SlabSpecR = ME.dsReBarOptions.SlabSpec[0];
            double minRF = (SlabSpecR.MinRF / 100.0) * 1000;
            DBOptions.GeneralRow GenR = ME.dsReBarOptions.General[0];

            // StLines holds one whole chain, FirstBeam to LastBeam, per near-90° beam. StLines_R
            // holds the near-90° beams and StLines_L every other direction, each entry running
            // from that beam's start to its chain's last end.
            List<BeamRowExt> StLines = new List<BeamRowExt>();
            List<BeamRowExt> StLines_R = new List<BeamRowExt>();
            List<BeamRowExt> StLines_L = new List<BeamRowExt>();


            //Get all beam lines
            List<BuildingDBase.BEAMRow> BMs = new List<BuildingDBase.BEAMRow>();
            BMs.AddRange(drFD.GetBEAMRows());

            int BMsCount = BMs.Count;
            // The sort fixes the order in which beams enter the three lists, and so the order of
            // the crossings found later.
            BMs.Sort(BuildingDBase.BEAMRow.SortByStartPoint);


            // Both tables are keyed by slab ID and filled on the first qualifying beam. With one
            // SlabR per call, each holds at most one entry.
            Hashtable beamSpacing = new Hashtable();
            Hashtable htSlabRows = new Hashtable();


            BuildingDBase.LINERow LineR = null;
            BuildingDBase.BEAMRow NextBm = null;
            BuildingDBase.BEAMRow bmRow1 = null;
            double angleBW = 0.0;

            try
            {
                for (int i = 0; i < BMsCount; i++)
                {
                    if (BMs[i].ACT == true)
                    {
                        // The LINE row found by the beam's RID supplies D1, the line direction in
                        // radians, used for the angle group and the support offsets.
                        LineR = ME.dsbuildingDBase.LINE.FindByID(BMs[i].RID);

                        bool iscut = CheckLineInSlabBoundary(LineR, SlabR);
                        if (iscut == true)
                        {

                            // The whole-degree angle picks the group below. For example, D1 = π/2
                            // gives 90 and goes to StLines_R, while 0, 180 or −90 go to StLines_L.
                            angleBW = Math.Round((LineR.D1) * (180.0 / Math.PI), 0);
                            BeamRowExt bmE = new BeamRowExt();

                            // bmE spans from this beam's start to its LastBeam's end, so a beam in
                            // the middle of a chain gives a shorter entry than the chain's first
                            // beam.
                            NextBm = BMs[i];
                            bmE.ID = NextBm.ID;
                            bmE.BN = NextBm.BN;
                            bmE.Breadth = NextBm.B;
                            bmE.LineID = NextBm.RID;
                            bmE.Angle = LineR.D1;

                            try
                            {

                                // A zero start width is only logged. The extreme start point then
                                // equals the start point.
                                bmE.StartSupportWidth = NextBm.StaringSupprotWidth ;

                                if (bmE.StartSupportWidth == 0)
                                {
                                    ErrorSystem.TraceService("Starting Support Width is Zero : " + NextBm.BN + ", Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
                                }
                            }
                            catch (Exception ex)
                            {
                                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
                            }
                            // The extreme start point is the start point moved back along the
                            // direction by the start support width. For example, start (2, 0),
                            // angle 0 and width 0.3 give (1.7, 0).
                            double[] Pt = (double[])NextBm.StartPoint.Clone();
                            bmE.StartPoint = (double[])Pt.Clone();
                            Pt[0] = bmE.StartPoint[0] - (Math.Cos(bmE.Angle) * bmE.StartSupportWidth);
                            Pt[1] = bmE.StartPoint[1] - (Math.Sin(bmE.Angle) * bmE.StartSupportWidth);
                            bmE.EtreamStPoint = (double[])Pt.Clone();

                            NextBm = NextBm.LastBeam;
                            Pt = (double[])NextBm.EndPoint.Clone();
                            bmE.EndPoint = (double[])Pt.Clone();

                            try
                            {
                                // The ending support width is read only when the last beam has no
                                // NextBeam. Otherwise bmE keeps whatever value it was created
                                // with, and the zero check below reports it.
                                if (NextBm.NextBeam == null)
                                {
                                    bmE.EndingSupportWidth = NextBm.EndingSupprotWidth;
                                }

                                if (bmE.EndingSupportWidth == 0)
                                {
                                    ErrorSystem.TraceService("Ending Support Width is Zero : " + NextBm.BN + ", Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
                                }
                            }
                            catch (Exception ex)
                            {
                                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
                            }

                            // The extreme end point is pushed forward along the direction by the
                            // ending width, mirroring the start side.
                            Pt[0] = bmE.EndPoint[0] + (Math.Cos(bmE.Angle) * bmE.EndingSupportWidth);
                            Pt[1] = bmE.EndPoint[1] + (Math.Sin(bmE.Angle) * bmE.EndingSupportWidth);
                            bmE.EtreamEdPoint = (double[])Pt.Clone();

                            bmE.SlabID = SlabR.ID;

                            if (!beamSpacing.ContainsKey(SlabR.ID))
                            {
                                double DefTop = GenR.GrdSteel;
                                // effD is the slab thickness LT − LF scaled by 1000, less the
                                // cover and half of SSBD. For example, 0.15, MinCover 20 and SSBD
                                // 10 give 150 − 25 = 125.
                                double effD = ((((SlabR.LT - SlabR.LF) * 1000.0)) - (SlabSpecR.MinCover + (SlabSpecR.SSBD / 2.0)));
                                double asMax = 1000.0;
                                double F = HTMLUtil.ptMin(DefTop, asMax, effD);
                                // ptMin's value is applied as a percentage of asMax × effD. With
                                // effD 125 and a value of 0.12, the result is 0.12 × 125000 / 100
                                // = 150.
                                double result = (((F * (asMax * effD) / 100.0)));
                                beamSpacing.Add(SlabR.ID, result);
                                htSlabRows.Add(SlabR.ID, SlabR);
                            }




                            // Near-90° beams (45 ≤ angle < 135) go to StLines_R, and the whole
                            // chain they belong to is also offered to StLines as a scan line.
                            if (angleBW >= 45 && angleBW < 135)
                            {
                                BeamRowExt exLine = new BeamRowExt();
                                bmRow1 = NextBm.FirstBeam;
                                exLine.ID = bmRow1.ID;
                                exLine.BN = bmRow1.BN;
                                // Breadth is raised to the first beam's B here and to the last
                                // beam's B below, so it keeps the larger of the values compared.
                                if (exLine.Breadth < bmRow1.B)
                                {
                                    exLine.Breadth = bmRow1.B;
                                }

                                // Contains uses BeamRowExt equality. Chains that still repeat are
                                // scanned once, because the scan loop below checks BN.
                                if (!StLines.Contains(exLine))
                                {
                                    exLine.Angle = LineR.D1;
                                    exLine.StartSupportWidth = bmRow1.StaringSupprotWidth;
                                    Pt = (double[])bmRow1.StartPoint.Clone();
                                    Pt[0] = Pt[0] - (Math.Cos(exLine.Angle) * exLine.StartSupportWidth);
                                    Pt[1] = Pt[1] - (Math.Sin(exLine.Angle) * exLine.StartSupportWidth);
                                    exLine.EtreamStPoint = (double[])Pt.Clone();

                                    bmRow1 = bmRow1.LastBeam;
                                    if (exLine.Breadth < bmRow1.B)
                                    {
                                        exLine.Breadth = bmRow1.B;
                                    }
                                    Pt = (double[])bmRow1.EndPoint.Clone();
                                    exLine.EndingSupportWidth = bmRow1.EndingSupprotWidth;
                                    Pt[0] = Pt[0] + (Math.Cos(exLine.Angle) * exLine.EndingSupportWidth);
                                    Pt[1] = Pt[1] + (Math.Sin(exLine.Angle) * exLine.EndingSupportWidth);
                                    exLine.EtreamEdPoint = (double[])Pt.Clone();

                                    StLines.Add(exLine);
                                }


                                StLines_R.Add(bmE);
                            }
                            else
                            {
                                StLines_L.Add(bmE);
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // An exception ends the collection loop. Beams gathered up to that point are still
                // scanned below.
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }

            // The sorted beam list is dropped and a full garbage collection is forced before the
            // scanning phase.
            BMs = null;
            GC.Collect();

            // arStLinesCrcsd records the BN of each scanned chain, so StLines entries sharing a BN
            // are scanned once.
            ArrayList arStLinesCrcsd = new ArrayList();
            BeamRowExt bmELine = null;
            int stLineslenght = StLines.Count;
            int stLines_Llenght = StLines_L.Count;
            int intcntIntBLines = 0;

            double[] ptStPoint = new double[3];
            double[] ptEdPoint = new double[3];

            // Getting Cross Beams and get pits to be crossed 

            try
            {
                // Each chain in StLines is scanned against the StLines_L beams. The crossings come
                // back ordered by distance from the chain's offset start.
                for (int i = 0; i < stLineslenght; i++)
                {

                    bmELine = StLines[i];
                    if (!arStLinesCrcsd.Contains(bmELine.BN))
                    {
                        ptStPoint = (double[])bmELine.EtreamStPoint.Clone();
                        ptEdPoint = (double[])bmELine.EtreamEdPoint.Clone();
                        arStLinesCrcsd.Add(bmELine.BN);
                        // Clones are passed because GetCorossingBeams moves SP and EP in place. A
                        // StartSupportWidth of 0 starts the scan at the extreme start point,
                        // shifted sideways by ScanRadius.
                        GetCorossingBeams(ScanRadius, bmELine.Angle, 0, StLines_L, stLines_Llenght, ptStPoint, ptEdPoint, out Hashtable htIntBLines, out ArrayList arIntBLines, out Hashtable htIntPoints);
                        intcntIntBLines = arIntBLines.Count;

                        List<BuildingDBase.LINERow> LinesToBeDivided = new List<BuildingDBase.LINERow>();

                        // A pit needs at least two crossings, a near one and a far one.
                        if (intcntIntBLines > 1)
                        {

                            // SLR is the crossing at rr, and NLR becomes the first later crossing
                            // at least MinShortSpan beyond it. For example, distances 0.0, 0.2,
                            // 3.5 and 7.0 with MinShortSpan 1.0 give SLR at 0.0 and NLR at 3.5,
                            // skipping 0.2, and the next pass pairs 3.5 with 7.0.
                            for (int rr = 0; rr < intcntIntBLines - 1; rr++)
                            {
                                BeamRowExt SLR = (BeamRowExt)htIntBLines[arIntBLines[rr]];
                                BeamRowExt NLR = (BeamRowExt)htIntBLines[arIntBLines[rr + 1]];

                                int diverFactor = 1;
                                bool TakenVariables = false;
                                do
                                {
                                    NLR = (BeamRowExt)htIntBLines[arIntBLines[rr + diverFactor]];

                                    if ((double)arIntBLines[rr + diverFactor] - (double)arIntBLines[rr] >= MinShortSpan)
                                    {
                                        TakenVariables = true;
                                    }
                                    else
                                    {

                                        diverFactor = diverFactor + 1;
                                        if (rr + diverFactor >= intcntIntBLines)
                                            break;
                                    }
                                } while (TakenVariables == false);

                                // If no later crossing is far enough away, this chain yields no
                                // more pits.
                                if (rr + diverFactor >= intcntIntBLines)
                                    break;

                                // nearPoint is SLR's crossing point, read before rr is moved
                                // forward.
                                double[] nearPoint = (double[])htIntPoints[arIntBLines[rr]];
                                if (diverFactor > 1)
                                {
                                    // Moving rr past the skipped crossings makes rr + 1 index
                                    // NLR's crossing, and the loop's next pass starts from NLR.
                                    rr = rr + diverFactor - 1;
                                }



                                // The second scan runs along NLR, from its crossing with this
                                // chain to NLR's extreme end, looking for near-90° beams.
                                double[] bigStartPoint = (double[])((double[])htIntPoints[arIntBLines[rr + 1]]).Clone();
                                double[] bigEndPoint = (double[])NLR.EtreamEdPoint.Clone();

                                // dist is the gap between SLR's and NLR's crossings. When it is
                                // not larger than ScanRadius, half of it becomes the sideways
                                // offset, so the offset never exceeds half that gap.
                                double dist = MathFunctions.GetDistTwoPts2D(bigStartPoint, (double[])nearPoint.Clone());

                                Hashtable htIntBLines_R;
                                ArrayList arIntBLines_R;
                                Hashtable htIntPoints_R;

                                //Checking For last beam 
                                if (ScanRadius < dist)
                                {
                                    // The start is pulled back along NLR by the chain's breadth
                                    // plus ScanRadius, so crossings at or just before the chain
                                    // itself can be found.
                                    GetCorossingBeams(ScanRadius, NLR.Angle, bmELine.Breadth + ScanRadius, StLines_R, StLines_R.Count, bigStartPoint, bigEndPoint, out htIntBLines_R, out arIntBLines_R, out htIntPoints_R);

                                }
                                else
                                {
                                    GetCorossingBeams(dist / 2.0, NLR.Angle, bmELine.Breadth + ScanRadius, StLines_R, StLines_R.Count, bigStartPoint, bigEndPoint, out htIntBLines_R, out arIntBLines_R, out htIntPoints_R);

                                }

                                arIntBLines_R.Sort();

                                int IntBlinecntR = arIntBLines_R.Count;
                                if (IntBlinecntR > 1)
                                {


                                    // SmallNextLine is the crossing nearest to the pulled-back
                                    // start along NLR.
                                    BeamRowExt SmallNextLine = (BeamRowExt)htIntBLines_R[arIntBLines_R[0]];
                                    BeamRowExt BigNxtLine = null;

                                    diverFactor = 1;
                                    TakenVariables = false;

                                    // The empty catch ends the search on any lookup failure and
                                    // leaves TakenVariables as it was.
                                    try
                                    {
                                        do
                                        {
                                            BigNxtLine = (BeamRowExt)htIntBLines_R[arIntBLines_R[diverFactor]];

                                            // The same MinShortSpan skip is applied to the
                                            // perpendicular crossings. It stops when the
                                            // perpendicular crossings run out, and the panel is
                                            // then skipped.
                                            if ((double)arIntBLines_R[diverFactor] - (double)arIntBLines_R[0] >= MinShortSpan)
                                            {
                                                TakenVariables = true;
                                            }
                                            else
                                            {

                                                diverFactor = diverFactor + 1;
                                                if (diverFactor >= IntBlinecntR)
                                                    break;
                                            }
                                        } while (TakenVariables == false);
                                    }
                                    catch
                                    {
                                    }

                                    if (TakenVariables == false)
                                        continue;



                                    // The four bounding lines are passed in this order: the near
                                    // and far near-90° beams found along NLR, NLR itself, and SLR.
                                    // The slab row and the reference steel value are taken from
                                    // the tables filled above.
                                    LinesToBeDivided = new List<BuildingDBase.LINERow>();
                                    LinesToBeDivided.Add(ME.dsbuildingDBase.LINE.FindByID(SmallNextLine.LineID));
                                    LinesToBeDivided.Add(ME.dsbuildingDBase.LINE.FindByID(NLR.LineID));
                                    LinesToBeDivided.Add(ME.dsbuildingDBase.LINE.FindByID(BigNxtLine.LineID));
                                    LinesToBeDivided.Add(ME.dsbuildingDBase.LINE.FindByID(SLR.LineID));
                                    AddRightBlockPit(drFD, SPNameIndex, ref hs_Lines_SlabPits, LinesToBeDivided, SlabSpecR, 0, 0, (BuildingDBase.SLABRow)htSlabRows[SlabR.ID], (double)beamSpacing[SlabR.ID], ref Beams_SlabPits);
                                }
                            }
                        }
                    }

                }
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }

            // Numbering restarts at 1 for every slab pit row of the floor, not only the ones added
            // in this call. The first row gets "01", the tenth "10" and the hundredth "100".
            int SlabPitNameVariable = 1;
            foreach (BuildingDBase.SlabPitsRow slabRow in drFD.GetSlabPitsRows())
            {


                // A TO D (X AND Y)  definitions 
                double[] Pts = slabRow.Coordinates;
                bool LaneXEqualsLany = false;

                // The flag is true when the first-minus-third entry of the coordinate array
                // exceeds the second-minus-last entry. The same flag is passed to each design step
                // below.
                if (Pts[0]- Pts[2] > Pts[1] - Pts[Pts.Length - 1])
                    LaneXEqualsLany = true;
                else
                    LaneXEqualsLany = false;

                slabRow.SPN = SlabPitNameVariable++.ToString("#00");

                // The design steps run in this fixed sequence on each row.
                GetCoeficients(slabRow, LaneXEqualsLany);
                GetLoads(slabRow);
                GetMoments(slabRow, LaneXEqualsLany);
                GetDesignSteel(slabRow, LaneXEqualsLany);
                GetDesignSpacing(slabRow, LaneXEqualsLany);
                GetFinalDetailing(slabRow, LaneXEqualsLany);

            }
        }

        /// <summary>
        /// Shifts the segment SP–EP and collects the beams of BHLines whose extreme segments it
        /// meets. Each result is keyed by its distance from the shifted start, rounded to 0.1. SP
        /// and EP are changed in place, so callers pass copies.
        /// </summary>
        private static void GetCorossingBeams(double ScanRadius, double Angle, double StartSupportWidth, List<BeamRowExt> BHLines, int HLlenght, double[] SP, double[] EP, out Hashtable htIntBLines, out ArrayList arIntBLines, out Hashtable htIntPoints)
        {

            // SP first moves back along Angle by StartSupportWidth. Then both ends shift by
            // ScanRadius toward Angle − π/2. For example, Angle π/2 and ScanRadius 0.3 move them
            // by (+0.3, 0), and Angle 0 moves them by (0, −0.3).
            SP[0] = SP[0] - (StartSupportWidth * Math.Cos(Angle));
            SP[1] = SP[1] - (StartSupportWidth * Math.Sin(Angle));
            SP[0] = SP[0] + (ScanRadius * Math.Cos(Angle - (Math.PI / 2.0)));
            SP[1] = SP[1] + (ScanRadius * Math.Sin(Angle - (Math.PI / 2.0)));
            EP[0] = EP[0] + (ScanRadius * Math.Cos(Angle - (Math.PI / 2.0)));
            EP[1] = EP[1] + (ScanRadius * Math.Sin(Angle - (Math.PI / 2.0)));

            htIntBLines = new Hashtable();
            htIntPoints = new Hashtable();
            arIntBLines = new ArrayList();
            double distBWPoints = 0;

            try
            {
                // Only the first HLlenght entries of BHLines are examined. Each is tested against
                // its extreme segment, support widths included.
                for (int j = 0; j < HLlenght; j++)
                {
                    BeamRowExt bmLine = BHLines[j];
                    double[] EndP = (double[])bmLine.EtreamEdPoint.Clone();
                    double[] StartP = (double[])bmLine.EtreamStPoint.Clone();

                    double[] intPoint = MathFunctions.GetIntersectPointTwoLines2D(SP, EP, StartP, EndP, false);

                    //Getting Intersect lines of left BH and smaller BH lines
                    if (intPoint != null)
                    {
                        // The distance is rounded by formatting to one decimal and parsing back
                        // with the current culture, so 3.46 becomes 3.5. That rounded value is
                        // both the key in the two tables and the entry in the list.
                        distBWPoints = MathFunctions.GetDistTwoPts2D(SP, intPoint);

                        // A later beam at the same rounded distance is dropped, so the first one
                        // in BHLines order wins.
                        if (!arIntBLines.Contains(Convert.ToDouble(distBWPoints.ToString("#0.0"))))
                        {
                            htIntBLines.Add(Convert.ToDouble(distBWPoints.ToString("#0.0")), bmLine);
                            htIntPoints.Add(Convert.ToDouble(distBWPoints.ToString("#0.0")), intPoint);
                            arIntBLines.Add(Convert.ToDouble(distBWPoints.ToString("#0.0")));
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // The crossings found before the exception are kept and still sorted.
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }

            // Ascending order puts the crossing nearest the shifted start first, which the
            // callers' index arithmetic relies on.
            arIntBLines.Sort();

        }

        /// <summary>
        /// Walks the chain from beamRow, by PreviousBeam when refAtStartPoint is true and by
        /// NextBeam otherwise. It looks for an active beam line of another direction on this floor
        /// whose start, or end when letOutLineSP is true, lies near the current line's start or
        /// end. A match is stored in NearestRightLine, which is left unchanged if nothing
        /// qualifies. A non-null value on entry stops the walk after the first beam.
        /// </summary>
        private static void FetchNearestLeftRightLines(BuildingDBase.FDRow FDRow, BuildingDBase.BEAMRow beamRow, ref BuildingDBase.LINERow NearestRightLine, bool refAtStartPoint, bool letOutLineSP)
        {
            try
            {
                BuildingDBase.BEAMRow checkBeamRow;
                BuildingDBase.BEAMRow beamRow1 = beamRow;
                bool checking = false;
                do
                {
                    BuildingDBase.LINERow checkingLineRow = ME.dsbuildingDBase.LINE.FindByID(beamRow1.RID);

                    // checkingDist is reset for each beam visited, so candidates are compared only
                    // within the current beam.
                    double refAngle = double.MaxValue;
                    double checkingDist = double.MaxValue;
                    double checkingStPDist = double.MaxValue;

                    // The filter drops lines whose D1 text matches the current line's. The check
                    // below also drops lines whose directions round to the same degrees at two
                    // decimals, for example 90.001 and 89.998 both giving 90.00.
                    DataRow[] lineRows = ME.dsbuildingDBase.LINE.Select("Cat='Beam' AND ACT=1 AND D1 <> '" + checkingLineRow.D1 + "'");

                    for (int i = 0; i < lineRows.Length; i++)
                    {

                        BuildingDBase.LINERow checkingRightLine = (BuildingDBase.LINERow)(object)lineRows[i];

                        // A line counts only if an active beam of this floor is built on it, and
                        // only the first such beam is checked for columns.
                        DataRow[] array = ME.dsbuildingDBase.BEAM.Select("Tbl='Line' AND ACT=1 AND RID='" + checkingRightLine.ID + "' AND FID='" + FDRow.ID + "'");
                        if (array.Length > 0)
                        {
                            checkBeamRow = (BuildingDBase.BEAMRow)array[0];

                            double checkingLineRowAngle = Math.Round(checkingLineRow.D1 * (180.0 / Math.PI), 2);
                            if (checkingRightLine != checkingLineRow && Math.Round(checkingRightLine.D1 * (180.0 / Math.PI), 2) != checkingLineRowAngle)
                            {
                                double[] array2 = new double[2];
                                // The reference point is the current line's start when walking by
                                // PreviousBeam, and its end otherwise.
                                if (refAtStartPoint)
                                {
                                    array2[0] = checkingLineRow.SX;
                                    array2[1] = checkingLineRow.SY;
                                }
                                else
                                {
                                    array2[0] = checkingLineRow.EX;
                                    array2[1] = checkingLineRow.EY;
                                }

                                if (!letOutLineSP)
                                {
                                    checkingStPDist = MathFunctions.GetDistTwoPts2D(array2, new double[2]
                                    {
                             checkingRightLine.SX,
                             checkingRightLine.SY
                                    });
                                }
                                else
                                {
                                    checkingStPDist = MathFunctions.GetDistTwoPts2D(array2, new double[2]
                                    {
                             checkingRightLine.EX,
                             checkingRightLine.EY
                                    });
                                }

                                // A candidate must be closer than every earlier one for this beam
                                // and must round to 0.5 or less at one decimal. For example, 0.54
                                // rounds to 0.5 and passes, while 0.56 gives 0.6 and fails.
                                if (checkingStPDist < checkingDist)
                                {
                                    checkingDist = checkingStPDist;
                                    if (Math.Round(checkingStPDist, 1) <= 0.5)
                                    {
                                        // At the chain's open end, with no neighbour in the walk
                                        // direction, one column on the candidate beam is enough;
                                        // elsewhere it needs both a start and an end column. A
                                        // later, closer candidate replaces an earlier choice.
                                        if ((refAtStartPoint ? beamRow1.PreviousBeam : beamRow1.NextBeam) == null && (checkBeamRow.EndColumn != null || checkBeamRow.StartColumn != null))
                                        {
                                            NearestRightLine = checkingRightLine;
                                        }
                                        else if (checkBeamRow.EndColumn != null && checkBeamRow.StartColumn != null)
                                        {
                                            NearestRightLine = checkingRightLine;
                                        }
                                    }
                                }
                            }
                        }
                    }

                    // If nothing was found and the chain continues in the walk direction, the next
                    // beam is examined. The walk ends at the chain's end or at the first beam that
                    // yields a line.
                    checking = false;
                    if (NearestRightLine == null && (refAtStartPoint ? beamRow1.PreviousBeam : beamRow1.NextBeam) != null)
                    {
                        beamRow1 = (refAtStartPoint ? beamRow1.PreviousBeam : beamRow1.NextBeam);
                        checking = true;
                    }
                } while (checking);
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        /// <summary>
        /// Finds the longest active beam line running through the pit and splits the pit along it.
        /// A line parallel to LINERowByLINE_SlabPits replaces LINERowByLINE_SlabPits1; a line
        /// parallel to LINERowByLINE_SlabPits2 replaces that line. The original row is renamed with
        /// an "x" and a new row takes the replaced side, so "03" becomes "03x" and "03xy". Both
        /// rows are then split again.
        /// </summary>
        private static void SplitSlabpitsBySecondaryBeamsInside(BuildingDBase.FDRow drFD, BuildingDBase.SlabPitsRow slabRow)
        {
            bool IsTrue = false;
            BuildingDBase.LINERow NextLineRow = null;
            BuildingDBase.SlabPitsRow newslabRow = null;

            IEnumerator enumerator = drFD.GetBEAMRows().GetEnumerator();
            while (enumerator.MoveNext())
            {
                BuildingDBase.BEAMRow beamRow = (BuildingDBase.BEAMRow)enumerator.Current;
                BuildingDBase.LINERow lineRow = ME.dsbuildingDBase.LINE.FindByID(beamRow.RID);
                if (beamRow.ACT && lineRow.ACT)
                {
                    double[] mp = new double[2]
                    {
                        lineRow.MidPoint[0],
                        lineRow.MidPoint[1]
                    };
                    IsTrue = MathFunctions.PointInsidePolygon(slabRow.Coordinates, mp, false);
                    // The midpoint-in-polygon test, together with excluding the pit's own V1, V2,
                    // H1 and H2 lines, keeps only lines running through the pit. The longest by L
                    // is kept, and the first one wins on ties.
                    if (IsTrue && (lineRow.ID != slabRow.V1 && lineRow.ID != slabRow.V2 && lineRow.ID != slabRow.H1 && lineRow.ID != slabRow.H2))
                    {
                        if (NextLineRow == null)
                        {
                            NextLineRow = lineRow;
                        }
                        else if (NextLineRow.L < lineRow.L)
                        {
                            NextLineRow = lineRow;
                        }
                    }
                }
            }

            if (NextLineRow != null)
            {
                BuildingDBase.LINERow hsLine = null;
                // Directions are compared in radians rounded to four decimals. If the inner line
                // matches neither boundary line, the pit is left as it is and nothing recurses.
                if (Math.Round(slabRow.LINERowByLINE_SlabPits.D1, 4) == Math.Round(NextLineRow.D1, 4))
                {
                    try
                    {
                        // hsLine keeps the replaced line so that the new pit can be bounded by it.
                        hsLine = slabRow.LINERowByLINE_SlabPits1;
                        slabRow.LINERowByLINE_SlabPits1 = NextLineRow;
                        slabRow.SPN = slabRow.SPN + "x";
                    }
                    catch
                    {
                    }

                    // ldst is the smaller of the two extents of the new pit's coordinates and wdst
                    // the larger. Extents 4 and 6 give a ratio of 1.5, while 3 and 9 give 3.0,
                    // which is capped at 2.0.
                    double ldst = 0.0;
                    double wdst = 0.0;
                    double[] ret = GetSlabPitCoordinateBy4Lines(drFD.ID.ToString(), NextLineRow, hsLine, slabRow.LINERowByLINE_SlabPits2, slabRow.LINERowByLINE_SlabPits3);

                    // Checking for Lx and Ly 
                    if (ret[0] - ret[2] < ret[1] - ret[ret.Length - 1])
                    {
                        ldst = ret[0] - ret[2];
                        wdst = ret[1] - ret[ret.Length - 1];
                    }
                    else
                    {
                        ldst = ret[1] - ret[ret.Length - 1];
                        wdst = ret[0] - ret[2];
                    }

                    double Ldashbyd = Math.Round(wdst / ldst, 2);
                    if (Ldashbyd > 2.0)
                    {
                        Ldashbyd = 2.0;
                    }


                    DBOptions.SlabSpecRow SlabSpecR = ME.dsReBarOptions.SlabSpec[0];
                    double minRF = (SlabSpecR.LbyDRatio);

                    double Ddb = SlabSpecR.LeastCount;
                    // The short span is scaled by 1000, divided by LbyDRatio, rounded up to a
                    // multiple of LeastCount and scaled back. For example, 4.3, 28 and 5 give
                    // 153.57 → 155 → 0.155, which is then clamped to SlabMinD..SlabMaxD.
                    double DefSlabDepth = (Math.Ceiling(((ldst * 1000.0) / minRF) / Ddb) * Ddb) / 1000.0;
                    DBOptions.GeometrySpecRow GenOptionsR = ME.dsReBarOptions.GeometrySpec[0];
                    if (DefSlabDepth < GenOptionsR.SlabMinD)
                    {
                        DefSlabDepth = GenOptionsR.SlabMinD;
                    }
                    else if (DefSlabDepth > GenOptionsR.SlabMaxD)
                    {
                        DefSlabDepth = GenOptionsR.SlabMaxD;
                    }

                    try
                    {
                        // The new row copies the original's design fields. It differs only in its
                        // four lines, spans, name, the level LT − DefSlabDepth, the depth scaled
                        // by 1000 and the ratio. If the add fails, newslabRow stays null and no
                        // recursion follows.
                        newslabRow = ME.dsbuildingDBase.SlabPits.AddSlabPitsRow(slabRow.SLABRow, drFD, NextLineRow, hsLine, slabRow.LINERowByLINE_SlabPits2, slabRow.LINERowByLINE_SlabPits3, ldst, wdst, slabRow.SBDia, slabRow.LBDia, slabRow.SPN + "y", slabRow.LS, slabRow.RS, slabRow.BS, slabRow.FS, slabRow.CLx, slabRow.CLy, slabRow.LBM, slabRow.RBM, slabRow.BBM, slabRow.FBM, slabRow.LxBM, slabRow.LyBM, slabRow.Finishes, slabRow.LiveLoad, slabRow.SW, slabRow.LM, slabRow.RM, slabRow.BM, slabRow.FM, slabRow.LxM, slabRow.LyM, slabRow.LDS, slabRow.RDS, slabRow.BDS, slabRow.FDS, slabRow.LxDS, slabRow.LyDS, slabRow.LT, slabRow.LT - DefSlabDepth, slabRow.LDSP, slabRow.RDSP, slabRow.BDSP, slabRow.FDSP, slabRow.LxDSP, slabRow.LyDSP, slabRow.LFD, slabRow.RFD, slabRow.BFD, slabRow.FFD, slabRow.LxFD, slabRow.LyFD, DefSlabDepth * 1000.0, Ldashbyd);
                    }
                    catch (Exception ex)
                    {
                        ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
                    }
                }
                else if (Math.Round(slabRow.LINERowByLINE_SlabPits2.D1, 4) == Math.Round(NextLineRow.D1, 4))
                {
                    try
                    {
                        // Same steps as the branch above, but LINERowByLINE_SlabPits2 is swapped.
                        // The new pit is bounded by the original's first two lines, the replaced
                        // line and the inner line.
                        hsLine = slabRow.LINERowByLINE_SlabPits2;
                        slabRow.LINERowByLINE_SlabPits2 = NextLineRow;
                        slabRow.SPN = slabRow.SPN + "x";
                    }
                    catch (Exception ex)
                    {
                        ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
                    }
                    double ldst = 0.0;
                    double wdst = 0.0;

                    double[] ret = GetSlabPitCoordinateBy4Lines(drFD.ID.ToString(), slabRow.LINERowByLINE_SlabPits, slabRow.LINERowByLINE_SlabPits1, hsLine, NextLineRow);

                    // Checking for Lx and Ly 
                    if (ret[0] - ret[2] < ret[1] - ret[ret.Length - 1])
                    {
                        ldst = ret[0] - ret[2];
                        wdst = ret[1] - ret[ret.Length - 1];
                    }
                    else
                    {
                        ldst = ret[1] - ret[ret.Length - 1];
                        wdst = ret[0] - ret[2];
                    }

                    double Ldashbyd = Math.Round(wdst / ldst, 2);
                    if (Ldashbyd > 2.0)
                    {
                        Ldashbyd = 2.0;
                    }

                    DBOptions.SlabSpecRow SlabSpecR = ME.dsReBarOptions.SlabSpec[0];
                    double minRF = SlabSpecR.LbyDRatio;

                    double Ddb = SlabSpecR.LeastCount;
                    double DefSlabDepth = (Math.Ceiling(((ldst * 1000.0) / minRF) / Ddb) * Ddb) / 1000.0;
                    DBOptions.GeometrySpecRow GenOptionsR = ME.dsReBarOptions.GeometrySpec[0];
                    if (DefSlabDepth < GenOptionsR.SlabMinD)
                    {
                        DefSlabDepth = GenOptionsR.SlabMinD;
                    }
                    else if (DefSlabDepth > GenOptionsR.SlabMaxD)
                    {
                        DefSlabDepth = GenOptionsR.SlabMaxD;
                    }


                    try
                    {
                        newslabRow = ME.dsbuildingDBase.SlabPits.AddSlabPitsRow(slabRow.SLABRow, drFD, slabRow.LINERowByLINE_SlabPits, slabRow.LINERowByLINE_SlabPits1, hsLine, NextLineRow, ldst, wdst, slabRow.SBDia, slabRow.LBDia, slabRow.SPN + "y", slabRow.LS, slabRow.RS, slabRow.BS, slabRow.FS, slabRow.CLx, slabRow.CLy, slabRow.LBM, slabRow.RBM, slabRow.BBM, slabRow.FBM, slabRow.LxBM, slabRow.LyBM, slabRow.Finishes, slabRow.LiveLoad, slabRow.SW, slabRow.LM, slabRow.RM, slabRow.BM, slabRow.FM, slabRow.LxM, slabRow.LyM, slabRow.LDS, slabRow.RDS, slabRow.BDS, slabRow.FDS, slabRow.LxDS, slabRow.LyDS, slabRow.LT, slabRow.LT - DefSlabDepth, slabRow.LDSP, slabRow.RDSP, slabRow.BDSP, slabRow.FDSP, slabRow.LxDSP, slabRow.LyDSP, slabRow.LFD, slabRow.RFD, slabRow.BFD, slabRow.FFD, slabRow.LxFD, slabRow.LyFD, DefSlabDepth * 1000.0, Ldashbyd);
                    }
                    catch (Exception ex)
                    {
                        ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
                    }
                }
            }
            // Each half is split again until no inner line is found or no new row is created.
            if (newslabRow != null)
            {
                SplitSlabpitsBySecondaryBeamsInside(drFD, slabRow);
                SplitSlabpitsBySecondaryBeamsInside(drFD, newslabRow);
            }
        }

        #endregion

    }
}
