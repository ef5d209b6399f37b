/*
 * Positions and builds 3D geometry in a running AutoCAD session through its COM interop, and
 * tidies drawing content. The rotation helpers stand a flat region or block reference upright with
 * a 90° turn about an X-parallel axis through a base point, then swing it about a vertical axis so
 * its plane faces across a path direction; the arc variant also moves the region to the arc's
 * start and lifts it. The block builders replace any block definition of the same name and fill it
 * with a box, or with a profile swept along a guide line. The view helpers set the viewing
 * direction and zoom to extents. The remaining methods pick a screen window, reset a prefixed
 * layer and delete duplicate polylines or lines inside that window, calling GetAcadStatus before
 * many AutoCAD calls.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using static GARDENIA.UnitSystems;
using System.Windows.Forms;

using Autodesk.AutoCAD;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;

using System.Reflection;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {

        /// <summary>
        /// Stands a region lying in the XY plane upright and turns it so its plane is perpendicular
        /// to the horizontal direction Angle, in radians. The +90° turn about the X-parallel axis
        /// maps (x, y, 0) to (x, 0, y), so the region's normal points along Y. Turning that about
        /// the vertical axis by Angle + π/2 points the normal along Angle. For Angle = 0 the region
        /// ends in the YZ plane, facing a path along +X. The region is modified in place.
        /// </summary>
        public static void RotRegAbtXYZ(ref IAcadApplication objACAD, double[] BasePoint, ref AcadRegion reg, double Angle)
        {
            double[] MovingPoint = new double[3] { 0.0, 0.0, 0.0 };
            double[] Point2 = new double[3] { 0.0, 0.0, 0.0 };
            double[] Point3 = new double[3] { 0.0, 0.0, 0.0 };
            double[] PointZero = new double[3] { 0.0, 0.0, 0.0 };

            // MovingPoint is BasePoint shifted one unit along X, so the two points define a
            // rotation axis parallel to X through BasePoint.
            MovingPoint[0] = BasePoint[0] + 1;
            MovingPoint[1] = BasePoint[1];
            MovingPoint[2] = BasePoint[2];
            reg.Rotate3D(BasePoint, MovingPoint, Math.PI / 2);

            objACAD.ZoomExtents();

            // Point3 is one unit above BasePoint, which gives a vertical rotation axis through the
            // base point.
            Point3[0] = BasePoint[0];
            Point3[1] = BasePoint[1];
            Point3[2] = BasePoint[2] + 1;
            GetAcadStatus(ref objACAD);
            reg.Rotate3D(BasePoint, Point3, Angle + Math.PI / 2);
        }

        /// <summary>
        /// Same two-step turn as RotRegAbtXYZ, applied to a block reference. The turn about the
        /// vertical axis happens only when StrVal is exactly "left" (case-sensitive); any other
        /// value leaves the reference tilted about X only.
        /// </summary>
        public static void RotBlockAbtXYZ(ref IAcadApplication objACAD, double[] BasePoint, ref AcadBlockReference reg, double Angle, string StrVal)
        {
            double[] MovingPoint = new double[3] { 0.0, 0.0, 0.0 };
            double[] Point2 = new double[3] { 0.0, 0.0, 0.0 };
            double[] Point3 = new double[3] { 0.0, 0.0, 0.0 };
            double[] PointZero = new double[3] { 0.0, 0.0, 0.0 };

            MovingPoint[0] = BasePoint[0] + 1;
            MovingPoint[1] = BasePoint[1];
            MovingPoint[2] = BasePoint[2];
            reg.Rotate3D(BasePoint, MovingPoint, Math.PI / 2);

            objACAD.ZoomExtents();

            if (StrVal == "left")
            {
                Point3[0] = BasePoint[0];
                Point3[1] = BasePoint[1];
                Point3[2] = BasePoint[2] + 1;
                GetAcadStatus(ref objACAD);
                reg.Rotate3D(BasePoint, Point3, Angle + Math.PI / 2);
            }
        }

        /// <summary>
        /// Takes the horizontal direction from Path.Angle and turns by Path.Angle − π/2 instead of
        /// + π/2. The region's plane still ends perpendicular to the path, but it is rotated 180°
        /// about the vertical axis compared with RotRegAbtXYZ. Example: a path along +X has Angle
        /// 0, which gives a −90° turn mapping (x, 0, z) to (0, −x, z).
        /// </summary>
        public static void RotRegAbtXYZ_90(ref IAcadApplication objACAD, double[] BasePoint, ref AcadRegion reg, ref AcadLine Path)
        {
            double[] MovingPoint = new double[3] { 0.0, 0.0, 0.0 };
            double[] Point2 = new double[3] { 0.0, 0.0, 0.0 };
            double[] Point3 = new double[3] { 0.0, 0.0, 0.0 };
            double[] PointZero = new double[3] { 0.0, 0.0, 0.0 };

            MovingPoint[0] = BasePoint[0] + 1;
            MovingPoint[1] = BasePoint[1];
            MovingPoint[2] = BasePoint[2];
            GetAcadStatus(ref objACAD);
            reg.Rotate3D(BasePoint, MovingPoint, Math.PI / 2);

            objACAD.ZoomExtents();
            Point3[0] = BasePoint[0];
            Point3[1] = BasePoint[1];
            Point3[2] = BasePoint[2] + 1;
            GetAcadStatus(ref objACAD);
            reg.Rotate3D(BasePoint, Point3, Path.Angle - Math.PI / 2);
        }

        /// <summary>
        /// Places a region as a sweep profile at the start of ArcPath. Its centroid is moved to the
        /// arc start in plan, stood upright, turned perpendicular to the arc's direction at the
        /// start, then lifted by LevelFrom + Height / 2. Any exception is swallowed.
        /// </summary>
        public static void RotRegAbtXYZ_forArc(ref IAcadApplication objACAD, ref AcadRegion reg, ref AcadArc ArcPath, double LevelFrom, double Height)
        {
            try
            {
                double[] MovingPoint = new double[3] { 0.0, 0.0, 0.0 };
                double[] BasePoint = new double[3] { 0.0, 0.0, 0.0 };
                double[] Point2 = new double[3] { 0.0, 0.0, 0.0 };
                double[] Point3 = new double[3] { 0.0, 0.0, 0.0 };
                double[] PointZero = new double[3] { 0.0, 0.0, 0.0 };
                double[] NewStartPoint = new double[3] { 0.0, 0.0, 0.0 };
                double[] NewEndPoint = new double[3] { 0.0, 0.0, 0.0 };
                double[] ActCirclePoint =null;
                object IntersectionPoints = null;
                AcadLine line = null;
                AcadCircle circle2 = null;

                BasePoint = (double[])ArcPath.StartPoint;
                Point2 = (double[])ArcPath.EndPoint;
                IntersectionPoints = reg.Centroid;
                ActCirclePoint = (double[])IntersectionPoints;

                // The move source is the centroid's plan position at z = 0. The displacement
                // therefore carries the centroid's X and Y onto the arc start and adds the start's
                // Z to whatever height the region already had.
                PointZero[0] = ActCirclePoint[0];
                PointZero[1] = ActCirclePoint[1];
                PointZero[2] = 0;

                GetAcadStatus(ref objACAD);
                reg.Move(PointZero, BasePoint);

                MovingPoint[0] = BasePoint[0] + 1;
                MovingPoint[1] = BasePoint[1];
                MovingPoint[2] = BasePoint[2];
                GetAcadStatus(ref objACAD);
                reg.Rotate3D(BasePoint, MovingPoint, Math.PI / 2);

                //To Create the line
                NewStartPoint = (double[])ArcPath.StartPoint;
                // The arc's direction at its start is approximated by a short chord. A temporary
                // circle of radius 0.01, centred on the start point, crosses the arc about 0.01
                // further along, and the first intersection returned (its first three coordinates)
                // becomes the chord end. Arcs of length 0.01 or less use the chord to their own
                // end point instead.
                if (ArcPath.ArcLength > 0.01)
                {
                    GetAcadStatus(ref objACAD);
                    circle2 = objACAD.ActiveDocument.ModelSpace.AddCircle(NewStartPoint, 0.01);
                    GetAcadStatus(ref objACAD);
                    IntersectionPoints = ArcPath.IntersectWith(circle2, AcExtendOption.acExtendNone);
                    ActCirclePoint = null;
                    ActCirclePoint = (double[])IntersectionPoints;
                    NewEndPoint[0] = ActCirclePoint[0];
                    NewEndPoint[1] = ActCirclePoint[1];
                    NewEndPoint[2] = ActCirclePoint[2];
                    // The helper circle is only needed for the intersection and is removed right
                    // away.
                    circle2.Delete();
                }
                else
                {
                    NewEndPoint = (double[])ArcPath.EndPoint;
                }
                GetAcadStatus(ref objACAD);
                // The temporary line exists so its Angle property can supply the chord's plan
                // direction; it is deleted after the final move.
                line = objACAD.ActiveDocument.ModelSpace.AddLine(NewStartPoint, NewEndPoint);

                Point3[0] = BasePoint[0];
                Point3[1] = BasePoint[1];
                Point3[2] = BasePoint[2] + 1;
                GetAcadStatus(ref objACAD);
                // Same vertical-axis turn as RotRegAbtXYZ, using the chord angle, so the region's
                // plane ends perpendicular to the arc at its start.
                reg.Rotate3D(BasePoint, Point3, line.Angle + Math.PI / 2);
                PointZero[0] = BasePoint[0];
                PointZero[1] = BasePoint[1];
                // Lift example: LevelFrom 3 and Height 2 move the region up by 3 + 2 / 2 = 4
                // units.
                PointZero[2] = BasePoint[2] + LevelFrom + (Height / 2.0);
                GetAcadStatus(ref objACAD);
                reg.Move(BasePoint, PointZero);
                line.Delete();
            }
            catch { }
        }

        /// <summary>
        /// Recreates the block definition BlkStr with a single 1×1×1 box coloured BlockColor, with
        /// its insertion point at the origin.
        /// </summary>
        public static void MakeBlock(ref IAcadApplication objACAD, string BlkStr, AcadAcCmColor BlockColor)
        {
            AcadBlock myacadblock, B;
            double[] Point = new Double[3];

            Point[0] = 0;
            Point[1] = 0;
            Point[2] = 0;

            // Any existing definition with the same name is deleted first, so Blocks.Add makes a
            // fresh one. A delete that throws is ignored and the loop moves on.
            foreach (AcadBlock B_loopVariable in objACAD.ActiveDocument.Blocks)
            {
                B = B_loopVariable;
                try
                {
                    GetAcadStatus(ref objACAD);
                    if (B.Name == BlkStr)
                    {
                        B.Delete();
                    }
                }
                catch{ }
            }

            GetAcadStatus(ref objACAD);
            myacadblock = objACAD.ActiveDocument.Blocks.Add(Point, BlkStr);
            Acad3DSolid myBox = default(Acad3DSolid);
            // AddBox takes the centre point, so a centre of (0.5, 0, 0.5) makes the box span X 0
            // to 1, Y −0.5 to 0.5 and Z 0 to 1. The box sits on the XY plane, starts at the
            // insertion point along X and is centred on the X axis in Y.
            double[] Point1 = { .5, 0d, .5 };
            myBox = myacadblock.AddBox(Point1, 1, 1, 1);
            myBox.TrueColor = BlockColor;
        }

        /// <summary>
        /// Recreates block BlkStr holding a solid made by sweeping the region from
        /// GetSunshadeRegion (built from Projection, ET and ST) along a one-unit guide line on +X.
        /// It then removes the region and the guide from the drawing and colours the solid.
        /// </summary>
        private static void MakeBlockShape(ref IAcadApplication objACAD, string BlkStr, AcadAcCmColor BlockColor, double Projection, double ET, double ST)
        {
            AcadBlock myacadblock = null;
            AcadBlock B;
            double[] Point = new Double[3] {0, 0, 0};
            double[] Point1 = new Double[3] { 0, 0, 0 };
            Acad3DSolid curSolid = null;
            double[] Point2 = new Double[3] { 0, 0, 0 };
            double[] Point3 = new Double[3] { 0, 0, 0 };
            AcadRegion ProfileRegion = null;
            AcadLine ProfileGuide = null;
            
            foreach (AcadBlock B_loopVariable in objACAD.ActiveDocument.Blocks)
            {
                B = B_loopVariable;
                try
                {
                    GetAcadStatus(ref objACAD);
                    if (B.Name == BlkStr)
                    {
                        B.Delete();
                    }
                }
                catch{ }
            }

            Point[0] = 0;
            Point[1] = 0;
            Point[2] = 0;
            GetAcadStatus(ref objACAD);
            myacadblock = objACAD.ActiveDocument.Blocks.Add(Point, BlkStr);
            Point1[0] = 0;
            Point1[1] = 0;
            Point1[2] = 0;
            ProfileRegion = null;
            GetAcadStatus(ref objACAD);
            GetSunshadeRegion(ref objACAD, out ProfileRegion, Projection, ET, ST);

            ProfileGuide = null;
            Point2[0] = 0;
            Point2[1] = 0;
            Point2[2] = 0;

            // The guide runs from the origin to (1, 0, 0), so its Angle is 0 and the swept solid
            // is one unit long along X.
            Point3[0] = 1;
            Point3[1] = 0;
            Point3[2] = 0;
            GetAcadStatus(ref objACAD);
            ProfileGuide = objACAD.ActiveDocument.ModelSpace.AddLine(Point2, Point3);

            objACAD.ZoomExtents();
            GetAcadStatus(ref objACAD);
            // The profile has to stand perpendicular to the guide before
            // AddExtrudedSolidAlongPath. With a zero-angle guide, RotRegAbtXYZ_90 turns it into a
            // vertical plane square to the X direction.
            RotRegAbtXYZ_90(ref objACAD, Point2, ref ProfileRegion, ref ProfileGuide);
            GetAcadStatus(ref objACAD);
            curSolid = myacadblock.AddExtrudedSolidAlongPath(ProfileRegion, ProfileGuide);

            // The solid is built inside the block, so the model-space guide and profile are no
            // longer needed once the sweep exists.
            ProfileGuide.Delete();
            ProfileRegion.Delete();

            curSolid.TrueColor = BlockColor;
        }

        /// <summary>
        /// Looks straight down along direction (0, 0, 1) and zooms to extents; errors are ignored.
        /// </summary>
        public static void Top_View(ref IAcadApplication objACAD)
        {
            try
            {
                AcadViewport acadViewport = (AcadViewport)objACAD.ActiveDocument.ActiveViewport;
                double[] DirectionVector = {0, 0, 1};
                acadViewport.Direction = DirectionVector;
                // A viewport direction change only shows once the viewport is made active again,
                // which is why ActiveViewport is assigned to itself.
                objACAD.ActiveDocument.ActiveViewport = objACAD.ActiveDocument.ActiveViewport;
                objACAD.ZoomExtents();
            }
            catch{ }
        }

        /// <summary>
        /// Views along direction (0, −1, 0) and zooms to extents. Unlike Top_View, errors propagate
        /// to the caller.
        /// </summary>
        public static void Front_View(ref IAcadApplication objACAD)
        {
            AcadViewport acadViewport = (AcadViewport)objACAD.ActiveDocument.ActiveViewport;
            double[] DirectionVector = { 0, -1, 0 };
            acadViewport.Direction = DirectionVector;
            objACAD.ActiveDocument.ActiveViewport = (AcadViewport)objACAD.ActiveDocument.ActiveViewport;
            objACAD.ZoomExtents();
        }

        /// <summary>
        /// Direction (−1, −1, 1) gives the south-west isometric view, which is re-applied and
        /// zoomed like in the other view helpers.
        /// </summary>
        public static void SW_View(ref IAcadApplication objACAD)
        {
            ((AcadViewport)objACAD.ActiveDocument.ActiveViewport).Direction = (object)(new double[] { -1, -1, 1 });
            objACAD.ActiveDocument.ActiveViewport = objACAD.ActiveDocument.ActiveViewport;
            objACAD.ZoomExtents();
        }

        /// <summary>
        /// Asks the user once to click the top-left and bottom-right corners of the drawing,
        /// returns them through the ref parameters and stores them in the first Temp row. Nothing
        /// is asked when IsSetOnScreenWondowPoints is already true or when the first Temp row's ACT
        /// is false; with no rows, ACT counts as true. Any error is swallowed.
        /// </summary>
        public static void SetONScreenWindow(ref IAcadApplication objACAD, ref bool IsSetOnScreenWondowPoints, ref object TopLeftPoint, ref object BottomRightPoint)
        {
            try
            {
                // The top view is set on Program.objACAD, not on the objACAD parameter.
                Top_View(ref Program.objACAD);
                
                bool ACT = true;
                if (ProESTMDI.ME.dsbuildingDBase.Temp.Rows.Count > 0)
                {
                    BuildingDBase.TempRow aczone = ProESTMDI.ME.dsbuildingDBase.Temp[0];
                    ACT = aczone.ACT;
                }                
                if (IsSetOnScreenWondowPoints == false && ACT == true)
                {
                    ((AcadViewport)objACAD.ActiveDocument.ActiveViewport).SnapOn = false;
                    PEWizard.iMsgBox("Select Top Left Point on your drawing.");
                    objACAD.Visible = true;
                    TopLeftPoint = (object)objACAD.ActiveDocument.Utility.GetPoint(System.Type.Missing, "Click on Top Left corner of your drawing");
                    PEWizard.iMsgBox("Select Bottom Right Point on your drawing.");
                    objACAD.Visible = true;
                    BottomRightPoint = (object)objACAD.ActiveDocument.Utility.GetPoint(System.Type.Missing, "Click on bottom right corner of your drawing");

                    // The flag is set before the points are formatted and saved, so the prompts
                    // are not repeated even if a later step throws into the empty catch.
                    IsSetOnScreenWondowPoints = true;
                    double[] OnScreenWondowTopLeftPoint = new double[3];
                    OnScreenWondowTopLeftPoint = (double[])(TopLeftPoint);
                    // Each point is stored as "x;y;z;" from each coordinate's ToString. For
                    // example, (12.5, 3, 0) becomes "12.5;3;0;" when the culture writes a dot as
                    // the decimal separator.
                    string TopLeftPointStr = OnScreenWondowTopLeftPoint[0].ToString() + ";" + OnScreenWondowTopLeftPoint[1].ToString() + ";" + OnScreenWondowTopLeftPoint[2].ToString() + ";";
                    double[] OnScreenWondowBottomRightPoint = new double[3];
                    OnScreenWondowBottomRightPoint = (double[])(BottomRightPoint);
                    string BottomRightPointStr = OnScreenWondowBottomRightPoint[0].ToString() + ";" + OnScreenWondowBottomRightPoint[1].ToString() + ";" + OnScreenWondowBottomRightPoint[2].ToString() + ";";

                    // All Temp rows are cleared first, so the new row becomes row 0, the one the
                    // ACT check reads on later calls.
                    ProESTMDI.ME.dsbuildingDBase.Temp.Rows.Clear();
                    ProESTMDI.ME.dsbuildingDBase.Temp.AddTempRow(TopLeftPointStr, BottomRightPointStr, 0, 0.0, "", true, false);
                }
            }
            catch { }
        }

        /// <summary>
        /// Overload that uses the CONTINUOUS linetype.
        /// </summary>
        public static void ManagerLayer(ref IAcadApplication objACAD, string LayerName, AcColor Colour, object TopLeftPoint, object BottomRightPoint)
        {
            ManagerLayer(ref objACAD, LayerName, Colour, "CONTINUOUS", TopLeftPoint, BottomRightPoint);
        }
        
        /// <summary>
        /// Prepares layer "AEC_" + LayerName and makes it current. If that layer already exists, it
        /// is switched on and the entities on it in a crossing selection of the window
        /// TopLeftPoint–BottomRightPoint are erased before the layer settings are applied. An empty
        /// LayerName skips the clearing but still adds the bare "AEC_" layer.
        /// </summary>
        public static void  ManagerLayer(ref IAcadApplication objACAD, string LayerName, AcColor Colour, string LineType, object TopLeftPoint, object BottomRightPoint)
        {
            try
            {
                AcadSelectionSet SS1 = null;
                short[] FilterType = null;
                object[] FilterData = null;
                AcadLayer acadLayer = null;

                foreach (AcadLayer curLayer in objACAD.ActiveDocument.Layers)
                {
                    if(curLayer.Name == "AEC_" + LayerName && LayerName != "")
                    {
                        if (!curLayer.LayerOn)
                            curLayer.LayerOn = true;

                        // Filter code 8 is the DXF group code for layer name, used here with a
                        // crossing selection over the window.
                        FilterType = new short[1] {8};
                        FilterData = new Object[1] {"AEC_" + LayerName};

                        SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref SS1, "SELSET", FilterType, FilterData, TopLeftPoint, BottomRightPoint, AcSelect.acSelectionSetCrossing);

                        // Erase removes the selected entities from the drawing, and break stops
                        // the loop after the matching layer.
                        SS1.Erase();

                        break;
                    }
                }
                // Errors from Add or from the property settings are ignored, and ActiveLayer is
                // then assigned whatever acadLayer holds. acLnWt000 is the 0.00 mm lineweight.
                try
                {
                    acadLayer = objACAD.ActiveDocument.Layers.Add("AEC_" + LayerName);
                    acadLayer.Linetype = LineType;
                    acadLayer.color = Colour;
                    acadLayer.Lineweight = ACAD_LWEIGHT.acLnWt000;
                }
                catch { }

                objACAD.ActiveDocument.ActiveLayer = acadLayer;
            }
            catch(Exception mEx)
            {
                throw mEx;
            }
        }

        /// <summary>
        /// Deletes duplicate lightweight polylines inside the window, with no layer filter on the
        /// selection. Each polyline is reduced to a key made of its bounding-box minimum corner (X
        /// and Y rounded to 4 decimals) and its area (rounded to 4 decimals). The first polyline
        /// with a key is kept and later ones with the same key are deleted. The method ends in the
        /// south-west view with a regeneration.
        /// </summary>
        public static void DeleteOverLappingPLinesAllLayers(ref IAcadApplication objACAD, object TopLeftPoint, object BottomRightPoint)
        {
            try
            {
                AcadSelectionSet LayerSelSet2 = null;
                AcadSelectionSet LayerSelSet3 = null;
                AcadLWPolyline mPline1 = null;
                AcadLWPolyline mPline2 = null;
                bool ExistsOverLap = false;
                ArrayList PointsList = new ArrayList();
                ArrayList AreaList = new ArrayList();
                object IntersectionPoints2 = null;
                object IntersectionPoints3 = null;
                double PlineArea = 0;
                double[] PlineBoundingBox1 = null;
                double[] PlineBoundingBox2 = null;

                Top_View(ref objACAD);
                GetAcadStatus(ref objACAD);

                SelectEntitiesOnScreen(ref objACAD, ref LayerSelSet2, "SELSET", "LWPolyLine", TopLeftPoint, BottomRightPoint);

                // SelectionSets.Add fails if the name already exists, so any earlier
                // "REMOVE_ITEMS" set is deleted first; a missing set just throws into the empty
                // catch.
                try
                {
                    objACAD.ActiveDocument.SelectionSets.Item("REMOVE_ITEMS").Delete();
                }
                catch
                { }

                LayerSelSet3 = objACAD.ActiveDocument.SelectionSets.Add("REMOVE_ITEMS");

                ExistsOverLap = false;
                try
                {
                    // The first polyline seeds the key lists. On an empty selection this throws,
                    // the catch skips it, and the loop below does not run because Count is 0.
                    mPline1 = (AcadLWPolyline)(LayerSelSet2.Item(0));
                    mPline1.GetBoundingBox(out IntersectionPoints2, out IntersectionPoints3);
                    PlineArea = mPline1.Area;
                    PointsList.Add(IntersectionPoints2);
                    AreaList.Add(PlineArea);
                }
                catch { }

                for (int PL = 1; PL < LayerSelSet2.Count; PL += 1)
                {
                    mPline2 = (AcadLWPolyline)(LayerSelSet2.Item(PL));
                    mPline2.GetBoundingBox(out IntersectionPoints2, out IntersectionPoints3);
                    PlineArea = mPline2.Area;
                    PlineBoundingBox1 = (double[])IntersectionPoints2;
                    ExistsOverLap = false;
                    for (int i = 0; i < PointsList.Count; i += 1)
                    {
                        PlineBoundingBox2 = (double[])PointsList[i];
                        // Example: a kept polyline with minimum corner (10.00001, 5) and area 24
                        // matches a later one at (10.00003, 5) with area 24.00002, since both
                        // round to 10, 5 and 24, so the later one is deleted. The
                        // non-short-circuit & evaluates all three comparisons.
                        if (Math.Round(PlineBoundingBox2[0], 4) == Math.Round(PlineBoundingBox1[0], 4) & Math.Round(PlineBoundingBox2[1], 4) == Math.Round(PlineBoundingBox1[1], 4) & Math.Round(Convert.ToDouble(AreaList[i]), 4) == Math.Round(PlineArea, 4))
                        {
                            LayerSelSet2.Item(PL).Delete();
                            ExistsOverLap = true;
                            break;
                        }
                    }
                    // Only surviving polylines are added as new keys, so a third copy is compared
                    // with the first kept one and deleted as well.
                    if (!ExistsOverLap)
                    {
                        AreaList.Add(PlineArea);
                        PointsList.Add(IntersectionPoints2);
                    }
                }
                SW_View(ref objACAD);
                objACAD.ActiveDocument.Regen(AcRegenType.acActiveViewport);
            }
            catch (Exception mEx)
            {
                throw mEx;
            }
        }

        /// <summary>
        /// Deletes duplicate and overlapping lines among those selected by FilterType/FilterData
        /// crossing the window. Kept lines gather in LinesList, and each new line is compared with
        /// them using X and Y rounded to 4 decimals. An exact endpoint match deletes the new line.
        /// A shared start or shared end with the same angle (rounded to 2 decimals, in radians)
        /// keeps only the longer of the two lines. Afterwards the view switches to south-west, the
        /// drawing regenerates and AutoCAD is made visible.
        /// </summary>
        public static void DeleteOverLappingLines(ref IAcadApplication objACAD, object TopLeftPoint, object BottomRightPoint, short[] FilterType, object[] FilterData)

        {
            try
            {
                AcadSelectionSet LayerSelSet2 = null;
                AcadSelectionSet LayerSelSet3 = null;
                AcadLine Theline1, Theline2;
                double[] LinePoint1Coords, LinePoint2Coords, LinePoint21Coords, LinePoint22Coords;
                ArrayList LinesList = new ArrayList();

                Top_View(ref objACAD);
               
                GetAcadStatus(ref objACAD);
                
                SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref LayerSelSet2, "SELSET", FilterType, FilterData, TopLeftPoint, BottomRightPoint, AcSelect.acSelectionSetCrossing);

                try
                {
                    objACAD.ActiveDocument.SelectionSets.Item("REMOVE_ITEMS").Delete();
                }
                catch
                { }

                LayerSelSet3 = objACAD.ActiveDocument.SelectionSets.Add("REMOVE_ITEMS");
                // The first selected line is kept unconditionally. An empty selection makes this
                // throw, and the exception reaches the caller.
                Theline1 = (AcadLine)(LayerSelSet2.Item(0));

                // Both lines pass through SetLineVertexToLeftToRight before their endpoints are
                // read, so the start-to-start and end-to-end tests rely on whatever endpoint order
                // it sets.
                SetLineVertexToLeftToRight(ref Theline1);

                LinesList.Add(Theline1);

                for (int PL = 1; PL < LayerSelSet2.Count; PL += 1)
                {
                    Theline2 = (AcadLine)(LayerSelSet2.Item(PL));

                    SetLineVertexToLeftToRight(ref Theline2);

                    LinePoint21Coords = (double[])(Theline2.StartPoint);
                    LinePoint22Coords = (double[])(Theline2.EndPoint);

                    for (int i = 0; i < LinesList.Count; i += 1)
                    {
                        try
                        {
                            Theline1 = (AcadLine)LinesList[i];
                            // After the longer-line branch below adds Theline2 to LinesList, the
                            // scan can reach it; this check keeps the line from being compared
                            // with itself.
                            if (ReferenceEquals(Theline1, Theline2))
                            {
                                continue;
                            }
                        
                            LinePoint1Coords = (double[])(Theline1.StartPoint);
                            LinePoint2Coords = (double[])(Theline1.EndPoint);


                            //if line1 contains line2
                            if (Math.Round(LinePoint1Coords[0], 4) == Math.Round(LinePoint21Coords[0], 4) && 
                                Math.Round(LinePoint1Coords[1], 4) == Math.Round(LinePoint21Coords[1], 4) && 
                                Math.Round(LinePoint2Coords[0], 4) == Math.Round(LinePoint22Coords[0], 4) && 
                                Math.Round(LinePoint2Coords[1], 4) == Math.Round(LinePoint22Coords[1], 4))
                            {
                                Theline2.Delete();
                                // Setting i to Count ends the scan once the new line has been
                                // deleted.
                                i = (int)LinesList.Count;
                            }
                            else if (Math.Round(LinePoint1Coords[0], 4) == Math.Round(LinePoint21Coords[0], 4) &&
                                Math.Round(LinePoint1Coords[1], 4) == Math.Round(LinePoint21Coords[1], 4) &&
                                Math.Round(Theline1.Angle, 2) == Math.Round(Theline2.Angle, 2)
                                )
                            {
                                // A shared start and the same angle mean one line lies along the
                                // other from the shared start. When the kept line is at least as
                                // long, the new one is deleted and the scan ends. Example: angles
                                // 1.5708 and 1.5712 both round to 1.57 and count as the same
                                // direction.
                                if (Theline1.Length >= Theline2.Length)
                                {
                                    if (LinesList.Contains(Theline2))
                                    {
                                        LinesList.Remove(Theline2);
                                    }
                                    Theline2.Delete();

                                    LinesList.Add(Theline1);
                                    i = (int)LinesList.Count;
                                }
                                else
                                {
                                    // Otherwise the kept line is the shorter one: it is removed
                                    // and deleted, the new line takes its place in the list and
                                    // becomes Theline1, and the scan goes on with the next index.
                                    LinesList.Remove(Theline1);
                                    Theline1.Delete();
                                    LinesList.Add(Theline2);
                                    Theline1 = Theline2;
                                }
                            }
                            else if (Math.Round(LinePoint2Coords[0], 4) == Math.Round(LinePoint22Coords[0], 4) &&
                                Math.Round(LinePoint2Coords[1], 4) == Math.Round(LinePoint22Coords[1], 4) &&
                                Math.Round(Theline1.Angle, 2) == Math.Round(Theline2.Angle, 2)
                                )
                            {
                                // Mirrors the shared-start case for lines that share their end
                                // point.
                                if (Theline1.Length >= Theline2.Length)
                                {
                                    if (LinesList.Contains(Theline2))
                                    {
                                        LinesList.Remove(Theline2);
                                    }
                                    Theline2.Delete();

                                    LinesList.Add(Theline1);
                                    i = (int)LinesList.Count;
                                }
                                else
                                {
                                    LinesList.Remove(Theline1);
                                    Theline1.Delete();
                                    LinesList.Add(Theline2);
                                    Theline1 = Theline2;
                                }
                            }
                        }
                        catch
                        { }
                    }
                    // A line whose Length reads as zero, or whose Length can't be read, is not
                    // added to LinesList.
                    try
                    {
                        if (Theline2.Length > 0)
                        {
                            LinesList.Add(Theline2);
                        }
                    }
                    catch
                    { }

                }
                SW_View(ref objACAD);
                objACAD.ActiveDocument.Regen(AcRegenType.acActiveViewport);
                objACAD.Visible = true;
            }
            catch (Exception mEx)
            {
                throw mEx;
            }
        }
    }
}
