/*
 * Builds beam reinforcement geometry in AutoCAD through the COM interop API. The two
 * DrawStirrupsToPolygonalBeams overloads turn a polyline outline into a 3D stirrup centerline made
 * of rounded corners, a raised lap over the first corner and a hook at each end. They sweep a
 * circular bar section along that centerline into a named block, then insert the block repeatedly
 * along Z at a fixed spacing, mirroring every second copy, and finally delete the input polyline
 * and its offset. The overloads differ in where spacing, extent and colour come from, and in how
 * exceptions are absorbed. GetCoords_BeamBars returns a flat x, y, z path for a longitudinal bar,
 * in a local frame measured along a beam line.
 */
using System;
using System.IO;
using Microsoft.VisualBasic;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using System.Windows.Forms;
using System.Collections.Generic;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {


        /// <summary>
        /// Spacing and extent come from drTies: Sp is divided by 1000 while LF and LT are used as
        /// given, so copies start at the polyline elevation plus LF. HookAngle is in radians.
        /// retStirrups is replaced by a new list. The caller's polyline is deleted at the end and
        /// must not be used afterwards.
        /// </summary>
        public static void DrawStirrupsToPolygonalBeams(AcadLWPolyline StirrupPLEntity, double MainBarDia, double StirrupBarDia, int AnchorL, double HookAngle, ref List<AcadEntity> retStirrups, int ItemTies, BuildingDBase.BeamTiesRow drTies, double k, double SegmentAngle)
        {

            double Ang = 0;
            double[] stPoint = null;
            double[] insPoint = { 0, 0, 0 };
            double[] stPoint2 = null;
            Acad3DSolid StirrupSec = default(Acad3DSolid);
            AcadBlock objBlock = null;
            string blockName = null;
            AcadBlockReference Rslt = default(AcadBlockReference);
            int pLayer = 0;

            double BarS = drTies.Sp / 1000d;
            double StartLength = drTies.LF;
            double FinishLength = drTies.LT;
            int NBar = 0;
            int i = 0;

            // The bar centerline follows an offset of the outline by −(k + 0.5)·StirrupBarDia, the
            // same distance L used below as bend radius, so each offset vertex becomes the centre
            // of a corner arc. Only the first curve returned by Offset is used.
            object[] tempObj = (object[])StirrupPLEntity.Offset(-(k + 0.5) * StirrupBarDia);
            AcadLWPolyline StirrupPL = (AcadLWPolyline)tempObj[0];
            stPoint = (double[])StirrupPL.Coordinates;
            List<double> objCoordCollection = new List<double>();
            double L = 0;
            double cx1 = 0;
            double cy1 = 0;
            double kLs = 0;
            int n1 = 0;
            double Elev = 0;
            Elev = StirrupPL.Elevation;
            // Vertex v (i = 2v, and i / 2 is integer division) gets a quarter arc of radius L from
            // v·90° to v·90° + 90°, sampled every SegmentAngle degrees, so the code assumes each
            // vertex turns the outline 90° counterclockwise. With SegmentAngle 15 each arc has 7
            // points; if 90 is not a multiple, sampling stops short, e.g. 20 gives 0, 20, 40, 60,
            // 80°. The last corner is lifted by StirrupBarDia.
            for (i = 0; i <= stPoint.Length - 1; i = i + 2)
            {
                // Find cordinates of the circle center
                if (i == stPoint.Length - 2)
                    Elev = StirrupPL.Elevation + StirrupBarDia;
                L = (k + 0.5) * StirrupBarDia;
                for (int seg = 0; seg <= (90 / SegmentAngle); seg++)
                {
                    kLs = (seg * SegmentAngle + i / 2 * 90) / 180 * PI;
                    cx1 = L * Math.Cos(kLs);
                    cy1 = L * Math.Sin(kLs);
                    objCoordCollection.Add(stPoint[i] + cx1);
                    objCoordCollection.Add(stPoint[i + 1] + cy1);
                    objCoordCollection.Add(Elev);
                }
                // n1 counts the first corner's values, three per point: 21 for SegmentAngle 15.
                if (i == 0)
                    n1 = objCoordCollection.Count;
                // The first corner is appended again with z set to the raised Elev, so the path
                // laps past its start one bar diameter above the starting corner instead of lying
                // on it.
                if (i == stPoint.Length - 2)
                {
                    for (int l0 = 0; l0 <= n1 - 1; l0 = l0 + 1)
                    {
                        if (l0 % 3 == 2)
                            objCoordCollection.Add(Elev);
                        else
                            objCoordCollection.Add(objCoordCollection[l0]);
                    }
                }
            }


            // kLs becomes the angular step in radians; hkDegree is HookAngle in degrees for the
            // exact-value branch tests below.
            kLs = SegmentAngle / 180 * PI;
            var hkDegree = HookAngle * 180 / PI;

            // The name encodes both diameters, AnchorL, beam width B, LT − LF and hook degrees, so
            // equal beams share one definition. The other overload uses the same pattern, so a
            // block built by either is reused by both. Number formatting follows the current
            // culture.
            blockName = "BS" + MainBarDia.ToString("#0.000") + "_" + StirrupBarDia.ToString("#0.000") + "_" + AnchorL.ToString("#0.000") + "_" + drTies.BEAMRow.B.ToString("#0.000") + "X" + (drTies.BEAMRow.LT - drTies.BEAMRow.LF).ToString("#0.000") + "_" + (HookAngle * 180 / PI).ToString("#0.00");

            // Hook geometry and the solid are only built when the name is not defined yet;
            // otherwise the existing block is inserted as it is.
            if (!isBlockExists(blockName))
            {
                //**************** Last Segment of the Hook Given in the Instruction File *************************
                double[] i1 = { objCoordCollection[objCoordCollection.Count - 3], objCoordCollection[objCoordCollection.Count - 2] };
                // i1 is the end of the lapped first corner, at 90° on its arc. Subtracting (L sin
                // θ, L − L cos θ) from i1 equals centre + L(cos(90° + θ), sin(90° + θ)),
                // continuing the same circle past 90° by hkDegree − 90: three points for a 135°
                // hook at SegmentAngle 15.
                for (i = 1; i <= (hkDegree - 90) / SegmentAngle; i++)
                {
                    cx1 = L * Math.Sin(i * kLs);
                    cy1 = L - L * Math.Cos(i * kLs);
                    objCoordCollection.Add(i1[0] - cx1);
                    objCoordCollection.Add(i1[1] - cy1);
                    objCoordCollection.Add(Elev);
                }
                if (hkDegree == 135)
                {
                    // This is a straight tail of length StirrupBarDia·AnchorL from the last arc
                    // point along (−cos 45°, −sin 45°), because (hkDegree − 90)/SegmentAngle·kLs
                    // is 45° in radians. It relies on cx1 and cy1 as the loop left them.
                    objCoordCollection.Add(i1[0] - (cx1 + StirrupBarDia * AnchorL * Math.Cos((hkDegree - 90) / SegmentAngle * kLs)));
                    objCoordCollection.Add(i1[1] - (cy1 + StirrupBarDia * AnchorL * Math.Sin((hkDegree - 90) / SegmentAngle * kLs)));
                    objCoordCollection.Add(Elev);
                }
                else if (hkDegree == 90)
                {
                    // For 90° the arc loop adds nothing and the tail runs from i1 straight in −X.
                    // Any other angle, 180° included, gets no tail at this end.
                    objCoordCollection.Add(i1[0] - StirrupBarDia * AnchorL);
                    objCoordCollection.Add(i1[1]);
                    objCoordCollection.Add(Elev);
                }

                // The opening hook starts at the first path point, angle 0 on the first corner
                // arc, and bends the other way, from 0° to −θ. Each point is inserted at index 0
                // with z pushed first, so the list keeps x, y, z order and begins at the tail end.
                // These points stay at the unraised elevation.
                i1[0] = objCoordCollection[0];
                i1[1] = objCoordCollection[1];
                for (i = 1; i <= (hkDegree - 90) / SegmentAngle; i++)
                {
                    cx1 = L - L * Math.Cos(i * kLs);
                    cy1 = L * Math.Sin(i * kLs);
                    objCoordCollection.Insert(0, StirrupPL.Elevation);
                    objCoordCollection.Insert(0, i1[1] - cy1);
                    objCoordCollection.Insert(0, i1[0] - cx1);
                }
                objCoordCollection.Insert(0, StirrupPL.Elevation);
                // These branches add the start tail ahead of the arc points. At 135° it runs along
                // (−cos 45°, −sin 45°) from the arc end. At 180° the angle is 90° − 90° = 0,
                // giving a step of StirrupBarDia·AnchorL in −X from the arc end at −90°. Anything
                // else, 90° included, drops straight down in −Y from the first arc point.
                if (hkDegree == 135)
                {
                    objCoordCollection.Insert(0, i1[1] - (cy1 + StirrupBarDia * AnchorL * Math.Sin((hkDegree - 90) / SegmentAngle * kLs)));
                    objCoordCollection.Insert(0, i1[0] - (cx1 + StirrupBarDia * AnchorL * Math.Cos((hkDegree - 90) / SegmentAngle * kLs)));
                }
                else if (hkDegree == 180)
                {
                    objCoordCollection.Insert(0, i1[1] - (cy1 + StirrupBarDia * AnchorL * Math.Sin((hkDegree - 90) / SegmentAngle * kLs - PI / 2)));
                    objCoordCollection.Insert(0, i1[0] - (cx1 + StirrupBarDia * AnchorL * Math.Cos((hkDegree - 90) / SegmentAngle * kLs - PI / 2)));
                }
                else
                {
                    objCoordCollection.Insert(0, i1[1] - StirrupBarDia * AnchorL);
                    objCoordCollection.Insert(0, i1[0]);
                }

                // stPoint2 is the whole centerline: start tail, start hook, corner arcs, raised
                // lap and end hook.
                stPoint2 = objCoordCollection.ToArray();

                ItemTies = ItemTies + 1;
                // Any block already carrying the name is deleted, with delete errors ignored,
                // before a fresh definition is added at the origin.
                foreach (AcadBlock objBlock_loopVariable in Program.objACAD.ActiveDocument.Blocks)
                {
                    objBlock = objBlock_loopVariable;
                    try
                    {
                        if (objBlock.Name == blockName)
                            objBlock.Delete();
                    }
                    catch
                    {
                    }
                }
                objBlock = Program.objACAD.ActiveDocument.Blocks.Add(insPoint, blockName);
                AcadEntity[] objects = new AcadEntity[1];

                double[] p1Point = { 0, 0, 0 };
                // A circle of bar radius is made in model space and passed with the path to
                // RotateObjAbtXYZAxes. It is then turned into a region and swept along a 3D
                // polyline of stPoint2. The solid goes into the block, so the circle, region and
                // path are temporaries deleted afterwards.
                AcadEntity objCircSec = (AcadEntity)Program.objACAD.ActiveDocument.ModelSpace.AddCircle(p1Point, StirrupBarDia / 2);

                RotateObjAbtXYZAxes(ref objCircSec, stPoint2);
                objects[0] = objCircSec;
                object[] tempObj2 = (object[])(Program.objACAD.ActiveDocument.ModelSpace.AddRegion(objects));
                var objRegion = (AcadRegion)tempObj2[0];
                var objPolyline3DPath = Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(stPoint2);
                StirrupSec = objBlock.AddExtrudedSolidAlongPath(objRegion, objPolyline3DPath);
                StirrupSec.color = ACAD_COLOR.acRed;
                StirrupSec.Lineweight = (ACAD_LWEIGHT)pLayer;

                objCircSec.Delete();
                objRegion.Delete();
                objPolyline3DPath.Delete();
            }

            retStirrups = new List<AcadEntity>();
            // NBar is |LT − LF| / BarS rounded by Convert.ToInt32, which rounds to nearest with
            // halves to even. Sp 150, LF 0 and LT 3 give 3 / 0.15 = 20. Equal ends, or an extent
            // shorter than one spacing, still give one stirrup.
            if ((StartLength != FinishLength) && Math.Abs(StartLength - FinishLength) >= BarS)
                NBar = Convert.ToInt32(Math.Abs(StartLength - FinishLength) / BarS);
            else
                NBar = 1;
            double[] inPp = { 0, 0, 0 };
            double[] midP = { 0, 0, 0 };
            double[] midP1 = { 0, 0, 0 };
            double[] tp = null;
            // midP is the midpoint of the original outline's first edge, at its elevation;
            // together with each insertion point it defines the mirror line.
            tp = (double[])StirrupPLEntity.Coordinates;
            midP[0] = (tp[0] + tp[2]) / 2;
            midP[1] = (tp[1] + tp[3]) / 2;
            midP[2] = StirrupPLEntity.Elevation;
            midP1[0] = (tp[2] + tp[4]) / 2;
            midP1[1] = (tp[3] + tp[5]) / 2;
            midP1[2] = StirrupPLEntity.Elevation;
            AcadBlockReference objInsert = null;
            int mr = 0;

            for (i = 0; i <= NBar - 1; i++)
            {
                // Copies stack along Z from Elevation + StartLength in steps of BarS, all at X = Y
                // = 0 with unit scale and rotation −Ang, which is 0.
                inPp[0] = 0;
                inPp[1] = 0;
                inPp[2] = StirrupPLEntity.Elevation + StartLength + i * BarS;
                Rslt = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(inPp, blockName, 1, 1, 1, -Ang, System.Reflection.Missing.Value);

                // Each odd-indexed copy is replaced by its mirror across the line from midP to its
                // insertion point, so successive stirrups alternate orientation. The unmirrored
                // insert is deleted, and only the mirror is returned.
                mr = i % 2;
                switch (mr)
                {
                    case 1:
                        objInsert = (AcadBlockReference)Rslt.Mirror(midP, inPp);
                        Rslt.Delete();
                        retStirrups.Add((AcadEntity)objInsert);
                        break;
                    default:
                        retStirrups.Add((AcadEntity)Rslt);
                        break;
                }

            }

            // The caller's outline and the offset copy are both removed from the drawing.
            StirrupPLEntity.Delete();
            StirrupPL.Delete();
        }

        /// <summary>
        /// Extent runs from 0 to drBeam.L at Spacing, with no /1000 scaling, and the solid's colour
        /// comes from the BeamSpec options. Most COM calls sit in try blocks whose exceptions are
        /// discarded. A failure during insertion therefore leaves retStirrups holding only the
        /// stirrups made so far, instead of throwing.
        /// </summary>
        public static void DrawStirrupsToPolygonalBeams(AcadLWPolyline StirrupPLEntity, double MainBarDia, double StirrupBarDia, int AnchorL, double HookAngle, ref List<AcadEntity> retStirrups, int ItemTies, double k, double SegmentAngle, BuildingDBase.BEAMRow drBeam, double Spacing)
        {

            double Ang = 0;
            double[] stPoint = null;
            double[] insPoint = { 0, 0, 0 };
            double[] stPoint2 = null;
            Acad3DSolid StirrupSec = null;
            AcadBlock objBlock = null;
            string blockName = null;
            AcadBlockReference Rslt = default(AcadBlockReference);
            int pLayer = 0;

            double BarS = Spacing;
            double StartLength = 0;
            double FinishLength = drBeam.L;
            double NBar = Convert.ToInt32(Math.Abs(StartLength - FinishLength) / BarS);
            double line1len = drBeam.LT - drBeam.LF;
            // Only row 0 of BeamSpec is read; it supplies StirrupsClr.
            DBOptions.BeamSpecRow drBeamSpec = (DBOptions.BeamSpecRow)ProESTMDI.ME.dsReBarOptions.BeamSpec.Rows[0];
            int i = 0;

            AcadLWPolyline StirrupPL = null;
            try {
                // If Offset throws, the unoffset outline itself becomes the path, so the bends are
                // centred on the outline vertices.
                object[] tempObj = (object[])StirrupPLEntity.Offset(-(k + 0.5) * StirrupBarDia);
                StirrupPL = (AcadLWPolyline)tempObj[0];
                stPoint = (double[])StirrupPL.Coordinates;
            } catch {
                StirrupPL = StirrupPLEntity;
                stPoint = (double[])StirrupPL.Coordinates;
            }

            List<double> objCoordCollection = new List<double>();
            double l = 0;
            double angle = 0;
            double y = 0;
            double x = 0;
            int n = 0;
            double Elev = 0;
            Elev = StirrupPL.Elevation;
            // The corner arcs are built as in the other overload: a quarter arc of radius l per
            // vertex, with the last corner and the repeated first corner lifted by StirrupBarDia.
            for (i = 0; i <= stPoint.Length - 1; i = i + 2) {
                // Find cordinates of the circle center
                if (i == stPoint.Length - 2)
                    Elev = StirrupPL.Elevation + StirrupBarDia;
                l = (k + 0.5) * StirrupBarDia;
                for (int seg = 0; seg <= (90 / SegmentAngle); seg = seg + 1) {
                    angle = (seg * SegmentAngle + i / 2 * 90) / 180 * PI;
                    x = l * Math.Cos(angle);
                    y = l * Math.Sin(angle);
                    objCoordCollection.Add(stPoint[i] + x);
                    objCoordCollection.Add(stPoint[i + 1] + y);
                    objCoordCollection.Add(Elev);
                }
                if (i == 0)
                    n = objCoordCollection.Count;
                if (i == stPoint.Length - 2) {
                    for (int l0 = 0; l0 <= n - 1; l0 = l0 + 1) {
                        if (l0 % 3 == 2)
                            objCoordCollection.Add(Elev);
                        else
                            objCoordCollection.Add(objCoordCollection[l0]);
                    }
                }
            }

            angle = SegmentAngle / 180 * PI;
            var hkDegree = HookAngle * 180 / PI;


            blockName = "BS" + MainBarDia.ToString("#0.000") + "_" + StirrupBarDia.ToString("#0.000") + "_" + AnchorL.ToString("#0.000") + "_" + drBeam.B.ToString("#0.000") + "X" + (drBeam.LT - drBeam.LF).ToString("#0.000") + "_" + (HookAngle * 180 / PI).ToString("#0.00");

            if (!isBlockExists(blockName)) {
                //**************** Last Segment of the Hook Given in the Instruction File *************************
                double[] i1 = { objCoordCollection[objCoordCollection.Count - 3], objCoordCollection[objCoordCollection.Count - 2] };
                // tangle is the bend beyond the 90° corner, e.g. 45 for a 135° hook.
                double tangle = hkDegree - 90;

                // Hook arcs and tails follow the same rules as the first overload; x and y keep
                // the last arc offsets for the tail formulas.
                for (i = 1; i <= (tangle / SegmentAngle); i = i + 1) {
                    x = l * Math.Sin(i * angle);
                    y = l - l * Math.Cos(i * angle);
                    objCoordCollection.Add(i1[0] - x);
                    objCoordCollection.Add(i1[1] - y);
                    objCoordCollection.Add(Elev);
                }

                if (hkDegree == 135) {
                    objCoordCollection.Add(i1[0] - (x + StirrupBarDia * AnchorL * Math.Cos(tangle / SegmentAngle * angle)));
                    objCoordCollection.Add(i1[1] - (y + StirrupBarDia * AnchorL * Math.Sin(tangle / SegmentAngle * angle)));
                    objCoordCollection.Add(Elev);
                } else if (hkDegree == 90) {
                    objCoordCollection.Add(i1[0] - StirrupBarDia * AnchorL);
                    objCoordCollection.Add(i1[1]);
                    objCoordCollection.Add(Elev);
                }

                i1[0] = objCoordCollection[0];
                i1[1] = objCoordCollection[1];
                for (i = 1; i <= tangle / SegmentAngle; i = i + 1) {
                    x = l - l * Math.Cos(i * angle);
                    y = l * Math.Sin(i * angle);
                    objCoordCollection.Insert(0, StirrupPL.Elevation);
                    objCoordCollection.Insert(0, i1[1] - y);
                    objCoordCollection.Insert(0, i1[0] - x);
                }

                objCoordCollection.Insert(0, StirrupPL.Elevation);
                if (hkDegree == 135) {
                    objCoordCollection.Insert(0, i1[1] - (y + StirrupBarDia * AnchorL * Math.Sin(tangle / SegmentAngle * angle)));
                    objCoordCollection.Insert(0, i1[0] - (x + StirrupBarDia * AnchorL * Math.Cos(tangle / SegmentAngle * angle)));
                } else if (hkDegree == 180) {
                    objCoordCollection.Insert(0, i1[1] - (y + StirrupBarDia * AnchorL * Math.Sin(tangle / SegmentAngle * angle - PI / 2)));
                    objCoordCollection.Insert(0, i1[0] - (x + StirrupBarDia * AnchorL * Math.Cos(tangle / SegmentAngle * angle - PI / 2)));
                } else {
                    objCoordCollection.Insert(0, i1[1] - StirrupBarDia * AnchorL);
                    objCoordCollection.Insert(0, i1[0]);
                }

                stPoint2 = objCoordCollection.ToArray();

                ItemTies = ItemTies + 1;
                foreach (AcadBlock objBlock_loopVariable in Program.objACAD.ActiveDocument.Blocks) {
                    objBlock = objBlock_loopVariable;
                    try {
                        if (objBlock.Name == blockName)
                            objBlock.Delete();
                    } catch {

                    }
                }
                objBlock = Program.objACAD.ActiveDocument.Blocks.Add(insPoint, blockName);
                AcadEntity objCircSec = null;
                AcadRegion objRegion = null;
                Autodesk.AutoCAD.Interop.Common.Acad3DPolyline objPolyline3DPath = null;
                // The finally block deletes the temporaries whether or not the sweep succeeded. If
                // the sweep's error is caught, the block added above stays in the drawing under
                // this name.
                try
                {
                    AcadEntity[] objects = new AcadEntity[1];
                    double[] p1Point = { 0, 0, 0 };
                    objCircSec = (AcadEntity)Program.objACAD.ActiveDocument.ModelSpace.AddCircle(p1Point, StirrupBarDia / 2);
                    RotateObjAbtXYZAxes(ref objCircSec, stPoint2);
                    objects[0] = objCircSec;
                    object[] tempObj2 = (object[])Program.objACAD.ActiveDocument.ModelSpace.AddRegion(objects);
                    objRegion = (AcadRegion)tempObj2[0];
                    objPolyline3DPath = (Autodesk.AutoCAD.Interop.Common.Acad3DPolyline)Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(stPoint2);
                    StirrupSec = objBlock.AddExtrudedSolidAlongPath(objRegion, objPolyline3DPath);
                    // The colour comes from StirrupsClr via GetColorByRGB rather than a fixed
                    // index colour.
                    StirrupSec.TrueColor = GetColorByRGB(drBeamSpec.StirrupsClr);
                    StirrupSec.Lineweight = (ACAD_LWEIGHT)pLayer;
                }
                catch{
                }
                finally {
                    objCircSec.Delete();
                    objRegion.Delete();
                    objPolyline3DPath.Delete();
                }
            }

            retStirrups = new List<AcadEntity>();
            // With StartLength 0 the count is L / Spacing rounded: L 4.2 with Spacing 0.2 gives
            // 21, and L below one spacing gives 1.
            if ((StartLength != FinishLength) && Math.Abs(StartLength - FinishLength) >= BarS)
                NBar = Convert.ToInt32(Math.Abs(StartLength - FinishLength) / BarS);
            else
                NBar = 1;
            double[] inPp = { 0, 0, 0 };
            double[] midP = { 0, 0, 0 };
            double[] midP1 = { 0, 0, 0 };
            double[] tp = null;
            tp = (double[])StirrupPLEntity.Coordinates;
            midP[0] = (tp[0] + tp[2]) / 2;
            midP[1] = (tp[1] + tp[3]) / 2;
            midP[2] = StirrupPLEntity.Elevation;
            midP1[0] = (tp[2] + tp[4]) / 2;
            midP1[1] = (tp[3] + tp[5]) / 2;
            midP1[2] = StirrupPLEntity.Elevation;
            AcadBlockReference objInsert = null;
            int mr = 0;
            // An exception ends the loop silently and keeps the stirrups already added.
            try {
                for (i = 0; i <= NBar - 1; i = i + 1) {
                    inPp[0] = 0;
                    inPp[1] = 0;
                    inPp[2] = StirrupPLEntity.Elevation + StartLength + i * BarS;
                    Rslt = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(inPp, blockName, 1, 1, 1, -Ang, System.Reflection.Missing.Value);

                    mr = i % 2;
                    switch (mr) {
                        case 1:
                            objInsert = (AcadBlockReference)Rslt.Mirror(midP, inPp);
                            Rslt.Delete();
                            retStirrups.Add((AcadEntity)objInsert);
                            break;
                        default:
                            retStirrups.Add((AcadEntity)Rslt);
                            break;
                    }
                }
            } catch {
            }
            // Cleanup errors are ignored.
            try {
                StirrupPLEntity.Delete();
                StirrupPL.Delete();
            } catch {
            }
        }

        /// <summary>
        /// The result is a flat x, y, z array with z always 0, for a bar along BeamPath. X = 0 is
        /// the path start and X = Length its end, and only Length is read from the path. Each end
        /// is extended by its support width and bent with radius c = BarDia·(k + 0.5). k and
        /// segAngl come from row 0 of the General options.
        /// </summary>
        public static double[] GetCoords_BeamBars(AcadLine BeamPath, bool flgBottom, double LtSupportWidth, double RtSupportWidth, double BarDia, BuildingDBase.BeamBarsRow drBeam)
        {
            //  Options
            DBOptions.GeneralRow dr1 = (DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];
            double aL = 0;
            double aR = 0;
            double y0 = 0;
            double ay = 0;
            double by = 0;
            double stp = 0;
            double[] plPoints = { 0, 0 };
            var coordCollection = new List<double>();

            double LdDia = dr1.LdDia;
            double ldBarStr = dr1.LdBarStr;
            double ldBondStr = dr1.LdBondStr;
            double segAngl = dr1.SegAngl;
            double k = dr1.TorSteel_k;
            double c = BarDia * (k + 0.5);
            double Ang = 0;

            // Because aR is still 0, the first point is (−LtSupportWidth, LtSupportWidth, 0).
            coordCollection.Add(-LtSupportWidth);
            coordCollection.Add(-aR + LtSupportWidth);
            coordCollection.Add(0);

            // The left bend centre is (−Lt + c, −c). With point = centre + (−c cos θ, c sin θ),
            // the arc runs from (−Lt, −c) at 0° to (−Lt + c, 0) at 90°.
            plPoints[0] = -LtSupportWidth + c;
            plPoints[1] = -c;
            // Ang is a double compared with 90 / segAngl, so a ratio that is not whole stops the
            // arc short of 90°.
            for (Ang = 0; Ang <= 90 / segAngl; Ang = Ang + 1) {
                stp = (Ang * segAngl + 0) / 180 * PI;
                ay = -c * Math.Cos(stp);
                by = c * Math.Sin(stp);
                coordCollection.Add(plPoints[0] + ay);
                coordCollection.Add(plPoints[1] + by);
                coordCollection.Add(0);
            }
            // The right bend centre is (Length + Rt − c, −c), since plPoints[1] is still −c. With
            // θ from 90° to 180°, the arc runs from (Length + Rt − c, 0) to (Length + Rt, −c).
            plPoints[0] = BeamPath.Length + RtSupportWidth - c;
            for (Ang = 0; Ang <= (90 / segAngl); Ang = Ang + 1) {
                stp = (Ang * segAngl + 90) / 180 * PI;
                ay = -c * Math.Cos(stp);
                by = c * Math.Sin(stp);
                coordCollection.Add(plPoints[0] + ay);
                coordCollection.Add(plPoints[1] + by);
                coordCollection.Add(0);
            }
            // The final point is (Length + Rt, 0, 0). With segAngl 15 the array holds 1 + 7 + 7 +
            // 1 = 16 points, 48 values.
            coordCollection.Add(BeamPath.Length + RtSupportWidth);
            coordCollection.Add(0);
            coordCollection.Add(0);
            return coordCollection.ToArray();
        }
    }
}
