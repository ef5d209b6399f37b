/*
 * Draws the 3D reinforcement of one slab pit, either into the live AutoCAD model space through COM
 * or into a DXF stream through AECDXFWriter, chosen by the IsDXF flag that is passed all the way
 * down. Draw3DRebarSlabs reads the pit row and the shared option tables and may place a reference
 * label. It then calls DrawSlabBars twice, once for the left/right direction and once for the
 * front/back direction, and may finally extrude a concrete solid. DrawSlabBars builds one bar
 * block per pit end from a rebar shape and inserts copies of it along a line between two slab
 * corners; CreateDXF_SlabBarBlock does that insertion for DXF output. In DXF mode each block name
 * is recorded in AECDXFWriter.DXFBlocks, so a name already present is not written again.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using GARDENIA;
using AEC.DelaunayTriangulator;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using ProESTPlus;
using TerrainLib;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {
        /// <summary>
        /// Works in metres: Cover is converted from its stored unit, while LT, LF, Lx, Ly and the
        /// pit coordinates are used as they are. Coordinates is read as x,y pairs of four corners,
        /// so it must hold at least eight values.
        /// </summary>
        public static void Draw3DRebarSlabs(BuildingDBase.SlabPitsRow drSlabPitRow, bool IsDXF)
        {
            double MSWidth, Thickness, Cover;
            double base0 = 0.0;
            double[] Sp, Ep;
            double[] stt = new double[0];
            double[] temp = new double[0];
            double num, num14, RLength, LLength, LSW, RSW, NSW, PSW;
            double Ns = 0.0, SNLCO = 0.0, Ws = 0.0;
            string Bname;
            double bcover;
            double[] UCP = null;

            // Each option table is read from its first row, so every table must hold at least one
            // row before this runs.
            DBOptions.GeneralRow GenDr = ProESTMDI.ME.dsReBarOptions.General[0];

            DBOptions.SlabSpecRow dr1 = ProESTMDI.ME.dsReBarOptions.SlabSpec[0];

            // The floor row supplies the floor ID that becomes part of each bar block name.
            BuildingDBase.FDRow drFD = ProESTMDI.ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));

            DBOptions.UnitSystemSlabsRow drS = ProESTMDI.ME.dsReBarOptions.UnitSystemSlabs[0];
            // Cover ends up in metres whatever unit MinCover is stored in; DrawSlabBars repeats
            // this same conversion on its own.
            Cover = Convert.ToDouble(UnitSystems.ConvertLength(dr1.MinCover, (UnitSystems.LengthUnits)drS.L_MinCover, UnitSystems.LengthUnits.m).value);
            // height of the slab
            Thickness = Math.Round((drSlabPitRow.LT - drSlabPitRow.LF), 3);//meters 
                // The pit's lower level becomes the base elevation for the bars, the reference
                // label height and the extruded solid.
                base0 = Math.Round(drSlabPitRow.LF, 3);//Meter
                MSWidth = (1 - dr1.MSWidth) / 2;

                UCP = drSlabPitRow.Coordinates;
                num = drSlabPitRow.Lx;
                num14 = drSlabPitRow.Ly;
                // num15 is the first corner's x minus the second corner's x, and LengthB is the
                // first corner's y minus the last value in the array. Comparing the two chooses
                // the branch further down.
                double num15 = -(UCP[2] - UCP[0]);
                double LengthB = UCP[1] - UCP[UCP.Length - 1];

                // Takes the larger of the two bar diameters stored on the pit.
                double BeamDepth = (drSlabPitRow.SBDia > drSlabPitRow.LBDia) ? drSlabPitRow.SBDia : drSlabPitRow.LBDia;

                double phi = GenDr.LdBarStr;

                double Fs = GenDr.LdBondStr;

                // Example: BeamDepth 12, phi 420 and Fs 2.8 give 12*0.87*420/4 = 1096.2. Divided
                // by 4.48 that is 244.7, which rounds to 245, and 245/3/1000 = 0.0817.
                // DrawSlabBars receives this as LD, the lower bound for the free-end extension of
                // non-continuous bars.
                double LengthLy = Math.Round((BeamDepth * 0.87 * phi) / 4 / (1.6 * Fs), 0) / 3 / 1000;

            double d = 0.0;
            double[] InsertPoint;
            string xy;
            string Bname0;
            AcadCircle objCircle;
            AcadText objText;

            double[] LeftMax;
            double[] RightMax;
            double[] FrontMax;
            double[] BackMax;
            AcadBlock objBlockRef;

            // The reference marker is drawn only when DrawRefOn3D is set. It does not affect the
            // bars.
            if (GenDr.DrawRefOn3D == true)
            {
                d = 0.0;
                InsertPoint = new double[3];
                xy = null;

                // The marker's x is midway between the first two corners and its y is midway
                // between the first and fourth corners. Its z is the slab top.
                InsertPoint[0] = (drSlabPitRow.Coordinates[0] + drSlabPitRow.Coordinates[2]) / 2;
                InsertPoint[1] = (drSlabPitRow.Coordinates[1] + drSlabPitRow.Coordinates[7]) / 2;
                InsertPoint[2] = base0 + Thickness;
                // Reference
                d = 0.50;
                // Example: SN "Slab3" with SPN 2 gives the label "S3/2".
                string temmpp = drSlabPitRow.SLABRow.SN.Replace("Slab", "");
                Bname0 = "S" + temmpp + "/" + drSlabPitRow.SPN;
                if (IsDXF == false)
                {
                    objCircle = default(AcadCircle);
                    objText = default(AcadText);
                    // Radius 0.5 m. Offset then adds a second circle 0.005 away from the first,
                    // which gives a double ring.
                    objCircle = Program.objACAD.ActiveDocument.ModelSpace.AddCircle(InsertPoint, d);
                    objCircle.Offset(0.005);

                    // InsertPoint is moved in place, so from here on it holds the text position
                    // and not the centre.
                    InsertPoint[0] = InsertPoint[0] - 0.35;
                    InsertPoint[1] = InsertPoint[1] - 0.10;
                    objText = Program.objACAD.ActiveDocument.ModelSpace.AddText(Bname0, InsertPoint, 0.2);

                    // Setting a text style that the drawing lacks can throw. The failure is
                    // ignored, and the text keeps its current style.
                    try
                    {
                        objText.StyleName = "tahoma";
                    }
                    catch
                    {
                    }
                    objText.color = ACAD_COLOR.acYellow;
                }
                else
                {
                    // The DXF path writes only the single circle, not the offset ring. The text
                    // offset is applied to a new array, so InsertPoint keeps the centre.
                    AECDXFWriter.WriteDXF_2DCircle(AECDXFWriter.StreamWriterInit(AECDXFWriter.Section.Entitys), AECDXFWriter.LayerName, InsertPoint, d);
                    AECDXFWriter.WriteDXF_2DText(AECDXFWriter.LayerName, new double[] { InsertPoint[0] - 0.35, InsertPoint[1] - 0.10, InsertPoint[2] }, 0.2, Bname0, null, null, AECDXFWriter.TextAlignment.Left, null, AECDXFWriter.TextGeneration.None, null, "Tahoma");

                }
            }

            // Both branches make the same two DrawSlabBars calls with the same corner lines and
            // detailing. They differ only in whether Lx (num) or Ly (num14) goes into Ns and which
            // of the two is passed as SpacingLength or as LyLen. In this branch the Ly call gets
            // SpacingLength = num and LyLen = num14.
            if (num15 > LengthB)
            {
                // In each MaxLengthOf array, element 0 is a width (feeding PSW or NSW) and element
                // 1 is a length (feeding LLength or RLength).
                LeftMax = drSlabPitRow.MaxLengthOfLeft;
                RightMax = drSlabPitRow.MaxLengthOfRight;
                LLength = LeftMax[1];
                PSW = LeftMax[0];
                RLength = RightMax[1];
                NSW = RightMax[0];
                LSW = drSlabPitRow.LeftSupportWidth;
                RSW = drSlabPitRow.RightSupportWidth;
                // This D1 value is passed to DrawSlabBars as Angle, the rotation of every inserted
                // bar.
                bcover = drSlabPitRow.LINERowByLINE_SlabPits3.D1;

                Bname = "LyBar_" + drFD.ID + "_MID" + drSlabPitRow.SPN;
                // Each sum adds half of each support width to a length. SNLCO is passed as LeN and
                // Ws as LeP; these scale the end extensions in DrawSlabBars.
                Ns = LSW / 2 + num14 + RSW / 2;
                SNLCO = RSW / 2 + RLength + NSW / 2;
                Ws = LSW / 2 + LLength + PSW / 2;

                // The Ly sets are spread along the edge from the second corner to the third
                // corner, at the slab base.
                Sp = new double[3];
                Sp[0] = UCP[2];
                Sp[1] = UCP[3];
                Sp[2] = base0;
                Ep = new double[3];
                Ep[0] = UCP[4];
                Ep[1] = UCP[5];
                Ep[2] = base0;
                // The bar height passed is the slab thickness less cover at top and bottom.
                // IsLeftRight true selects the FinalDetailingL/R tables.
                DrawSlabBars(drSlabPitRow.SPID, num, num14,
                    Ns, SNLCO, Ws, Thickness - (2 * Cover), base0, Bname, LengthLy, Sp, Ep, bcover,
                    LSW, RSW, NSW, PSW, drSlabPitRow.IsLeftContinuity, drSlabPitRow.IsRightContinuity, true, IsDXF);

                FrontMax = drSlabPitRow.MaxLengthOfFront;
                BackMax = drSlabPitRow.MaxLengthOfBack;
                LLength = FrontMax[1];
                PSW = FrontMax[0];
                RLength = BackMax[1];
                NSW = BackMax[0];
                LSW = drSlabPitRow.FrontSupportWidth;
                RSW = drSlabPitRow.BackSupportWidth;
                bcover = drSlabPitRow.LINERowByLINE_SlabPits.D1;

                // The Lx name uses the same floor and pit parts; only the prefix differs from the
                // Ly name.
                Bname = "LxBar_" + drFD.ID + "_MID" + drSlabPitRow.SPN;
                Ns = LSW / 2 + num + RSW / 2;
                SNLCO = RSW / 2 + RLength + NSW / 2;
                Ws = LSW / 2 + LLength + PSW / 2;

                // The Lx sets are spread along the edge from the third corner to the fourth
                // corner.
                Sp = new double[3];
                Sp[0] = UCP[4];
                Sp[1] = UCP[5];
                Sp[2] = base0;
                Ep = new double[3];
                Ep[0] = UCP[6];
                Ep[1] = UCP[7];
                Ep[2] = base0;
                // IsLeftRight false selects the FinalDetailingF/B tables and the front/back
                // continuity flags.
                DrawSlabBars(drSlabPitRow.SPID, num14, num,
                    Ns, SNLCO, Ws, Thickness - (2 * Cover), base0, Bname, LengthLy, Sp, Ep, bcover,
                    LSW, RSW, NSW, PSW, drSlabPitRow.IsFrontContinuity, drSlabPitRow.IsBackContinuity, false, IsDXF);
            }
            else
            {
                // Mirrors the branch above, with num and num14 swapped in Ns and in the first two
                // DrawSlabBars arguments.
                LeftMax = drSlabPitRow.MaxLengthOfLeft;
                RightMax = drSlabPitRow.MaxLengthOfRight;
                LLength = LeftMax[1];
                PSW = LeftMax[0];
                RLength = RightMax[1];
                NSW = RightMax[0];
                LSW = drSlabPitRow.LeftSupportWidth;
                RSW = drSlabPitRow.RightSupportWidth;
                bcover = drSlabPitRow.LINERowByLINE_SlabPits3.D1;

                Bname = "LyBar_" + drFD.ID + "_MID" + drSlabPitRow.SPN;
                Ns = LSW / 2 + num + RSW / 2;
                SNLCO = RSW / 2 + RLength + NSW / 2;
                Ws = LSW / 2 + LLength + PSW / 2;

                Sp = new double[3];
                Sp[0] = UCP[2];
                Sp[1] = UCP[3];
                Sp[2] = base0;
                Ep = new double[3];
                Ep[0] = UCP[4];
                Ep[1] = UCP[5];
                Ep[2] = base0;
                // Here the Ly call gets SpacingLength = num14 and LyLen = num, the reverse of the
                // other branch.
                DrawSlabBars(drSlabPitRow.SPID, num14, num,
                    Ns, SNLCO, Ws, Thickness - (2 * Cover), base0, Bname, LengthLy, Sp, Ep, bcover,
                    LSW, RSW, NSW, PSW, drSlabPitRow.IsLeftContinuity, drSlabPitRow.IsRightContinuity, true, IsDXF);

                FrontMax = drSlabPitRow.MaxLengthOfFront;
                BackMax = drSlabPitRow.MaxLengthOfBack;
                LLength = FrontMax[1];
                PSW = FrontMax[0];
                RLength = BackMax[1];
                NSW = BackMax[0];
                LSW = drSlabPitRow.FrontSupportWidth;
                RSW = drSlabPitRow.BackSupportWidth;
                bcover = drSlabPitRow.LINERowByLINE_SlabPits.D1;

                Bname = "LxBar_" + drFD.ID + "_MID" + drSlabPitRow.SPN;
                Ns = LSW / 2 + num14 + RSW / 2;
                SNLCO = RSW / 2 + RLength + NSW / 2;
                Ws = LSW / 2 + LLength + PSW / 2;

                Sp = new double[3];
                Sp[0] = UCP[4];
                Sp[1] = UCP[5];
                Sp[2] = base0;
                Ep = new double[3];
                Ep[0] = UCP[6];
                Ep[1] = UCP[7];
                Ep[2] = base0;
                DrawSlabBars(drSlabPitRow.SPID, num, num14,
                    Ns, SNLCO, Ws, Thickness - (2 * Cover), base0, Bname, LengthLy, Sp, Ep, bcover,
                    LSW, RSW, NSW, PSW, drSlabPitRow.IsFrontContinuity, drSlabPitRow.IsBackContinuity, false, IsDXF);
            }

            // The concrete solid is drawn only in AutoCAD mode; DXF output gets no solid.
            if (dr1.Solid == true)
            {
                if (IsDXF == false)
                {
                    objBlockRef = default(AcadBlock);
                    // The footprint is the pit outline pulled inward by each support width.
                    // Example: a first corner at (0,0) with left width 0.3 and back width 0.2
                    // becomes (0.3,0.2). It is extruded from base0 up to base0 + Thickness.
                    AutoCADUtil.ExtrudeBeam(ref  objBlockRef, ref Program.objACAD
                        , new double[] {
                                    UCP[0]+drSlabPitRow.LeftSupportWidth,
                                    UCP[1]+drSlabPitRow.BackSupportWidth,
                                    UCP[2]-drSlabPitRow.RightSupportWidth,
                                    UCP[3]+drSlabPitRow.BackSupportWidth,
                                    UCP[4]-drSlabPitRow.RightSupportWidth,
                                    UCP[5]-drSlabPitRow.FrontSupportWidth,
                                    UCP[6]+drSlabPitRow.LeftSupportWidth,
                                    UCP[7]-drSlabPitRow.FrontSupportWidth},
                                            base0, base0 + Thickness, GetColorByRGB(dr1.SolidClr)
                                     , "Block_" + drSlabPitRow.SPN + "_" + drSlabPitRow.FDRow.FN + "_" + drSlabPitRow.SLABRow.SN);
                }
            }
        }

        /// <summary>
        /// Draws two bar sets for one direction of a pit: one for the start end (left, or front
        /// when IsLeftRight is false) and one for the far end (right or back). Each set's rebar
        /// shape depends on that end's continuity flag: code 28 if continuous or 31 if not at the
        /// start, and 29 or 30 at the far end. Each set becomes one block that is inserted x times
        /// along the same fraction of Point1–Point2.
        /// </summary>
        private static void DrawSlabBars(int PitID, double SpacingLength, double LyLen, double Le,
            double LeN, double LeP, double  thickness, double Elevation, string BN, double LD,
            double[] Point1, double[] Point2, double Angle, double Wl, double Wr, double WrN, double WrP,
            bool isLeftCon, bool isRightCon, bool IsLeftRight, bool IsDXF)
        {
            try
            {
                double height = 0;
                // coords stays (0,0,0) and is the base point given to every
                // CreateBlockForMainRebar call, so bar coordinates are relative to each insertion
                // point.
                double[] coords = new double[3];
                double[] pt = null;
                double SPercent, EPercent;
                int i;
                int x;
                double[] Sp, Ep;
                string ss;
                double CoverExtension;

                List<double> cpoints = null;

                // SlabDefaults is read from index 1, unlike the other tables, so that table needs
                // at least two rows.
                DBOptions.SlabDefaultsRow SlabDefaults = ProESTMDI.ME.dsReBarOptions.SlabDefaults[1];
                DBOptions.SlabSpecRow dr1 = ProESTMDI.ME.dsReBarOptions.SlabSpec[0];
                DBOptions.UnitSystemSlabsRow drS = ProESTMDI.ME.dsReBarOptions.UnitSystemSlabs[0];
                double Cover = Convert.ToDouble(UnitSystems.ConvertLength(dr1.MinCover, (UnitSystems.LengthUnits)drS.L_MinCover, UnitSystems.LengthUnits.m).value);

                BuildingDBase.FinalDetailingLRow FDL = null;
                BuildingDBase.FinalDetailingRRow FDR = null;
                BuildingDBase.FinalDetailingFRow FDF = null;
                BuildingDBase.FinalDetailingBRow FDB = null;
                BuildingDBase.BarMarkRow BMR = null;

                // Covers is the fraction of the Point1–Point2 line left bare at each end. Example:
                // MSWidth 0.8 gives 0.1, so bars run from 10% to 90% of the line.
                double Covers = (1 - dr1.MSWidth) / 2;

                if (isLeftCon == true)
                {

                    // The start-end set uses the left table when IsLeftRight is true and the front
                    // table otherwise.
                    if (IsLeftRight == true)
                    {
                        // Select(...)[0] throws when no detailing row exists for this pit. The
                        // outer catch then reports it and ends the method, and any bars not yet drawn
                        // are skipped.
                        FDL = (BuildingDBase.FinalDetailingLRow)ProESTMDI.ME.dsbuildingDBase.FinalDetailingL.Select("SPID=" + PitID)[0];
                        // The bar mark gives the diameter and spacing in millimetres; every use
                        // divides them by 1e3.
                        BMR = ProESTMDI.ME.dsbuildingDBase.BarMark.FindByID(FDL.BMID);
                        // Example: cover 0.025 m and a 12 mm bar give 0.025 + 0.006 = 0.031 m.
                        CoverExtension = (Cover + (BMR.Dia / 1e3) / 2);
                        // Example name: "LyBar_3_MID2_DIA12_SP200_LEFT". In DXF mode, sets with
                        // equal names share one block definition.
                        ss = BN + "_DIA" + BMR.Dia + "_SP" + BMR.Spacing + "_LEFT";
                        // Left/right sets sit at Elevation. Front/back sets sit one diameter
                        // higher, so the two directions form separate layers.
                        height = Elevation;
                    }
                    else
                    {
                        FDF = (BuildingDBase.FinalDetailingFRow)ProESTMDI.ME.dsbuildingDBase.FinalDetailingF.Select("SPID=" + PitID)[0];
                        BMR = ProESTMDI.ME.dsbuildingDBase.BarMark.FindByID(FDF.BMID);
                        CoverExtension = (Cover + (BMR.Dia / 1e3) / 2);
                        ss = (BN + "_DIA" + BMR.Dia + "_SP" + BMR.Spacing + "_FRONT");
                        height = Elevation + BMR.Dia / 1e3;
                    }

                    // Code 28 is the shape used for a continuous start end.
                    DBOptions.RebarShapesRow dr = ProESTMDI.ME.dsReBarOptions.RebarShapes.FindByCode(28);
                    // Bar3DCoords returns a flat run of x,y,z values. It is copied to an array so
                    // individual coordinates can be changed.
                    cpoints = new List<double>(Bar3DCoords(thickness, LyLen, CoverExtension, dr));
                    pt = cpoints.ToArray();
                    // Adds pt[6] - pt[3] (the third point's x minus the second point's x) to every
                    // z value at indices 2, 5, 8 and so on. Only z values change, so the offset
                    // stays the same throughout the loop. The shape must have at least three
                    // points.
                    i = 2;
                    while (i < pt.Length)
                    {
                        pt[i] = pt[i] + (pt[6] - pt[3]);
                        i = i + 3;
                    }

                    // Example: Wl 0.3, MAASL 25 and LeP 4.15 give 0.3 + 0.25*4.15 = 1.3375 m.
                    double ExLeftP = Wl + (SlabDefaults.MAASL) / 100d * LeP;
                    // The first x is pushed out by ExLeftP and then negated. Example: 0.5 becomes
                    // -(0.5 + 1.3375) = -1.8375.
                    pt[0] = -(pt[0] + ExLeftP);
                    // The last point's x is extended by half the far-end support width.
                    pt[pt.Length - 3] = pt[pt.Length - 3] + ((Wr) / 2);

                    if (IsDXF == false)
                    {
                        // Sets drawn with IsLeftRight true take the Lx colour; the others take the
                        // Ly colour.
                        if (IsLeftRight == true)
                        {
                            CreateBlockForMainRebar(coords, ss, pt, BMR.Dia / 1e3, GetColorByRGB(dr1.LxClr));
                        }
                        else
                        {
                            CreateBlockForMainRebar(coords, ss, pt, BMR.Dia / 1e3, GetColorByRGB(dr1.LyClr));
                        }
                    }
                    else
                    {
                        try
                        {
                            // The Contains check writes each block definition only once per name.
                            // The empty catch drops failures while writing it, but the references
                            // below are still written with this name.
                            if (!AECDXFWriter.DXFBlocks.Contains(ss))
                            {
                                AECDXFWriter.DXFBlocks.Add(ss, "SlabBars");
                                AECDXFWriter.BeginBlock(ss);
                                List<double[]> pointss = CreateDXF_AllBarFaces(ref pt, BMR.Dia, true);
                                AECDXFWriter.WriteDXF_2DPolyline(AECDXFWriter.StreamWriterInit(AECDXFWriter.Section.Blocks), AECDXFWriter.LayerName, pointss, AECDXFWriter.PolylineFlag.Poly3D);
                                AECDXFWriter.EndBlock();
                            }
                        }
                        catch
                        {
                        }
                    }

                    // SPercent and EPercent mark where the set starts and ends along
                    // Point1–Point2.
                    SPercent = Covers;
                    EPercent = 1 - Covers;
                    // Bar count is the spanned fraction of SpacingLength divided by the spacing in
                    // metres, plus one so both end bars are included. Example: 4 m span, Covers
                    // 0.1 and spacing 200 mm give 4*0.8/0.2 = 16, so 17 bars. Convert.ToInt32
                    // rounds to the nearest integer rather than truncating. A zero spacing makes
                    // the quotient infinite, and Convert then throws. The outer catch reports
                    // that, and this pit draws no further bars.
                    x = Convert.ToInt32((SpacingLength) * (EPercent - SPercent) / (BMR.Spacing / 1e3)) + 1;

                    // Sp and Ep are the points that divide Point1–Point2 at SPercent and EPercent;
                    // the bars are spread between them.
                    Sp = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(Point1, Point2, SPercent);
                    Ep = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(Point1, Point2, EPercent);


                    // AutoCAD mode inserts x references through DistributeBarsBetweenTwoPoints;
                    // DXF mode writes them through CreateDXF_SlabBarBlock below.
                    if (IsDXF == false)
                        DistributeBarsBetweenTwoPoints(Sp, Ep, x, ss, Angle, height);
                    else
                        CreateDXF_SlabBarBlock(Angle, height, x, Sp, Ep, ss);
                }
                else
                {
                    if (IsLeftRight == true)
                    {
                        FDL = (BuildingDBase.FinalDetailingLRow)ProESTMDI.ME.dsbuildingDBase.FinalDetailingL.Select("SPID=" + PitID)[0];
                        BMR = ProESTMDI.ME.dsbuildingDBase.BarMark.FindByID(FDL.BMID);
                        CoverExtension = (Cover + (BMR.Dia / 1e3) / 2);
                        ss = BN + "_DIA" + BMR.Dia + "_SP" + BMR.Spacing + "_LEFT";
                        height = Elevation;
                    }
                    else
                    {
                        FDF = (BuildingDBase.FinalDetailingFRow)ProESTMDI.ME.dsbuildingDBase.FinalDetailingF.Select("SPID=" + PitID)[0];
                        BMR = ProESTMDI.ME.dsbuildingDBase.BarMark.FindByID(FDF.BMID);
                        CoverExtension = (Cover + (BMR.Dia / 1e3) / 2);
                        ss = BN + "_DIA" + BMR.Dia + "_SP" + BMR.Spacing + "_FRONT";
                        height = Elevation + BMR.Dia / 1e3;
                    }

                    // Code 31 is the shape used for a non-continuous start end.
                    DBOptions.RebarShapesRow dr = ProESTMDI.ME.dsReBarOptions.RebarShapes.FindByCode(31);
                    cpoints = new List<double>(Bar3DCoords(thickness, LyLen, CoverExtension, dr));
                    pt = cpoints.ToArray();
                    i = 2;
                    while (i < pt.Length)
                    {
                        pt[i] = pt[i] + (pt[6] - pt[3]);
                        i = i + 3;
                    }

                    // For a non-continuous start, the first x is pushed out by half of Wr before
                    // it is negated.
                    pt[0] = -(pt[0] + ((Wr) / 2));
                    // The last x gets half of Wl plus the larger of LD and CCSL percent of LeP.
                    // Example: LD 0.08, LeP 4 and CCSL 10 give max(0.08, 0.4) = 0.4.
                    pt[pt.Length - 3] = pt[pt.Length - 3] + Wl / 2 + (((LD) < (LeP * ((SlabDefaults.CCSL) / 100d))) ? (LeP * ((SlabDefaults.CCSL) / 100d)) : (LD));

                    if (IsDXF == false)
                    {
                        if (IsLeftRight == true)
                        {
                            CreateBlockForMainRebar(coords, ss, pt, BMR.Dia / 1e3, GetColorByRGB(dr1.LxClr));
                        }
                        else
                        {
                            CreateBlockForMainRebar(coords, ss, pt, BMR.Dia / 1e3, GetColorByRGB(dr1.LyClr));
                        }
                    }
                    else
                    {
                        try
                        {
                            if (!AECDXFWriter.DXFBlocks.Contains(ss))
                            {
                                AECDXFWriter.DXFBlocks.Add(ss, "SlabBars");
                                AECDXFWriter.BeginBlock(ss);
                                List<double[]> pointss = CreateDXF_AllBarFaces(ref pt, BMR.Dia, true);
                                AECDXFWriter.WriteDXF_2DPolyline(AECDXFWriter.StreamWriterInit(AECDXFWriter.Section.Blocks), AECDXFWriter.LayerName, pointss, AECDXFWriter.PolylineFlag.Poly3D);
                                AECDXFWriter.EndBlock();
                            }

                        }
                        catch
                        {
                        }
                    }


                    SPercent = Covers;
                    EPercent = (1 - Covers);
                    // Same bar-count rule as the continuous start end, using this bar mark's
                    // spacing.
                    x = Convert.ToInt32((SpacingLength) * (EPercent - SPercent) / (BMR.Spacing / 1e3)) + 1;

                    Sp = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(Point1, Point2, SPercent);
                    Ep = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(Point1, Point2, EPercent);

                    //Bar Drawing


                    if (IsDXF == false)
                        DistributeBarsBetweenTwoPoints(Sp, Ep, x, ss, Angle, height);
                    else
                        CreateDXF_SlabBarBlock(Angle, height, x, Sp, Ep, ss);
                }

                // The far-end set is chosen by isRightCon, independently of the start end, so
                // every call draws exactly two sets unless an exception stops it.
                if (isRightCon == true)
                {
                    if (IsLeftRight == true)
                    {
                        // When IsLeftRight is true the far-end set comes from the right table;
                        // otherwise it comes from the back table.
                        FDR = (BuildingDBase.FinalDetailingRRow)ProESTMDI.ME.dsbuildingDBase.FinalDetailingR.Select("SPID=" + PitID)[0];
                        BMR = ProESTMDI.ME.dsbuildingDBase.BarMark.FindByID(FDR.BMID);
                        CoverExtension = (Cover + (BMR.Dia / 1e3) / 2);
                        ss = BN + "_DIA" + BMR.Dia + "_SP" + BMR.Spacing + "_RIGHT";

                        SPercent = Covers;
                        EPercent = (1 - Covers);
                        // Sp, Ep and x are found before the block is built here, because the line
                        // points are then shifted.
                        x = Convert.ToInt32((SpacingLength) * (EPercent - SPercent) / (BMR.Spacing / 1e3)) + 1;

                        Sp = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(Point1, Point2, SPercent);
                        Ep = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(Point1, Point2, EPercent);
                        // The right set is moved one diameter in y from the left set, which uses
                        // the same two points.
                        Sp[1] = Sp[1] + BMR.Dia / 1e3;
                        Ep[1] = Ep[1] + BMR.Dia / 1e3;
                        height = Elevation;
                    }
                    else
                    {
                        FDB = (BuildingDBase.FinalDetailingBRow)ProESTMDI.ME.dsbuildingDBase.FinalDetailingB.Select("SPID=" + PitID)[0];
                        BMR = ProESTMDI.ME.dsbuildingDBase.BarMark.FindByID(FDB.BMID);
                        CoverExtension = (Cover + (BMR.Dia / 1e3) / 2);
                        ss = BN + "_DIA" + BMR.Dia + "_SP" + BMR.Spacing + "_BACK";

                        SPercent = Covers;
                        EPercent = (1 - Covers);
                        x = Convert.ToInt32((SpacingLength) * (EPercent - SPercent) / (BMR.Spacing / 1e3)) + 1;

                        Sp = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(Point1, Point2, SPercent);
                        Ep = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(Point1, Point2, EPercent);
                        // The back set is moved one diameter in x and raised one diameter,
                        // matching the front set's height.
                        Sp[0] = Sp[0] + BMR.Dia / 1e3;
                        Ep[0] = Ep[0] + BMR.Dia / 1e3;
                        height = Elevation + (BMR.Dia / 1e3);
                    }

                    // Code 29 is the continuous far-end shape. Unlike the start end, no z shift is
                    // applied to its points.
                    DBOptions.RebarShapesRow dr = ProESTMDI.ME.dsReBarOptions.RebarShapes.FindByCode(29);
                    cpoints = new List<double>(Bar3DCoords(thickness, LyLen, CoverExtension, dr));
                    pt = cpoints.ToArray();

                    // Example: Wr 0.3, MAASL 25 and LeN 4 give 0.3 + 0.25*4 = 1.3 m. This
                    // extension goes on the last point.
                    double ExRightN = (Wr) + (SlabDefaults.MAASL) / 100d * LeN;
                    // At the far end, the first x gets half of Wl before it is negated.
                    pt[0] = -(pt[0] + ((Wl) / 2));
                    pt[pt.Length - 3] = pt[pt.Length - 3] + ExRightN;

                    if (IsDXF == false)
                    {
                        if (IsLeftRight == true)
                        {
                            CreateBlockForMainRebar(coords, ss, pt, BMR.Dia / 1e3, GetColorByRGB(dr1.LxClr));
                        }
                        else
                        {
                            CreateBlockForMainRebar(coords, ss, pt, BMR.Dia / 1e3, GetColorByRGB(dr1.LyClr));
                        }
                    }
                    else
                    {
                        try
                        {
                            if (!AECDXFWriter.DXFBlocks.Contains(ss))
                            {
                                AECDXFWriter.DXFBlocks.Add(ss, "SlabBars");
                                AECDXFWriter.BeginBlock(ss);
                                List<double[]> pointss = CreateDXF_AllBarFaces(ref pt, BMR.Dia, true);
                                AECDXFWriter.WriteDXF_2DPolyline(AECDXFWriter.StreamWriterInit(AECDXFWriter.Section.Blocks), AECDXFWriter.LayerName, pointss, AECDXFWriter.PolylineFlag.Poly3D);
                                AECDXFWriter.EndBlock();
                            }
                        }
                        catch
                        {
                        }
                    }

                    //Bar Drawing
                    if (IsDXF == false)
                        DistributeBarsBetweenTwoPoints(Sp, Ep, x, ss, Angle, height);
                    else
                        CreateDXF_SlabBarBlock(Angle, height, x, Sp, Ep, ss);
                }
                else
                {
                    if (IsLeftRight == true)
                    {
                        FDR = (BuildingDBase.FinalDetailingRRow)ProESTMDI.ME.dsbuildingDBase.FinalDetailingR.Select("SPID=" + PitID)[0];
                        BMR = ProESTMDI.ME.dsbuildingDBase.BarMark.FindByID(FDR.BMID);
                        CoverExtension = (Cover + (BMR.Dia / 1e3) / 2);
                        ss = BN + "_DIA" + BMR.Dia + "_SP" + BMR.Spacing + "_RIGHT";

                        SPercent = Covers;
                        EPercent = (1 - Covers);
                        x = Convert.ToInt32((SpacingLength) * (EPercent - SPercent) / (BMR.Spacing / 1e3)) + 1;

                        Sp = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(Point1, Point2, SPercent);
                        Ep = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(Point1, Point2, EPercent);
                        Sp[1] = Sp[1] + BMR.Dia / 1e3;
                        Ep[1] = Ep[1] + BMR.Dia / 1e3;
                        height = Elevation;
                    }
                    else
                    {
                        FDB = (BuildingDBase.FinalDetailingBRow)ProESTMDI.ME.dsbuildingDBase.FinalDetailingB.Select("SPID=" + PitID)[0];
                        BMR = ProESTMDI.ME.dsbuildingDBase.BarMark.FindByID(FDB.BMID);
                        CoverExtension = (Cover + (BMR.Dia / 1e3) / 2);
                        ss = BN + "_DIA" + BMR.Dia + "_SP" + BMR.Spacing + "_BACK";

                        SPercent = Covers;
                        EPercent = (1 - Covers);
                        x = Convert.ToInt32((SpacingLength) * (EPercent - SPercent) / (BMR.Spacing / 1e3)) + 1;

                        Sp = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(Point1, Point2, SPercent);
                        Ep = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(Point1, Point2, EPercent);
                        Sp[0] = Sp[0] + BMR.Dia / 1e3;
                        Ep[0] = Ep[0] + BMR.Dia / 1e3;
                        height = Elevation + (BMR.Dia / 1e3);
                    }

                    // Code 30 is the non-continuous far-end shape.
                    DBOptions.RebarShapesRow dr = ProESTMDI.ME.dsReBarOptions.RebarShapes.FindByCode(30);
                    cpoints = new List<double>(Bar3DCoords(thickness, LyLen, CoverExtension, dr));
                    pt = cpoints.ToArray();
                    pt[0] = -(pt[0] + ((Wl) / 2));
                    // The last x gets half of Wr plus the larger of LD and CCSL percent of LeN,
                    // the same rule the non-continuous start uses with LeP.
                    pt[pt.Length - 3] = pt[pt.Length - 3] + Wr / 2 + (((LD) < (LeN * ((SlabDefaults.CCSL) / 100d))) ? (LeN * ((SlabDefaults.CCSL) / 100d)) : (LD));

                    if (IsDXF == false)
                    {
                        if (IsLeftRight == true)
                        {
                            CreateBlockForMainRebar(coords, ss, pt, BMR.Dia / 1e3, GetColorByRGB(dr1.LxClr));
                        }
                        else
                        {
                            CreateBlockForMainRebar(coords, ss, pt, BMR.Dia / 1e3, GetColorByRGB(dr1.LyClr));
                        }
                    }
                    else
                    {
                        try
                        {
                            if (!AECDXFWriter.DXFBlocks.Contains(ss))
                            {
                                AECDXFWriter.DXFBlocks.Add(ss, "SlabBars");
                                AECDXFWriter.BeginBlock(ss);
                                List<double[]> pointss = CreateDXF_AllBarFaces(ref pt, BMR.Dia, true);
                                AECDXFWriter.WriteDXF_2DPolyline(AECDXFWriter.StreamWriterInit(AECDXFWriter.Section.Blocks), AECDXFWriter.LayerName, pointss, AECDXFWriter.PolylineFlag.Poly3D);
                                AECDXFWriter.EndBlock();
                            }

                        }
                        catch
                        {
                        }
                    }


                    //Bar Drawing
                    if (IsDXF == false)
                        DistributeBarsBetweenTwoPoints(Sp, Ep, x, ss, Angle, height);
                    else
                        CreateDXF_SlabBarBlock(Angle, height, x, Sp, Ep, ss);
                }


            }
            catch (Exception ex)
            {
                // Reports the pit ID and the error, then returns. Sets drawn before the failure
                // stay in the drawing or the DXF output.
                PEWizard.wMsgBox("Slab bars for pit " + PitID + " could not be drawn: " + ex.Message);
            }
        }


        /// <summary>
        /// Writes NumberofBars references to block BlockName, evenly spaced from FP1 to FP2 with
        /// both ends included. A count of zero or less writes nothing.
        /// </summary>
        private static void CreateDXF_SlabBarBlock(double Angle, double Ele, int NumberofBars, double[] FP1, double[] FP2, string BlockName)
        {
            double[] temp = null;

            int x = 0;
            while (x < NumberofBars)
            {
                temp = new double[3];
                // A single bar would make NumberofBars - 1 zero. That case instead places the one
                // bar at FP2.
                if (NumberofBars != 1)
                {
                    double cc = x;
                    // Example: 3 bars with FP1.x = 0 and FP2.x = 4 give x = 0, 2 and 4.
                    temp[0] = FP1[0] - (FP1[0] - FP2[0]) * (cc / (NumberofBars - 1));
                    temp[1] = FP1[1] - (FP1[1] - FP2[1]) * (cc / (NumberofBars - 1));
                }
                else
                {
                    temp[0] = FP1[0] - (FP1[0] - FP2[0]);
                    temp[1] = FP1[1] - (FP1[1] - FP2[1]);

                }

                // The z value comes from Ele; the z values of FP1 and FP2 are ignored.
                temp[2] = Ele;
                double scale = 1;
                // Each reference is written at unit scale, with Angle multiplied by 180/PI as its
                // rotation.
                AECDXFWriter.WriteDXF_BlockRefrence(BlockName, temp, Angle * 180 / PI, scale, scale, scale, AECDXFWriter.LayerName);
                x++;
            }


        }



    }

}
