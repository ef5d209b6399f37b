/*
 * Builds rebar geometry for AutoCAD, both as DXF 3D faces and as blocks drawn through the AutoCAD
 * COM interop. CreateDXF_AllBarFaces extrudes a profile along a bar path and writes each quad of
 * the resulting skin to the DXF Blocks section. Bar3DCoords turns a shape's lug rows into a flat
 * x,y,z path list. The CreateBlockForMainRebar overloads turn a path or a length into a block
 * holding a 3D polyline or a solid. DistributeBarsBetweenTwoPoints inserts a named block
 * repeatedly along a line. GetColorForSlab and GetColorByRGB supply colours from the colour table
 * or an ACI index.
 */
using System;
using System.Collections.Generic;
using TerrainLib;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {
        /// <summary>
        /// Writes the bar surface as DXF 3DFACE records and returns the bar path as a list of
        /// points. The profile is made first, then swept along BlockCoords into a list of
        /// coordinate runs. Consecutive points of neighbouring runs are joined into four-cornered
        /// faces.
        /// </summary>
        static List<double[]> CreateDXF_AllBarFaces(ref double[] BlockCoords, double Dia, bool IsSlab)
        {
            List<double[]> bl = null;
            double[] CenLine_ref = new double[3] { 0, 0, 0 };
            List<List<double>> ProfiledWallCoods = null;
            bool IS_OPEN_LIMB = false;            
            double[] REF_POINT = null;
            double[] ProfileCoords = null;
            // Dia is scaled down by 1000 before it reaches ProfileCooordinates, so a Dia of 16
            // arrives as 0.016.
            double? CO_RESTRICTION = Dia / 1000;

            #region Extruding the rebar block => Building
            // ProfileCoords and REF_POINT start null and are filled through ref here, so this call
            // must come before the extrusion that reads ProfileCoords.
            ProfileCooordinates(CO_RESTRICTION, null, ref ProfileCoords, ref REF_POINT, 12);
            // Each returned list is a flat x,y,z run. Point j of one run lines up with point j of
            // the next run, and the face loop below depends on that.
            ProfiledWallCoods = MathFunctions.ExturdeAlongthePathin3D(ref BlockCoords, ProfileCoords, CenLine_ref, IS_OPEN_LIMB);

            bl = new List<double[]>();
            // Steps through BlockCoords three values at a time, so a 9-value array gives 3 points
            // in the returned list.
            for (int j = 0; j < BlockCoords.Length; j = j + 3)
            {
                // For slabs Y and Z are swapped, so (1,2,3) is stored as (1,3,2). The face corners
                // below use the same swap, so the returned points and the written faces share one
                // axis order.
                if (!IsSlab)
                    bl.Add(new double[3] { BlockCoords[j], BlockCoords[j + 1], BlockCoords[j + 2] });
                else
                    bl.Add(new double[3] { BlockCoords[j], BlockCoords[j + 2], BlockCoords[j + 1] });
            }
            #endregion

            #region creating 3d Block
            double[] Pnt1 = null;
            double[] Pnt2 = null;
            double[] Pnt3 = null;
            double[] Pnt4 = null;
            // Joins run i to run i+1, forming a strip of faces between two neighbouring runs.
            for (int i = 0; i < ProfiledWallCoods.Count; i++)
            {
                List<double> WallCoordsForPath1 = ProfiledWallCoods[i];
                // IS_OPEN_LIMB is false in this method, so the loop stops on the last run. N runs
                // therefore give N-1 strips.
                if (i == ProfiledWallCoods.Count - 1 && IS_OPEN_LIMB != true)
                {
                    break;
                }
                List<double> WallCoordsForPath2 = null;
                if (i == ProfiledWallCoods.Count - 1 && IS_OPEN_LIMB != true)
                    WallCoordsForPath2 = ProfiledWallCoods[0];
                else
                    WallCoordsForPath2 = ProfiledWallCoods[i + 1];

                // An exception inside one strip abandons the rest of that strip's faces. The outer
                // loop then carries on with the next strip.
                try
                {
                    // The bound Count-5 keeps j+5 inside the run. A run of 12 values (4 points)
                    // gives j = 0, 3, 6, which is 3 faces.
                    for (int j = 0; j < WallCoordsForPath1.Count - 5; j = j + 3)
                    {
                        if (!IsSlab)
                        {
                            // Corners go point j, then j+1 along run 1, then back along run 2
                            // (j+1, then j). The four points trace the face's edge rather than
                            // crossing its diagonal.
                            Pnt1 = new double[3] { WallCoordsForPath1[j], WallCoordsForPath1[j + 1], WallCoordsForPath1[j + 2] };
                            Pnt2 = new double[3] { WallCoordsForPath1[j + 3], WallCoordsForPath1[j + 4], WallCoordsForPath1[j + 5] };
                            Pnt3 = new double[3] { WallCoordsForPath2[j + 3], WallCoordsForPath2[j + 4], WallCoordsForPath2[j + 5] };
                            Pnt4 = new double[3] { WallCoordsForPath2[j], WallCoordsForPath2[j + 1], WallCoordsForPath2[j + 2] };
                        }
                        else
                        {
                            Pnt1 = new double[3] { WallCoordsForPath1[j], WallCoordsForPath1[j + 2], WallCoordsForPath1[j + 1] };
                            Pnt2 = new double[3] { WallCoordsForPath1[j + 3], WallCoordsForPath1[j + 5], WallCoordsForPath1[j + 4] };
                            Pnt3 = new double[3] { WallCoordsForPath2[j + 3], WallCoordsForPath2[j + 5], WallCoordsForPath2[j + 4] };
                            Pnt4 = new double[3] { WallCoordsForPath2[j], WallCoordsForPath2[j + 2], WallCoordsForPath2[j + 1] };
                        }
                        // Every face is written through a writer obtained for the Blocks section,
                        // on the writer's current LayerName, with the fixed value "141" passed as
                        // given.
                        ProESTPlus.AECDXFWriter.WriteDXF_3DFace(ProESTPlus.AECDXFWriter.StreamWriterInit(ProESTPlus.AECDXFWriter.Section.Blocks), Pnt1, Pnt2, Pnt3, Pnt4, ProESTPlus.AECDXFWriter.LayerName, "141");
                    }
                }
                catch { }
            }
            #endregion
            // The face loop does not change bl, so it holds only the path points gathered before
            // the faces were written.
            return bl;
        }

        /// <summary>
        /// Maps a row of the colour options table to a standard AutoCAD colour by its name.
        /// FindByID must find a row for ClrID, because row.Color is read without a null check.
        /// </summary>
        private static Autodesk.AutoCAD.Interop.Common.ACAD_COLOR GetColorForSlab(int ClrID)
        {
            DBOptions.ColorsRow row = ProESTMDI.ME.dsReBarOptions.Colors.FindByID(ClrID);
            Autodesk.AutoCAD.Interop.Common.ACAD_COLOR Clr = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acByBlock;
            // Names are compared after ToLower, so "Red" and "RED" both match. Any name outside
            // these seven leaves the colour as acByBlock.
            switch (row.Color.ToLower())
            {
                case "blue":
                    Clr = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acBlue; break;
                case "cyan":
                    Clr = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acCyan; break;
                case "green":
                    Clr = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acGreen; break;
                case "magenta":
                    Clr = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acMagenta; break;
                case "red":
                    Clr = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed; break;
                case "white":
                    Clr = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acWhite; break;
                case "yellow":
                    Clr = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acYellow; break;
            }
            return Clr;
        }

        /// <summary>
        /// Builds a true-colour object whose RGB values come from an AutoCAD Color Index (ACI)
        /// number.
        /// </summary>
        public static Autodesk.AutoCAD.Interop.Common.AcadAcCmColor GetColorByRGB(int ClrID)
        {
            // The ProgID suffix is the application Version text up to its first dot, so a version
            // string "N.M…" asks for "AutoCAD.AcCmColor.N". A Version without a dot makes IndexOf
            // return -1, and Substring then throws.
            Autodesk.AutoCAD.Interop.Common.AcadAcCmColor acColor = (Autodesk.AutoCAD.Interop.Common.AcadAcCmColor)Program.objACAD.GetInterfaceObject("AutoCAD.AcCmColor." + Program.objACAD.Version.ToString().Substring(0, Program.objACAD.Version.ToString().IndexOf(".")));
            // Val is read as red, green, blue at indexes 0, 1 and 2.
            int[] Val = ColorIndex.ACIDialogBox.GetRGBFromACI(ClrID);
            acColor.SetRGB(Val[0], Val[1], Val[2]);
            return acColor;
        }

        /// <summary>
        /// Inserts NumberOfBars copies of BlockName into model space at unit scale and rotation
        /// Angle. The copies are spaced evenly from P1 to P2, both ends included, and retMainBars
        /// hands them back in insertion order.
        /// </summary>
        public static void DistributeBarsBetweenTwoPoints(double[] P1, double[] P2, int NumberOfBars, string BlockName,
                                                         ref Autodesk.AutoCAD.Interop.Common.AcadEntity[] retMainBars, double Angle, double Elevation)
        {
            int i = 0;
            double[] InsPnt = new double[3] { 0, 0, 0 };
            Autodesk.AutoCAD.Interop.Common.AcadBlockReference blkRef = null;
            // The array always has NumberOfBars slots. Zero gives an empty array and inserts
            // nothing, since the loop below does not run.
            retMainBars = new Autodesk.AutoCAD.Interop.Common.AcadEntity[NumberOfBars];
            if (NumberOfBars != 1)
            {
                for (i = 0; i < NumberOfBars; i++)
                {
                    // The step i/(n-1) runs from 0 to 1. For P1.x=0, P2.x=300 and n=4 this places
                    // X at 0, 100, 200 and 300. The cast to double keeps the fraction from
                    // truncating to 0.
                    InsPnt[0] = P1[0] - (P1[0] - P2[0]) * ((double)i / (NumberOfBars - 1));
                    InsPnt[1] = P1[1] - (P1[1] - P2[1]) * ((double)i / (NumberOfBars - 1));
                    // Only X and Y are interpolated; every bar sits at the same Elevation
                    // regardless of P1 and P2 Z.
                    InsPnt[2] = Elevation;
                    blkRef = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(InsPnt, BlockName, 1, 1, 1, Angle);
                    retMainBars[i] = blkRef;
                }
            }
            else
            {
                // One bar cannot be spread, so it goes at P1. The factor 0 leaves the point equal
                // to P1.
                InsPnt[0] = P1[0] - (P1[0] - P2[0]) * 0;
                InsPnt[1] = P1[1] - (P1[1] - P2[1]) * 0;
                InsPnt[2] = Elevation;
                blkRef = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(InsPnt, BlockName, 1, 1, 1, Angle);
                // i is still 0 here, so the single reference fills the only slot.
                retMainBars[i] = blkRef;
            }

        }
        /// <summary>
        /// Same placement as the overload above, but the inserted references are kept only in a
        /// local array and not returned.
        /// </summary>
        public static void DistributeBarsBetweenTwoPoints(double[] P1, double[] P2, int NumberOfBars, string BlockName,
                                                         double Angle, double Elevation)
        {
            Autodesk.AutoCAD.Interop.Common.AcadEntity[] retMainBars = null;
            int i = 0;
            double[] InsPnt = new double[3] { 0, 0, 0 };
            Autodesk.AutoCAD.Interop.Common.AcadBlockReference blkRef = null;
            retMainBars = new Autodesk.AutoCAD.Interop.Common.AcadEntity[NumberOfBars];
            if (NumberOfBars != 1)
            {
                for (i = 0; i < NumberOfBars; i++)
                {
                    InsPnt[0] = P1[0] - (P1[0] - P2[0]) * ((double)i / (NumberOfBars - 1));
                    InsPnt[1] = P1[1] - (P1[1] - P2[1]) * ((double)i / (NumberOfBars - 1));
                    InsPnt[2] = Elevation;
                    blkRef = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(InsPnt, BlockName, 1, 1, 1, Angle);
                    retMainBars[i] = blkRef;
                }
            }
            else
            {
                InsPnt[0] = P1[0] - (P1[0] - P2[0]) * 0;
                InsPnt[1] = P1[1] - (P1[1] - P2[1]) * 0;
                InsPnt[2] = Elevation;
                blkRef = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(InsPnt, BlockName, 1, 1, 1, Angle);
                retMainBars[i] = blkRef;
            }

        }

        /// <summary>
        /// Gets the 3D coordinates of rebar with prescribed effective clear cover.
        /// </summary>
        /// <param name="Thickness">Wall Length</param>
        /// <param name="Span">Wall Height</param>
        /// <param name="EffectiveCover">Effective Clear Cover</param>
        /// <param name="RSrow">Rebar Shape Row</param>
        public static System.Collections.Generic.List<double> Bar3DCoords(double Thickness, double Span, double EffectiveCover, DBOptions.RebarShapesRow RSrow)
        {
            // The path starts at (0, 0, EffectiveCover).
            System.Collections.Generic.List<double> ListDblC = new System.Collections.Generic.List<double>();
            ListDblC.Add(0);
            ListDblC.Add(0);
            ListDblC.Add(EffectiveCover);

            // A null shape row returns only the start point.
            if (RSrow != null)
            {
                DBOptions.LugsRow[] lugsRow = RSrow.GetLugsRows();
                for (int i = 0; i < lugsRow.Length; i++)
                {

                    DBOptions.LugsRow lrow = lugsRow[i];
                    // Each lug adds one point offset from the previous one. The base is P/100 of
                    // Span when Offset is "L", otherwise of Thickness, and this base is turned by
                    // angle A in degrees within the X–Z plane. ListDblC[Count-3] always reads the
                    // matching coordinate of the previous point, because each Add grows the list
                    // by one. Here it reads the previous X.
                    ListDblC.Add(ListDblC[ListDblC.Count - 3] + ((lrow.P / 100) * Convert.ToDouble(lrow.Offset == "L" ? Span : Thickness))
                                                           * Math.Cos(lrow.A * PI / 180));
                    // After one Add, Count-3 points at the previous Y. Y is copied unchanged, so
                    // it stays 0 for the whole path.
                    ListDblC.Add(ListDblC[ListDblC.Count - 3]);
                    // After two Adds, Count-3 points at the previous Z. A lug with A=90 moves only
                    // Z, while A=0 moves only X.
                    ListDblC.Add(ListDblC[ListDblC.Count - 3] + ((lrow.P / 100) * Convert.ToDouble(lrow.Offset == "L" ? Span : Thickness))
                                                           * Math.Sin(lrow.A * PI / 180));
                }
            }
            return ListDblC;
        }
        /// <summary>
        /// Creates block BlkName with its base at InsPnt, holding one white 3D polyline through
        /// Coords.
        /// </summary>
        public static void CreateBlockForMainRebar(ref Autodesk.AutoCAD.Interop.Common.AcadBlock ReturnBlock,
                                              double[] InsPnt, string BlkName,
                                              double[] Coords, int lineWt)
        {
            Autodesk.AutoCAD.Interop.Common.Acad3DPolyline app3dPoly = null;
            // Any failure is swallowed. If Blocks.Add succeeded, ReturnBlock is already set even
            // when the polyline was not added.
            try
            {
                ReturnBlock = Program.objACAD.ActiveDocument.Blocks.Add(InsPnt, BlkName);
                app3dPoly = ReturnBlock.Add3DPoly(Coords);
                // lineWt is cast straight to the lineweight enum, so it must be one of that enum's
                // values.
                app3dPoly.Lineweight = (Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT)lineWt;
                app3dPoly.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acWhite;
                Autodesk.AutoCAD.Interop.Common.AcadDatabasePreferences PrefEnt = Program.objACAD.ActiveDocument.Preferences;

                // Lineweight display is a document-wide setting and is switched on here so the
                // polyline's weight shows.
                PrefEnt.LineWeightDisplay = true;
            }
            catch { }
        }
        /// <summary>
        /// Creates block BlkName holding a straight yellow cylinder of diameter Dia and height
        /// Length, extruded from a circle at InsPnt.
        /// </summary>
        public static void CreateBlockForMainRebar(ref Autodesk.AutoCAD.Interop.Common.AcadBlock ReturnBlock,
                                              double[] InsPnt, string BlkName,
                                              double Length, double Dia)
        {
            Autodesk.AutoCAD.Interop.Common.Acad3DSolid extSol = null;
            Autodesk.AutoCAD.Interop.Common.AcadEntity[] ent = new Autodesk.AutoCAD.Interop.Common.AcadEntity[1];
            try
            {
                ReturnBlock = Program.objACAD.ActiveDocument.Blocks.Add(InsPnt, BlkName);
                // The circle is built in model space only to make the region. Both are deleted
                // once the solid exists in the block.
                Autodesk.AutoCAD.Interop.Common.AcadCircle c2 = Program.objACAD.ActiveDocument.ModelSpace.AddCircle(InsPnt, Dia / 2);
                ent[0] = c2;
                Autodesk.AutoCAD.Interop.Common.AcadRegion reg = (Autodesk.AutoCAD.Interop.Common.AcadRegion)Program.objACAD.ActiveDocument.ModelSpace.AddRegion(ent)[0];
                // The extrusion height is Length with a taper angle of 0, so the sides stay
                // parallel.
                extSol = ReturnBlock.AddExtrudedSolid(reg, Length, 0);
                extSol.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acYellow;
                reg.Delete();
                c2.Delete();
            }
            catch (Exception e)
            {
                // Unlike the other overloads, failures here propagate to the caller.
                throw e;
            }
        }
        /// <summary>
        /// Sweeps a circle of diameter Dia along the 3D path Coords and stores the red solid in
        /// block BlkName.
        /// </summary>
        public static void CreateBlockForMainRebar(ref Autodesk.AutoCAD.Interop.Common.AcadBlock ReturnBlock,
                                              double[] InsPnt, string BlkName,
                                              double[] Coords, double Dia)
        {
            Autodesk.AutoCAD.Interop.Common.AcadEntity cir1 = null;
            Autodesk.AutoCAD.Interop.Common.AcadRegion reg = null;
            Autodesk.AutoCAD.Interop.Common.Acad3DPolyline app3dPoly = null;
            try
            {
                Autodesk.AutoCAD.Interop.Common.Acad3DSolid extSol = null;
                Autodesk.AutoCAD.Interop.Common.AcadEntity[] ent = new Autodesk.AutoCAD.Interop.Common.AcadEntity[1];
                ReturnBlock = Program.objACAD.ActiveDocument.Blocks.Add(InsPnt, BlkName);
                Autodesk.AutoCAD.Interop.Common.AcadModelSpace mspace = Program.objACAD.ActiveDocument.ModelSpace;
                // The profile circle starts at the origin and is handed to RotateObjAbtXYZAxes
                // together with the path before the region is made from it.
                cir1 = mspace.AddCircle(new double[3] {0,0,0}, Dia / 2);
                RotateObjAbtXYZAxes(ref cir1, Coords);
                ent[0] = cir1;
                reg = (Autodesk.AutoCAD.Interop.Common.AcadRegion)Program.objACAD.ActiveDocument.ModelSpace.AddRegion(ent)[0];
                // The path polyline is temporary and lives in model space. Only the swept solid
                // goes into the block.
                app3dPoly = Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(Coords);
                extSol = ReturnBlock.AddExtrudedSolidAlongPath(reg, app3dPoly);
                extSol.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed;
                // The circle, region and path are removed so model space keeps none of the
                // temporary geometry.
                cir1.Delete();
                reg.Delete();
                app3dPoly.Delete();
            }
            catch
            {
                // On failure, each temporary object that was created is deleted and nothing is
                // rethrown. The caller only sees a block that may have no solid.
                if (cir1 != null) cir1.Delete();
                if (reg != null) reg.Delete();
                if (app3dPoly != null) app3dPoly.Delete();
            }
        }
        /// <summary>
        /// Same sweep as the overload above, but the solid gets the caller's standard Color instead
        /// of red.
        /// </summary>
        public static void CreateBlockForMainRebar(ref Autodesk.AutoCAD.Interop.Common.AcadBlock ReturnBlock,
                                              double[] InsPnt, string BlkName,
                                              double[] Coords, double Dia, Autodesk.AutoCAD.Interop.Common.ACAD_COLOR Color)
        {
            Autodesk.AutoCAD.Interop.Common.AcadEntity cir1 = null;
            Autodesk.AutoCAD.Interop.Common.AcadRegion reg = null;
            Autodesk.AutoCAD.Interop.Common.Acad3DPolyline app3dPoly = null;
            try
            {
                Autodesk.AutoCAD.Interop.Common.Acad3DSolid extSol = null;
                Autodesk.AutoCAD.Interop.Common.AcadEntity[] ent = new Autodesk.AutoCAD.Interop.Common.AcadEntity[1];
                ReturnBlock = Program.objACAD.ActiveDocument.Blocks.Add(InsPnt, BlkName);
                Autodesk.AutoCAD.Interop.Common.AcadModelSpace mspace = Program.objACAD.ActiveDocument.ModelSpace;
                cir1 = mspace.AddCircle(new double[3] { 0, 0, 0 }, Dia / 2);
                RotateObjAbtXYZAxes(ref cir1, Coords);
                ent[0] = cir1;
                reg = (Autodesk.AutoCAD.Interop.Common.AcadRegion)Program.objACAD.ActiveDocument.ModelSpace.AddRegion(ent)[0];
                app3dPoly = Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(Coords);
                extSol = ReturnBlock.AddExtrudedSolidAlongPath(reg, app3dPoly);
                extSol.color = Color;
                cir1.Delete();
                reg.Delete();
                app3dPoly.Delete();
            }
            catch
            {
                if (cir1 != null) cir1.Delete();
                if (reg != null) reg.Delete();
                if (app3dPoly != null) app3dPoly.Delete();
            }
        }
        /// <summary>
        /// Same sweep again, coloured by an AcCmColor through TrueColor, for example one built by
        /// GetColorByRGB.
        /// </summary>
        public static void CreateBlockForMainRebar(ref Autodesk.AutoCAD.Interop.Common.AcadBlock ReturnBlock,
                                              double[] InsPnt, string BlkName,
                                              double[] Coords, double Dia, Autodesk.AutoCAD.Interop.Common.AcadAcCmColor Color)
        {
            Autodesk.AutoCAD.Interop.Common.AcadEntity cir1 = null;
            Autodesk.AutoCAD.Interop.Common.AcadRegion reg = null;
            Autodesk.AutoCAD.Interop.Common.Acad3DPolyline app3dPoly = null;
            try
            {
                Autodesk.AutoCAD.Interop.Common.Acad3DSolid extSol = null;
                Autodesk.AutoCAD.Interop.Common.AcadEntity[] ent = new Autodesk.AutoCAD.Interop.Common.AcadEntity[1];
                ReturnBlock = Program.objACAD.ActiveDocument.Blocks.Add(InsPnt, BlkName);
                Autodesk.AutoCAD.Interop.Common.AcadModelSpace mspace = Program.objACAD.ActiveDocument.ModelSpace;
                cir1 = mspace.AddCircle(new double[3] { 0, 0, 0 }, Dia / 2);
                RotateObjAbtXYZAxes(ref cir1, Coords);
                ent[0] = cir1;
                reg = (Autodesk.AutoCAD.Interop.Common.AcadRegion)Program.objACAD.ActiveDocument.ModelSpace.AddRegion(ent)[0];
                app3dPoly = Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(Coords);
                extSol = ReturnBlock.AddExtrudedSolidAlongPath(reg, app3dPoly);
                // The temporary objects are deleted in the finally block rather than here.
                extSol.TrueColor = Color;
            }
            catch
            {
            }
            finally
            {
                // Runs on success and on failure, so the temporary circle, region and path are
                // removed either way. Errors are still swallowed by the empty catch above.
                if (cir1 != null) cir1.Delete();
                if (reg != null) reg.Delete();
                if (app3dPoly != null) app3dPoly.Delete();
            }
        }


        /// <summary>
        /// Same as the TrueColor overload, but the created block is not returned. Callers reach it
        /// through BlkName, for example when inserting it with DistributeBarsBetweenTwoPoints.
        /// </summary>
        public static void CreateBlockForMainRebar(double[] InsPnt, string BlkName,
                                              double[] Coords, double Dia, Autodesk.AutoCAD.Interop.Common.AcadAcCmColor Color)
        {
            Autodesk.AutoCAD.Interop.Common.AcadBlock ReturnBlock = null;
            Autodesk.AutoCAD.Interop.Common.AcadEntity cir1 = null;
            Autodesk.AutoCAD.Interop.Common.AcadRegion reg = null;
            Autodesk.AutoCAD.Interop.Common.Acad3DPolyline app3dPoly = null;
            try
            {
                Autodesk.AutoCAD.Interop.Common.Acad3DSolid extSol = null;
                Autodesk.AutoCAD.Interop.Common.AcadEntity[] ent = new Autodesk.AutoCAD.Interop.Common.AcadEntity[1];
                ReturnBlock = Program.objACAD.ActiveDocument.Blocks.Add(InsPnt, BlkName);
                Autodesk.AutoCAD.Interop.Common.AcadModelSpace mspace = Program.objACAD.ActiveDocument.ModelSpace;
                cir1 = mspace.AddCircle(new double[3] { 0, 0, 0 }, Dia / 2);
                RotateObjAbtXYZAxes(ref cir1, Coords);
                ent[0] = cir1;
                reg = (Autodesk.AutoCAD.Interop.Common.AcadRegion)Program.objACAD.ActiveDocument.ModelSpace.AddRegion(ent)[0];
                app3dPoly = Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(Coords);
                extSol = ReturnBlock.AddExtrudedSolidAlongPath(reg, app3dPoly);
                extSol.TrueColor = Color;
            }
            catch
            {
            }
            finally
            {
                if (cir1 != null) cir1.Delete();
                if (reg != null) reg.Delete();
                if (app3dPoly != null) app3dPoly.Delete();
            }
        }

        /// <summary>
        /// Sweeps a circle of diameter Dia along Coords into block BlkName, colours the solid
        /// white, and swallows any failure.
        /// </summary>
        public static void CreateBlockForMainRebar(ref Autodesk.AutoCAD.Interop.Common.AcadBlock ReturnBlock,
                                              double[] InsPnt, string BlkName,
                                              double[] Coords, double Dia,
                                              ProESTPlus.ReportSchema.BarMarkRow BarMarkRow, string Member)
        {
            try
            {
                Autodesk.AutoCAD.Interop.Common.Acad3DSolid extSol = null;
                Autodesk.AutoCAD.Interop.Common.AcadEntity[] ent = new Autodesk.AutoCAD.Interop.Common.AcadEntity[1];
                ReturnBlock = Program.objACAD.ActiveDocument.Blocks.Add(InsPnt, BlkName);
                Autodesk.AutoCAD.Interop.Common.AcadModelSpace mspace = Program.objACAD.ActiveDocument.ModelSpace;
                // The temporaries are declared inside the try and deleted only on the success path
                // below.
                Autodesk.AutoCAD.Interop.Common.AcadEntity cir1 = mspace.AddCircle(new double[3] { 0, 0, 0 }, Dia / 2);
                RotateObjAbtXYZAxes(ref cir1, Coords);
                ent[0] = cir1;
                Autodesk.AutoCAD.Interop.Common.AcadRegion reg = (Autodesk.AutoCAD.Interop.Common.AcadRegion)Program.objACAD.ActiveDocument.ModelSpace.AddRegion(ent)[0];
                Autodesk.AutoCAD.Interop.Common.Acad3DPolyline app3dPoly = Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(Coords);
                extSol = ReturnBlock.AddExtrudedSolidAlongPath(reg, app3dPoly);
                extSol.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acWhite;
                cir1.Delete();
                reg.Delete();
                app3dPoly.Delete();
            }
            catch { }
        }
    }
}
