/*
 * Generates beam reinforcement geometry, both as DXF output and as AutoCAD entities.
 * DrawStirrupsToPolygonalBeams_DXF builds one stirrup outline with rounded corners and end hooks.
 * It writes the outline as a named DXF block only the first time that name is seen, then inserts
 * block references spaced along a line. The RebarBeams overloads set the beam axis to the bar
 * level and call DistributeBeamBottomAndTopBars twice, with flag false and then true. Each batch
 * of entities they get back is passed to a RotateObjAbtXYZAxes overload, which moves it off the
 * origin and turns it onto the beam path. The methods share the DXFBlocks registry, the active
 * document of Program.objACAD and the option tables under ProESTMDI.ME.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using Microsoft.VisualBasic;


using System.Reflection;
using Autodesk.AutoCAD;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using AEC.DelaunayTriangulator;
using ProESTPlus;
using RCDesigner;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {

        /// <summary>
        /// Builds the stirrup shape around a local origin, with corner arcs, a closing pass and
        /// hooks at both ends. It stores the shape as a DXF block keyed by bar diameters and
        /// section size, then writes block references along StirrupPLEntity. SegmentAngle and
        /// HookAngle control how the bends are split into points. HookAngle arrives in radians and
        /// is converted to degrees before its values are tested.
        /// </summary>
        public static void DrawStirrupsToPolygonalBeams_DXF(AECLine StirrupPLEntity, double MainBarDia, double StirrupBarDia,
            int AnchorL, double HookAngle, ref int retStirrups, int ItemTies, double k, double SegmentAngle, BuildingDBase.BEAMRow drBeam, double Spacing)
        {
            // Both CoverDistance and DistanceTravelled are added to every insertion offset and
            // also feed the count test below.
            double CoverDistance = 0;
            double[] ptLocation = new double[3];
            double[] ptInstert = new double[3];
            int i = 0;
            Int32 Inserted = 0;
            string strDXFBlockName = null;
            double Internalspacing = Spacing;
            double DistanceTravelled = 0;
            double L = drBeam.L;

            // The first BeamSpec options row is fetched here.
            var _with2 = ProESTMDI.ME.dsReBarOptions.BeamSpec[0] as DBOptions.BeamSpecRow;



            double[] LocationPoints = new double[8];
            double WidthMarker = 0;
            double HeightMarker = 0;
            // Half the beam width minus one stirrup diameter and half a main bar diameter. For B
            // 0.3, StirrupBarDia 0.01 and MainBarDia 0.02 this gives 0.15 - 0.01 - 0.01 = 0.13.
            WidthMarker = drBeam.B / 2 - StirrupBarDia - MainBarDia / 2;
            // The height marker takes the same deductions from half the beam depth.
            HeightMarker = drBeam.D / 2 - StirrupBarDia - MainBarDia / 2;

            // The four corner centres run counter-clockwise from top-right as x,y pairs: (+w, +h),
            // (-w, +h), (-w, -h), (+w, -h). Here w and h are half of each marker, so with the 0.13
            // above the corners sit at x = ±0.065.
            LocationPoints[0] = ptLocation[0] + WidthMarker / 2;
            LocationPoints[1] = ptLocation[1] + HeightMarker / 2;

            LocationPoints[2] = ptLocation[0] - WidthMarker / 2;
            LocationPoints[3] = ptLocation[1] + HeightMarker / 2;

            LocationPoints[4] = ptLocation[0] - WidthMarker / 2;
            LocationPoints[5] = ptLocation[1] - HeightMarker / 2;

            LocationPoints[6] = ptLocation[0] + WidthMarker / 2;
            LocationPoints[7] = ptLocation[1] - HeightMarker / 2;

            // This loop walks the array as x,y pairs, so i takes the values 0, 2, 4 and 6, one for
            // each corner.
            ptInstert = LocationPoints;

            List<double> InsertPoints = new List<double>();
            double DrawRadius = 0;
            double X = 0;
            double dt = 0;
            double point1 = 0;
            double Arclength = 0;
            double Distancex = 0;
            double Distancey = 0;
            double Z = 0;



            // Each corner gets a quarter arc. For corner i/2 the arc starts at angle (i/2)*90
            // degrees, so the top-right corner covers 0–90 and the bottom-right corner covers
            // 270–360. Joined together, the arcs trace the stirrup outline counter-clockwise.
            for (i = 0; i <= ptInstert.Length - 2; i += 2)
            {
                // The last corner and the closing points are lifted by one stirrup diameter in z.
                // This makes the overlapping end of the stirrup sit on top of its start instead of
                // at the same level.
                if (i == ptInstert.Length - 2)
                {
                    Z = Z + StirrupBarDia;
                }


                // The bend radius is (k + 0.5) stirrup diameters, and the centre of each corner
                // arc is the corner point.
                DrawRadius = (k + 0.5) * (StirrupBarDia);
                Arclength = ((90) / SegmentAngle);


                // The bound is inclusive, so there are 90/SegmentAngle + 1 points per corner. With
                // SegmentAngle 15 that is 7 points, from 0 through 90 degrees. Consecutive corners
                // therefore meet at separate points that are joined by the straight sides.
                for (Int32 q = 0; q <= 90 / SegmentAngle; q += 1)
                {
                    // Converts (q*SegmentAngle + corner*90) degrees to radians. For example, q = 2
                    // on the second corner gives (30 + 90)/180·π, which is 2π/3.
                    dt = (((q) * SegmentAngle) + ((i / 2) * 90)) / 180 * PI;//Angle in Radians

                    Distancex = DrawRadius * Math.Cos(dt);
                    Distancey = DrawRadius * Math.Sin(dt);


                    //Get New Points
                    InsertPoints.Add(ptInstert[i] + Distancex);
                    InsertPoints.Add(ptInstert[i + 1] + Distancey);
                    // Every point is stored as an x,y,z triple, so the flat list length is always
                    // a multiple of 3.
                    InsertPoints.Add(Z);
                }

                if (i == 0)
                {
                    // After the first corner, point1 records how many values that corner produced.
                    // With 7 points per corner this is 21, and it is used later to copy the
                    // corner.
                    point1 = InsertPoints.Count;
                }

                if (i == ptInstert.Length - 2)
                {
                    // The first corner's x,y values are appended again with the raised Z. Because
                    // t % 3 == 2 marks the z slot of each triple, the outline closes over its
                    // start one bar diameter higher.
                    for (int t = 0; t <= point1 - 1; t++)
                    {
                        if (t % 3 == 2)
                        {
                            InsertPoints.Add(Z);
                        }
                        else
                        {
                            InsertPoints.Add(InsertPoints[t]);
                        }
                    }
                }
            }


            // Angle holds the segment step in radians for the hook bends. The placement loop below
            // reuses the same variable for degrees.
            double Angle = (SegmentAngle) / 180 * PI;//Angle in Radians
            double HookAngleDegree = (HookAngle * 180) / PI;
            // The block name is built from the main and stirrup diameters and the beam B and D,
            // each multiplied by 1000 with the decimal point removed. A scaled value of 12.5
            // becomes "125", so any stirrup with the same four values reuses one block.
            strDXFBlockName = "BS" + (MainBarDia * 1000).ToString().Replace(".", "") + "_" + (StirrupBarDia * 1000).ToString().Replace(".", "") + "_" + (drBeam.B * 1000).ToString().Replace(".", "") + "_" + (drBeam.D * 1000).ToString().Replace(".", "");

            // Geometry is written only the first time a name is registered. Later calls skip
            // straight to inserting references to the block that already exists.
            if (!ProESTPlus.AECDXFWriter.DXFBlocks.Contains(strDXFBlockName))
            {
                ProESTPlus.AECDXFWriter.DXFBlocks.Add(strDXFBlockName, "Beams Stirrups");

                // The hook at the tail starts from the last point in the list, which is the end of
                // the closing copy.
                double[] pointN = new double[2];
                pointN[0] = InsertPoints[InsertPoints.Count - 3];
                pointN[1] = InsertPoints[InsertPoints.Count - 2];

                // Extra bend points continue past 90 degrees up to the hook angle. With a
                // 135-degree hook and SegmentAngle 15, m runs from 1 to 3. No bend points are
                // added for a 90-degree hook.
                for (int m = 1; m <= ((HookAngleDegree - 90) / SegmentAngle); m++)
                {
                    Distancex = DrawRadius * Math.Sin(m * Angle);
                    Distancey = DrawRadius - DrawRadius * Math.Cos(m * Angle);

                    //Get New Points
                    InsertPoints.Add(pointN[0] - Distancex);
                    InsertPoints.Add(pointN[1] - Distancey);
                    InsertPoints.Add(Z);
                }

                // For 135- and 180-degree hooks, a straight leg of AnchorL stirrup diameters is
                // added beyond the bend along the final bend direction. For a 90-degree hook the
                // leg runs in the -x direction from pointN.
                if (HookAngleDegree == 135 | HookAngleDegree == 180)
                {
                    InsertPoints.Add(pointN[0] - (Distancex + StirrupBarDia * AnchorL * Math.Cos(((HookAngleDegree - 90) / SegmentAngle) * Angle)));
                    InsertPoints.Add(pointN[1] - (Distancey + StirrupBarDia * AnchorL * Math.Sin(((HookAngleDegree - 90) / SegmentAngle) * Angle)));
                    InsertPoints.Add(Z);
                }
                else if (HookAngleDegree == 90)
                {
                    InsertPoints.Add(pointN[0] - StirrupBarDia * AnchorL);
                    InsertPoints.Add(pointN[1]);
                    InsertPoints.Add(Z);
                }


                // The same kind of hook is added at the head of the list, starting from the first
                // stored point.
                pointN[0] = InsertPoints[0];
                pointN[1] = InsertPoints[1];
                for (int m = 1; m <= ((HookAngleDegree - 90) / SegmentAngle); m++)
                {
                    Distancex = DrawRadius - DrawRadius * Math.Cos(m * Angle);
                    Distancey = DrawRadius * Math.Sin(m * Angle);

                    //Get New Points
                    InsertPoints.Insert(0, X);
                    InsertPoints.Insert(0, pointN[1] - Distancey);
                    InsertPoints.Insert(0, pointN[0] - Distancex);
                }
                InsertPoints.Insert(0, X);
                if (HookAngleDegree == 135)
                {
                    InsertPoints.Insert(0, pointN[1] - (Distancey + StirrupBarDia * AnchorL * Math.Sin(((HookAngleDegree - 90) / SegmentAngle) * Angle)));
                    InsertPoints.Insert(0, pointN[0] - (Distancex + StirrupBarDia * AnchorL * Math.Cos(((HookAngleDegree - 90) / SegmentAngle) * Angle)));
                }
                else if (HookAngleDegree == 180)
                {
                    // Here 1.5707963267948966 is π/2. It turns the leg direction of the 180-degree
                    // head hook a quarter turn from the direction the 135-degree case uses.
                    InsertPoints.Insert(0, pointN[1] - (Distancey + StirrupBarDia * AnchorL * Math.Sin((((HookAngleDegree - 90) / SegmentAngle) * Angle) - 1.5707963267948966)));
                    InsertPoints.Insert(0, pointN[0] - (Distancex + StirrupBarDia * AnchorL * Math.Cos((((HookAngleDegree - 90) / SegmentAngle) * Angle) - 1.5707963267948966)));

                }
                else
                {
                    // For any other hook angle, the head leg runs straight down in y by AnchorL
                    // stirrup diameters from the first point.
                    InsertPoints.Insert(0, pointN[1] - (StirrupBarDia * AnchorL));
                    InsertPoints.Insert(0, pointN[0]);
                }



                double[] InsertPointsArray = InsertPoints.ToArray();


                // Geometry between BeginBlock and EndBlock goes into the block definition. The
                // faces come from CreateDXF_AllBarFaces, which receives the point array, the main
                // bar diameter times 1000 and false, and they are written as a polyline with the
                // Poly3D flag.
                ProESTPlus.AECDXFWriter.BeginBlock(strDXFBlockName);
                List<double[]> xy = CreateDXF_AllBarFaces(ref InsertPointsArray, MainBarDia * 1000, false);
                ProESTPlus.AECDXFWriter.WriteDXF_2DPolyline(ProESTPlus.AECDXFWriter.StreamWriterInit(ProESTPlus.AECDXFWriter.Section.Blocks), ProESTPlus.AECDXFWriter.LayerName, xy, ProESTPlus.AECDXFWriter.PolylineFlag.Poly3D);
                ProESTPlus.AECDXFWriter.EndBlock();

                ItemTies += 1;

            }

            retStirrups = 0;
            // Only one stirrup is placed when the remaining length is shorter than one spacing.
            // Otherwise the count is |DistanceTravelled - L| / spacing, rounded by
            // Convert.ToInt32. With L 5 and spacing 0.15 that is 33.33, which rounds to 33.
            if (DistanceTravelled == L | Math.Abs(DistanceTravelled - L) < Internalspacing)
            {
                Inserted = 1;
            }
            else
            {
                Inserted = Convert.ToInt32(Math.Abs(DistanceTravelled - L) / Internalspacing);
            }

            double[] insertionPt = new double[3];
            double[] sPoint = StirrupPLEntity.StartPoint;
            double[] ePoint = StirrupPLEntity.EndPoint;

            try
            {
                // Stirrups are placed c spacings along X when the line's AngleinDegrees is 0, and
                // along Y otherwise. The block is rotated by -90 or 0 degrees respectively. Any
                // exception stops the placement and is swallowed, so stirrups written before the
                // failure remain.
                for (int c = 0; c <= Inserted - 1; c++)
                {
                    if (StirrupPLEntity.AngleinDegrees == 0)
                    {
                        insertionPt[0] = sPoint[0] + CoverDistance + DistanceTravelled + c * Internalspacing;
                        insertionPt[1] = sPoint[1];
                        insertionPt[2] = sPoint[2];
                        Angle = 90;
                    }
                    else
                    {
                        insertionPt[0] = sPoint[0];
                        insertionPt[1] = sPoint[1] + CoverDistance + DistanceTravelled + c * Internalspacing;
                        insertionPt[2] = sPoint[2];
                        Angle = 0;
                    }

                    ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(strDXFBlockName, insertionPt, -Angle, 1, 1, 1);
                }
            }
            catch
            {
            }

        }

         

        /// <summary>
        /// Draws a red model-space line between the row's start and end coordinates. If any step
        /// throws, the error is logged with the method name and time, and the method returns null,
        /// or the line if it had already been created.
        /// </summary>
        public static AcadLine ConvertacLine(BuildingDBase.LINERow drLine)
        {
            AcadLine acLine = null;
            try
            {
                double[] StartPoint = new double[3];
                double[] EndPoint = new double[3];
                StartPoint[0]= drLine.SX;
                StartPoint[1] = drLine.SY;
                StartPoint[2] = drLine.SZ;

                EndPoint[0] = drLine.EX;
                EndPoint[1] = drLine.EY;
                EndPoint[2] = drLine.EZ;
                acLine = Program.objACAD.ActiveDocument.ModelSpace.AddLine(StartPoint, EndPoint);
                acLine.color = ACAD_COLOR.acRed;

            }
            catch (Exception ex)
            {
                string StrErrorMessage = "Error Message : " +
                     ex.Message + ", Method Name : " +
                     MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now;
                ErrorSystem.TraceService(StrErrorMessage);
            }
            return acLine;
        }        


        /// <summary>
        /// Draws a closed lightweight polyline centred on the origin. Its corners run
        /// counter-clockwise from top-right as four x,y pairs, and it is returned through PL. For
        /// width 0.3 and height 0.5 the corners are at (±0.15, ±0.25).
        /// </summary>
        public static void AddRectangleAtOrigin(double width, double Height, ref AcadLWPolyline PL)
        {
            double[] StartPoint = {0,0,0};
            double[] LocationPoints = new double[8];
            LocationPoints[0] = StartPoint[0] + width / 2;
            LocationPoints[1] = StartPoint[1] + Height / 2;

            LocationPoints[2] = StartPoint[0] - width / 2;
            LocationPoints[3] = StartPoint[1] + Height / 2;

            LocationPoints[4] = StartPoint[0] - width / 2;
            LocationPoints[5] = StartPoint[1] - Height / 2;

            LocationPoints[6] = StartPoint[0] + width / 2;
            LocationPoints[7] = StartPoint[1] - Height / 2;

            PL = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(LocationPoints);
            PL.Closed = true;                          
        }

        /// <summary>
        /// Takes the section from the bar row: width is the beam's B, height is LT - LF and the
        /// level is LT. The cover is MinCover divided by 1000. The first distribution call uses
        /// BTTDia and the second uses BBTDia, each divided by 1000.
        /// </summary>
        public static void RebarBeams(
           ref IAcadApplication objACAD,
              AcadLWPolyline PL_Bars,
              AcadLWPolyline PL_Stirrups,
              AcadLine BeamCenterLine,
              BuildingDBase.BeamBarsRow drBar,
              double StirrupBarDia,
              DBOptions.GeneralRow drGenDefaults,
              DBOptions.BeamSpecRow drBeamSpec)
        {
            AcadEntity[] arrobj = null;
            AcadEntity Obj = null;
            double Width = drBar.BEAMRow.B;
            double Height = drBar.LT - drBar.LF;
            double Level = drBar.LT;

            double Cover = drBeamSpec.MinCover / 1000;
            double k = drGenDefaults.TorSteel_k;
            double SA = drGenDefaults.SegAngl;

            BuildingDBase.BEAMRow drBeamRow;

            drBeamRow = drBar.BEAMRow;
            BuildingDBase.BEAMRow PreviousBeam;
            // The previous beam is looked at only when the PBC flag is set. If that beam is also
            // ACT, the bar row is marked as continuous on the left with SContyL. The next beam is
            // handled the same way with NBC and SContyR.
            if (drBeamRow.PBC == true)
            {
                PreviousBeam = drBeamRow.PreviousBeam;
            }
            else
            {
                PreviousBeam = null;
            }
            if ((PreviousBeam != null && PreviousBeam.ACT))
            {
                drBar.SContyL = true;
            }

            BuildingDBase.BEAMRow NextBeam;
            if (drBeamRow.NBC == true)
            {
                NextBeam = drBeamRow.NextBeam;
            }
            else
            {
                NextBeam = null;
            }

            if ((NextBeam != null && NextBeam.ACT))
            {
                drBar.SContyR = true;
            }

            // The centre line is moved to the bar level so that the rotation afterwards places the
            // bars at height LT.
            double[] _StartPoint = BeamCenterLine.StartPoint;
            double[] _EndPoint = BeamCenterLine.EndPoint;
            _StartPoint[2] = Level;
            _EndPoint[2] = Level;
            BeamCenterLine.StartPoint = _StartPoint;
            BeamCenterLine.EndPoint = _EndPoint;
            // The entities are created at the origin. Each batch must be rotated right after its
            // own call, because arrobj is replaced by the next call.
            DistributeBeamBottomAndTopBars(PL_Bars, false, Width, Height, Level, ref arrobj, PL_Stirrups, Cover, drBar.BTTDia / 1000, StirrupBarDia, BeamCenterLine, drBar);
            for (int i = 0; i <= arrobj.Length - 1; i++)
            {
                Obj = arrobj[i];
                RotateObjAbtXYZAxes(ref Obj, BeamCenterLine);

            }
            DistributeBeamBottomAndTopBars(PL_Bars, true, Width, Height, Level, ref arrobj, PL_Stirrups, Cover, drBar.BBTDia / 1000, StirrupBarDia, BeamCenterLine, drBar);

            for (int i = 0; i <= arrobj.Length - 1; i++)
            {
                Obj = arrobj[i];
                RotateObjAbtXYZAxes(ref Obj, BeamCenterLine);
            }
        }

        /// <summary>
        /// This overload takes width, height, level, bar diameters and counts directly. The cover
        /// comes from MinCover converted to metres using the unit recorded in L_MinCover.
        /// </summary>
        public static void RebarBeams(
           ref IAcadApplication objACAD,
              AcadLWPolyline PL_Bars,
              AcadLWPolyline PL_Stirrups,
              AcadLine BeamCenterLine,
              double Width, double Height, double Level, double BTTDia, double BBTDia,
              double StirrupBarDia, double SA, double k,
              BuildingDBase.BEAMRow drBeamRow, DBOptions.BeamSpecRow drBeamSpec,
                int NOBT = 1, int NOBB = 1)
        {
            AcadEntity[] arrobj = null;
            AcadEntity Obj = null;

            double Cover = 0;

            DBOptions.UnitSystemBeamSpecRow drUnitSys;
            drUnitSys = ProESTMDI.ME.dsReBarOptions.UnitSystemBeamSpec[0];

            Cover = GARDENIA.UnitSystems.ConvertLength(drBeamSpec.MinCover, (GARDENIA.UnitSystems.LengthUnits)drUnitSys.L_MinCover, GARDENIA.UnitSystems.LengthUnits.m).value;

            double[] _StartPoint = BeamCenterLine.StartPoint;
            double[] _EndPoint = BeamCenterLine.EndPoint;
            _StartPoint[2] = Level;
            _EndPoint[2] = Level;
            BeamCenterLine.StartPoint = _StartPoint;
            BeamCenterLine.EndPoint = _EndPoint;

            double LengthWithoutCover, HeightWithoutCover;

            // Both lengths are reduced by two covers and by half of each of the two bar diameters.
            // For LT - LF of 0.5, cover 0.025 and both diameters 0.02, this gives 0.5 - 0.05 -
            // 0.02 = 0.43.
            LengthWithoutCover = drBeamRow.LT - drBeamRow.LF - (Cover * 2) - ((BBTDia / 2 + BTTDia / 2));
            HeightWithoutCover = drBeamRow.L - (Cover * 2) - ((BBTDia / 2 + BTTDia / 2));

            //===  Distribute Bottom Bars ===
            DistributeBeamBottomAndTopBars(PL_Bars, false, Width, Height, Level,
                                    ref  arrobj,
                                    PL_Stirrups,
                                    Cover,
                                    BTTDia,
                                    StirrupBarDia,
                                    BeamCenterLine.Length,
                                    drBeamRow.EndingSupprotWidth,
                                    drBeamRow.StaringSupprotWidth,
                                    drBeamRow,
                                    NOBT,
                                    LengthWithoutCover,
                                    HeightWithoutCover,
                                    default,
                                    drBeamRow.NextBeam == null ? 0 : drBeamRow.NextBeam.D,
                                    drBeamRow.PreviousBeam == null ? 0 : drBeamRow.PreviousBeam.D
                                );

            // The same rotation pass follows each distribution call. When a neighbouring beam is
            // missing, its depth is passed as 0.
            for (int i = 0; i <= arrobj.Length - 1; i++)
            {
                Obj = arrobj[i];
                RotateObjAbtXYZAxes(ref Obj, BeamCenterLine);
            }


            DistributeBeamBottomAndTopBars(PL_Bars, true, Width, Height, Level,
                                    ref  arrobj,
                                    PL_Stirrups,
                                    Cover,
                                    BBTDia,
                                    StirrupBarDia,
                                    BeamCenterLine.Length,
                                    drBeamRow.EndingSupprotWidth,
                                    drBeamRow.StaringSupprotWidth,
                                    drBeamRow,
                                    NOBB,
                                    LengthWithoutCover,
                                    HeightWithoutCover,
                                    default,
                                    drBeamRow.NextBeam == null ? 0 : drBeamRow.NextBeam.D,
                                    drBeamRow.PreviousBeam == null ? 0 : drBeamRow.PreviousBeam.D
                                );


            for (int i = 0; i <= arrobj.Length - 1; i++)
            {
                Obj = arrobj[i];
                RotateObjAbtXYZAxes(ref Obj, BeamCenterLine);
            }



        }

        //== This has overloaded method, same name but diff parameters
        public static void RebarBeams(ref IAcadApplication objACAD, AcadLWPolyline PL_Bars, AcadLWPolyline PL_Stirrups, AcadArc BeamCenterArc, double Width, double Height, double Level, double BTTDia, double BBTDia,
                                                                                                                                                double StirrupBarDia, double SA, double k, BuildingDBase.BEAMRow drBeamRow, DBOptions.BeamSpecRow drBeamSpec,
                                                                                                                                                int NOBT = 1, int NOBB = 1)
        {
            AcadEntity[] arrobj = null;
            AcadEntity Obj = null;
    

            double Cover = drBeamSpec.MinCover / 1000;
           
            // The z values are set only on the local arrays; they are not assigned back to the arc
            // here.
            double[] _StartPoint = BeamCenterArc.StartPoint;
            double[] _EndPoint = BeamCenterArc.EndPoint;
            _StartPoint[2] = Level;
            _EndPoint[2] = Level;

            Cover = drBeamSpec.MinCover / 1000;
            double LengthWithoutCover = drBeamRow.LT - drBeamRow.LF - (Cover * 2) - ((BBTDia / 2 + BTTDia / 2) / 1000);

            double HeightWithoutCover = drBeamRow.L - (Cover * 2) - ((BBTDia / 2 + BTTDia / 2) / 1000);

            //====  Distribute the Bottom Bars ====
            try
            {
                DistributeBeamBottomAndTopBars(PL_Bars, false, Width, Height, Level,
                                                                                ref  arrobj,
                                                                                PL_Stirrups,
                                                                                Cover,
                                                                                BTTDia,
                                                                                StirrupBarDia,
                                                                                BeamCenterArc.ArcLength,
                                                                                drBeamRow.EndingSupprotWidth,
                                                                                drBeamRow.StaringSupprotWidth,
                                                                                drBeamRow,
                                                                                NOBT,
                                                                                LengthWithoutCover,
                                                                                HeightWithoutCover,
                                                                                BeamCenterArc,
                                                                                drBeamRow.NextBeam == null ? 0 : drBeamRow.NextBeam.D,
                                                                                drBeamRow.PreviousBeam == null ? 0 : drBeamRow.PreviousBeam.D

                                                                                );
            }
            catch
            {
            }


            // Entities are rotated only when the beam row's Tbl is "line", compared without regard
            // to case. Otherwise they stay where the distribution placed them.
            for (int i = 0; i <= arrobj.Length - 1; i++)
            {
                Obj = arrobj[i];
                if (drBeamRow.Tbl.ToLower() == "line")
                    RotateObjAbtXYZAxes(ref Obj, BeamCenterArc.TotalAngle, BeamCenterArc.StartPoint);
            }

            DistributeBeamBottomAndTopBars(PL_Bars, true, Width, Height, Level,
                                                                            ref  arrobj,
                                                                            PL_Stirrups,
                                                                            Cover,
                                                                            BBTDia,
                                                                            StirrupBarDia,
                                                                            BeamCenterArc.ArcLength,
                                                                            drBeamRow.EndingSupprotWidth,
                                                                            drBeamRow.StaringSupprotWidth,
                                                                            drBeamRow,
                                                                            NOBB,
                                                                            LengthWithoutCover,
                                                                            HeightWithoutCover,
                                                                            BeamCenterArc,
                                                                            drBeamRow.NextBeam == null ? 0 : drBeamRow.NextBeam.D,
                                                                            drBeamRow.PreviousBeam == null ? 0 : drBeamRow.PreviousBeam.D

                                                                            );
            for (int i = 0; i <= arrobj.Length - 1; i++)
            {
                Obj = arrobj[i];
                if (drBeamRow.Tbl.ToLower() == "line")
                    RotateObjAbtXYZAxes(ref Obj, BeamCenterArc.TotalAngle, BeamCenterArc.StartPoint);
            }
        }




        /// <summary>
        /// Entities are built around the origin. The object is first moved from the origin to the
        /// beam's start point, and every rotation then pivots about that point.
        /// </summary>
        public static void RotateObjAbtXYZAxes(ref AcadEntity RotatingObject, AcadLine BeamPath)
        {
            double[] STPoint = new double[3];
            // Translate to Beam start point
            STPoint[0] = 0;
            STPoint[1] = 0;
            STPoint[2] = 0;
            double[] BeamStartPoint = BeamPath.StartPoint;

            RotatingObject.Move(STPoint, BeamStartPoint);


            double[] point2 = new double[3];
            point2[0] = BeamStartPoint[0] + 1;
            point2[1] = BeamStartPoint[1];
            point2[2] = BeamStartPoint[2];


            // A quarter turn about an axis through the start point parallel to X stands the
            // cross-section up into the vertical plane.
            RotatingObject.Rotate3D(BeamStartPoint, point2, Math.PI / 2);

            double[] point3 = new double[3];
            point3[0] = BeamStartPoint[0];
            point3[1] = BeamStartPoint[1];
            point3[2] = BeamStartPoint[2] + 1;


            // It is then turned about the vertical axis by the line angle plus 90 degrees. A beam
            // along +X, with Angle 0, gets a 90-degree turn.
            RotatingObject.Rotate3D(BeamStartPoint, point3, BeamPath.Angle + Math.PI / 2);
        }

        /// <summary>
        /// This works the same as the line overload, except the final turn about the vertical axis
        /// is 2·Angle + π/2. For an Angle of π/4 that is a half turn, π.
        /// </summary>
        public static void RotateObjAbtXYZAxes(ref AcadEntity RotatingObject, double Angle, double[] StartPoint)
        {
            double[] STPoint = new double[3];
            // Translate to Beam start point
            STPoint[0] = 0;
            STPoint[1] = 0;
            STPoint[2] = 0;

            double[] BeamStartPoint = StartPoint;

            RotatingObject.Move(STPoint, BeamStartPoint);

            double[] point2 = new double[3];
            point2[0] = BeamStartPoint[0] + 1;
            point2[1] = BeamStartPoint[1];
            point2[2] = BeamStartPoint[2];

            RotatingObject.Rotate3D(BeamStartPoint, point2, Math.PI / 2);

            double[] point3 = new double[3];
            point3[0] = BeamStartPoint[0];
            point3[1] = BeamStartPoint[1];
            point3[2] = BeamStartPoint[2] + 1;

            RotatingObject.Rotate3D(BeamStartPoint, point3, (2 * Angle + Math.PI / 2));
        }



    }
}
