/*
 * Builds 3D AutoCAD geometry through COM interop from rows of the shared building dataset: walls
 * assembled from blocks around openings, slabs, levelling course, footings, column capitals and
 * diaphragms. Each drawing method selects the active rows it needs, makes a layer current, then
 * turns each row's stored polyline or line into a solid through helpers such as ExtrudeColumn,
 * ExtrudeTaperedFooting and AddBlocktoWall. GetAcadStatus is called before most AutoCAD calls, and
 * Top_View is applied before several batches of extrusions. Footings and diaphragms write the
 * resulting solid volume back into their rows. Each method wraps its work in a catch-all that
 * reports through PEWizard.wMsgBox, so callers get no exception.
 */
namespace MelnoNix
{
    using Autodesk.AutoCAD.Interop;
    using Autodesk.AutoCAD.Interop.Common;
    using System;
    using System.Data;

    public partial class AutoCADUtil
    {
        /// <summary>
        /// Fills a straight wall with blocks laid out around its openings, segment by segment. Each
        /// opening owns the stretch from the current point to the midpoint between its outer right
        /// edge (X+W+RO) and the next opening's outer left edge (X-LO). The last opening's stretch
        /// runs to the wall end. Positions are offsets along X from the line's start, and the
        /// line's Angle is passed to AddBlocktoWall for rotation. The bottom is WallFrom, and each
        /// segment is built up to WallHeight.
        /// </summary>
        public static void DrawBlockedWall(ref IAcadApplication objACAD, int WallID, int WallRef, double WallFrom, double WallTo, double WallHeight, double WallBreadth, string WallTableName, string FloorName, string Type, bool HaveSunShade, string View)
        {
            try
            {
                BuildingDBase.LINERow line = null;
                BuildingDBase.ARCRow arc = null;
                BuildingDBase.OpensRow[] opensRowArray = null;
                BuildingDBase.OpensRow current = null;
                BuildingDBase.OpensRow row3 = null;
                AcadLine acadEntity = null;
                double[] dblStart = new double[3];
                double[] dblEnd = new double[3];
                double[] dblUCSZvector = new double[3];
                double[] owner = new double[3];
                double[] dblLinePt = new double[3];
                double[] dblCenter = new double[3];
                // A failed select is swallowed here; opensRowArray then stays null, so the Length
                // test below throws and the outer handler shows its message.
                try
                {
                    // Type "2" openings are linked through EWID, others through WID; either way
                    // only active rows are taken, sorted by X so the loop walks the wall from
                    // start to end.
                    if (Type == "2")
                    {
                        opensRowArray = (BuildingDBase.OpensRow[]) ProESTMDI.ME.dsbuildingDBase.Opens.Select("EWID='" + WallID + "' and  ACT=true", "X asc");
                    }
                    else
                    {
                        opensRowArray = (BuildingDBase.OpensRow[]) ProESTMDI.ME.dsbuildingDBase.Opens.Select("WID='" + WallID + "' and  ACT=true", "X asc");
                    }
                }
                catch
                {
                }
                // A zero or negative breadth or height draws nothing and shows no message.
                if ((WallBreadth > 0.0) && (WallHeight > 0.0))
                {
                    double num;
                    double num3;
                    int num4;
                    if (WallTableName == "Line")
                    {
                        line = ProESTMDI.ME.dsbuildingDBase.LINE.FindByID(WallRef);
                        dblStart[0] = line.SX;
                        dblStart[1] = line.SY;
                        dblStart[2] = line.SZ;
                        // dblUCSZvector refers to the same array as dblStart; dblStart is not
                        // changed afterwards, so every block gets the wall start as its reference
                        // point.
                        dblUCSZvector = dblStart;
                        dblEnd[0] = line.EX;
                        dblEnd[1] = line.EY;
                        dblEnd[2] = line.EZ;
                        GetAcadStatus(ref objACAD);
                        // The line is added to model space so that its Length and Angle can drive
                        // segment sizes and block rotation.
                        acadEntity = ((IAcadModelSpace) objACAD.ActiveDocument.ModelSpace).AddLine(dblStart, dblEnd);
                        // dblLinePt is the current insertion point: it starts at the wall start at
                        // height WallFrom and moves along X as segments are drawn.
                        dblLinePt[0] = dblStart[0];
                        dblLinePt[1] = dblStart[1];
                        dblLinePt[2] = WallFrom;
                        dblCenter[0] = dblLinePt[0];
                        dblCenter[1] = dblLinePt[1];
                        dblCenter[2] = dblLinePt[2];
                        // num is the rotation passed as the last argument of AddBlocktoWall; it
                        // stays 0 except for a back or left sunshade.
                        num = 0.0;
                        if (opensRowArray.Length > 0)
                        {
                            for (num4 = 0; num4 < opensRowArray.Length; num4++)
                            {
                                current = opensRowArray[num4];
                                if (num4 == (opensRowArray.Length - 1))
                                {
                                    // The last opening's segment reaches the far end of the wall.
                                    dblCenter[0] = dblStart[0] + acadEntity.Length;
                                }
                                else
                                {
                                    row3 = opensRowArray[num4 + 1];
                                    // Worked example: wall start X 0, current opening X 1, W 1, RO
                                    // 0.2, next opening X 4, LO 0.2 gives (1+1+0.2+4-0.2)/2 = 3,
                                    // so the segment boundary sits at 3.
                                    dblCenter[0] = dblStart[0] + ((((current.X + current.W) + current.RO) + (row3.X - row3.LO)) / 2.0);
                                }
                                // A boundary at or past the wall end is clamped to it, and setting
                                // num4 to the last index ends the loop after this segment.
                                if (dblCenter[0] >= (dblStart[0] + acadEntity.Length))
                                {
                                    dblCenter[0] = dblStart[0] + acadEntity.Length;
                                    num4 = opensRowArray.Length - 1;
                                }
                                dblCenter[1] = dblLinePt[1];
                                dblCenter[2] = dblLinePt[2];
                                // num3 is the distance from the segment start to the opening's
                                // left edge; in the example, segment start 0 and X 1 give 1, and
                                // the next segment, starting at 3 with X 4, also gives 1.
                                num3 = Math.Round(Math.Abs((double) (current.X - (dblLinePt[0] - dblStart[0]))), 3);
                                num = 0.0;
                                // The opening is drawn only when its right edge plus RO fits
                                // within the segment, compared at three decimals; in the example
                                // 0+1+1+0.2 = 2.2 does not pass 3.
                                if (Math.Round((double) (((dblLinePt[0] + num3) + current.W) + current.RO), 3) <= Math.Round(dblCenter[0], 3))
                                {
                                    GetAcadStatus(ref objACAD);
                                    // Blocks go up in order, starting with the sill strip of
                                    // height Y across the whole segment.
                                    AddBlocktoWall(ref objACAD, dblUCSZvector, dblLinePt, "Wall_Block", dblCenter[0] - dblLinePt[0], WallBreadth, current.Y, acadEntity.Angle, FloorName, num);
                                    dblLinePt[2] += current.Y;
                                    GetAcadStatus(ref objACAD);
                                    // At sill top comes the pier left of the opening, num3 long
                                    // and H high.
                                    AddBlocktoWall(ref objACAD, dblUCSZvector, dblLinePt, "Wall_Block", num3, WallBreadth, current.H, acadEntity.Angle, FloorName, num);
                                    dblLinePt[0] = (dblLinePt[0] + num3) + current.W;
                                    GetAcadStatus(ref objACAD);
                                    // The pier right of the opening runs from its right edge to
                                    // the segment boundary.
                                    AddBlocktoWall(ref objACAD, dblUCSZvector, dblLinePt, "Wall_Block", dblCenter[0] - dblLinePt[0], WallBreadth, current.H, acadEntity.Angle, FloorName, num);
                                    dblLinePt[2] += current.H;
                                    dblLinePt[0] += current.RO;
                                    GetAcadStatus(ref objACAD);
                                    // At lintel level (Y+H), past the right overhang RO, wall
                                    // fills to the boundary for the lintel depth LH.
                                    AddBlocktoWall(ref objACAD, dblUCSZvector, dblLinePt, "Wall_Block", dblCenter[0] - dblLinePt[0], WallBreadth, current.LH, acadEntity.Angle, FloorName, num);
                                    // Steps back over RO, W and LO to the lintel's left end, X-LO
                                    // from the segment start.
                                    dblLinePt[0] -= (current.RO + current.W) + current.LO;
                                    GetAcadStatus(ref objACAD);
                                    // The lintel spans the opening plus both overhangs.
                                    AddBlocktoWall(ref objACAD, dblUCSZvector, dblLinePt, "Lintel_Block", (current.LO + current.RO) + current.W, WallBreadth, current.LH, acadEntity.Angle, FloorName, num);
                                    try
                                    {
                                        // The sunshade starts at the lintel's left end, moved half
                                        // the breadth to one face. Front or right goes to the
                                        // minus-Y side with rotation 0. Back or left goes to the
                                        // plus-Y side, moves to the lintel's right end and turns
                                        // by PI. Any other DIR value keeps the lintel-end point
                                        // and rotation 0. Failures here are ignored so the rest of
                                        // the segment still draws.
                                        if (current.DIR != "None")
                                        {
                                            owner[0] = dblLinePt[0];
                                            owner[1] = dblLinePt[1];
                                            owner[2] = dblLinePt[2];
                                            string str2 = current.DIR.ToLower().Trim();
                                            switch (str2)
                                            {
                                                case "front":
                                                case "right":
                                                    owner[1] -= WallBreadth / 2.0;
                                                    num = 0.0;
                                                    break;
                                                case "back":
                                                case "left":
                                                    owner[1] += WallBreadth / 2.0;
                                                    owner[0] += (current.LO + current.RO) + current.W;
                                                    num = PI;
                                                    break;
                                            }
                                            GetAcadStatus(ref objACAD);
                                            AddBlocktoWall(ref objACAD, dblUCSZvector, owner, "SunShade_Block", (current.LO + current.RO) + current.W, 1.0, 1.0, acadEntity.Angle, FloorName, num);
                                        }
                                    }
                                    catch
                                    {
                                    }
                                    // The rotation is reset so that the remaining wall blocks are
                                    // not turned by a back or left sunshade.
                                    num = 0.0;
                                    // Returns from the lintel's left end to the segment start,
                                    // which lies num3-LO behind it.
                                    dblLinePt[0] -= num3 - current.LO;
                                    GetAcadStatus(ref objACAD);
                                    // This block fills the wall left of the lintel, num3-LO long
                                    // at lintel level.
                                    AddBlocktoWall(ref objACAD, dblUCSZvector, dblLinePt, "Wall_Block", num3 - current.LO, WallBreadth, current.LH, acadEntity.Angle, FloorName, num);
                                    dblLinePt[2] += current.LH;
                                    GetAcadStatus(ref objACAD);
                                    // The last block is the strip above the lintel across the
                                    // whole segment, tall enough to reach WallHeight.
                                    AddBlocktoWall(ref objACAD, dblUCSZvector, dblLinePt, "Wall_Block", dblCenter[0] - dblLinePt[0], WallBreadth, WallHeight - ((current.Y + current.H) + current.LH), acadEntity.Angle, FloorName, num);
                                }
                                else
                                {
                                    try
                                    {
                                        GetAcadStatus(ref objACAD);
                                        // If the opening does not fit its segment, the segment is
                                        // drawn as plain full-height wall and the loop ends after
                                        // it.
                                        AddBlocktoWall(ref objACAD, dblUCSZvector, dblLinePt, "Wall_Block", dblCenter[0] - dblLinePt[0], WallBreadth, WallHeight, acadEntity.Angle, FloorName, num);
                                    }
                                    catch
                                    {
                                    }
                                    num4 = opensRowArray.Length - 1;
                                }
                                // The next segment starts at this boundary, back at height
                                // WallFrom, because dblCenter's Z was copied from the segment
                                // start before the heights were raised.
                                dblLinePt[0] = Math.Round(dblCenter[0], 3);
                                dblLinePt[1] = Math.Round(dblCenter[1], 3);
                                dblLinePt[2] = Math.Round(dblCenter[2], 3);
                            }
                        }
                        else
                        {
                            GetAcadStatus(ref objACAD);
                            // With no openings, the whole line becomes one block of full length,
                            // breadth and height.
                            AddBlocktoWall(ref objACAD, dblUCSZvector, dblLinePt, "Wall_Block", acadEntity.Length, WallBreadth, WallHeight, acadEntity.Angle, FloorName, num);
                        }
                    }
                    else if (WallTableName == "Arc")
                    {
                        arc = ProESTMDI.ME.dsbuildingDBase.ARC.FindByID(WallRef);
                    }
                }
            }
            catch
            {
                PEWizard.wMsgBox(Program.Version + " finds it difficult to extrude wall." + Environment.NewLine + "1.Reasons may be either automation error in AutoCAD." + Environment.NewLine + "2.the extrusion angle is too acute." + Environment.NewLine + "3.The data input may be invalid or beyond limits of scale.");
            }
        }

        /// <summary>
        /// Extrudes each active slab of a floor from its polyline between levels LF and LT.
        /// Polylines whose Self points to the slab's polyline are cut out when they belong to slabs
        /// of other floors. On the Plinth floor it then draws floor-1 beams and columns and
        /// subtracts the solids held in DeductPlinthSlab from the slabs.
        /// </summary>
        public static void Draw3DSlab(ref IAcadApplication objACAD, int CurrentFloor, string RmSlab)
        {
            try
            {
                // The table's DefaultView is shared, so its filter is set here and changed again
                // after the loop.
                DataView view = ProESTMDI.ME.dsbuildingDBase.SLAB.DefaultView;
                Acad3DSolid solid = null;
                Acad3DSolid acadObject = null;
                System.Collections.Generic.List<Acad3DSolid> slabs = new System.Collections.Generic.List<Acad3DSolid>();
                view.RowFilter = "FID='" + CurrentFloor + "' and Cat='SLAB' and ACT=true";
                BuildingDBase.FDRow row = ProESTMDI.ME.dsbuildingDBase.FD.FindByID(CurrentFloor);
                // ManagerLayer receives FN_SLAB, while the layer then made current is looked up as
                // AEC_ plus that name.
                ManagerLayer(ref objACAD, row.FN + "_SLAB", AcColor.acRed, Program.TopLeftPoint, Program.BottomRightPoint);
                objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("AEC_" + row.FN + "_SLAB");
                Top_View(ref Program.objACAD);
                // Each slab runs in its own try, so one failed extrusion shows a message and the
                // loop goes on.
                foreach (DataRowView view2 in view)
                {
                    try
                    {
                        BuildingDBase.SLABRow row2 = ProESTMDI.ME.dsbuildingDBase.SLAB.FindByID(Convert.ToInt32(view2["ID"]));
                        if (row2.ACT)
                        {
                            BuildingDBase.PLINERow row3 = ProESTMDI.ME.dsbuildingDBase.PLINE.FindByID(row2.PID);
                            GetAcadStatus(ref objACAD);
                            // Every extruded slab is kept in slabs for the Plinth deductions
                            // below; solid ends up holding the last one.
                            solid = ExtrudeColumn(ref objACAD, ref row3, row2.LF, row2.LT);
                            slabs.Add(solid);
                            // Each child polyline is matched to the first slab row that uses it;
                            // if there is none, indexing [0] throws and this slab's message is
                            // shown.
                            foreach (DataRow row4 in ProESTMDI.ME.dsbuildingDBase.PLINE.Select("Self='" + row3.ID + "'"))
                            {
                                row3 = (BuildingDBase.PLINERow) row4;
                                BuildingDBase.SLABRow row5 = (BuildingDBase.SLABRow) ProESTMDI.ME.dsbuildingDBase.SLAB.Select("PID='" + row3.ID + "'")[0];
                                // A hole is cut only when its slab is active, the current slab's
                                // floor is not Plinth, and the hole belongs to another floor. The
                                // hole is extruded over the current slab's LF to LT, so it passes
                                // through the whole slab.
                                if ((row5.ACT && (row2.FDRow.FN != "Plinth")) && (row5.FID != CurrentFloor))
                                {
                                    GetAcadStatus(ref objACAD);
                                    acadObject = ExtrudeColumn(ref objACAD, ref row3, row2.LF, row2.LT);
                                    GetAcadStatus(ref objACAD);
                                    solid.Boolean(AcBooleanType.acSubtraction, acadObject);
                                }
                            }
                        }
                    }
                    catch
                    {
                        PEWizard.wMsgBox(Program.Version + " finds it difficult to extrude Slab." + Environment.NewLine + "1.Reasons may be either automation error in AutoCAD." + Environment.NewLine + "2.the extrusion angle is too acute." + Environment.NewLine + "3.The data input may be invalid or beyond limits of scale.");
                    }
                }
                // Leaves the shared view filtered to this floor only, without the Cat and ACT
                // conditions; if an exception reaches the outer catch first, the earlier filter
                // remains.
                view.RowFilter = "FID='" + CurrentFloor + "'";
                // Here solid is the last slab extruded in the loop; each other slab takes a copy
                // of every deduction. With no slabs solid is null, the subtraction throws, and the
                // outer message is shown.
                if (row.FN == "Plinth")
                {
                    // DeductPlinthSlab is emptied before Draw3DBeams and Draw3DColumns run for
                    // floor 1, and the loop below subtracts whatever it holds afterwards.
                    DeductPlinthSlab.Clear();
                    Draw3DBeams(ref objACAD, 1, RmSlab);
                    Draw3DColumns(ref objACAD, 1, RmSlab);
                    foreach (AEC_AcadSlabSolid slabSolid in DeductPlinthSlab)
                    {
                        foreach (Acad3DSolid other in slabs)
                            if (other != solid) other.Boolean(AcBooleanType.acSubtraction, (Acad3DSolid)slabSolid.Solid.Copy());
                        solid.Boolean(AcBooleanType.acSubtraction, slabSolid.Solid);
                    }
                }
            }
            catch
            {
                PEWizard.wMsgBox(Program.Version + " finds it difficult to extrude Slab(s)." + Environment.NewLine + "1.Reasons may be either automation error in AutoCAD." + Environment.NewLine + "2.the extrusion angle is too acute." + Environment.NewLine + "3.The data input may be invalid or beyond limits of scale.");
            }
        }

        /// <summary>
        /// Extrudes every active levelling-course row's polyline from LF to LT on the AEC_3DPCC
        /// layer; the first failure stops the remaining rows and shows one message.
        /// </summary>
        public static void Draw3DPCC(ref IAcadApplication objACAD)
        {
            try
            {
                GetAcadStatus(ref objACAD);
                ManagerLayer(ref objACAD, "3DPCC", AcColor.acWhite, Program.TopLeftPoint, Program.BottomRightPoint);
                objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("AEC_3DPCC");
                if (ProESTMDI.ME.dsbuildingDBase.PCC.Rows.Count > 0)
                {
                    foreach (BuildingDBase.PCCRow row in ProESTMDI.ME.dsbuildingDBase.PCC)
                    {
                        if (row.ACT)
                        {
                            BuildingDBase.PLINERow row2 = ProESTMDI.ME.dsbuildingDBase.PLINE.FindByID(row.PID);
                            GetAcadStatus(ref objACAD);
                            ExtrudeColumn(ref objACAD, ref row2, row.LF, row.LT);
                        }
                    }
                }
            }
            catch
            {
                PEWizard.wMsgBox(Program.Version + " finds it difficult to extrude Leveling Course." + Environment.NewLine + "1.Reasons may be either automation error in AutoCAD." + Environment.NewLine + "2.the extrusion angle is too acute." + Environment.NewLine + "3.The data input may be invalid or beyond limits of scale.");
            }
        }

        /// <summary>
        /// Turns each active footing's polyline into a lightweight polyline at its levels, extrudes
        /// it with taper angle TA and stores the solid's Volume in the row's Vol. A single try
        /// covers the loop, so a failing footing stops the rest, and volumes already written stay
        /// in place.
        /// </summary>
        public static void Draw3DFootings(ref IAcadApplication objACAD)
        {
            try
            {
                GetAcadStatus(ref objACAD);
                ManagerLayer(ref objACAD, "3DFootings", AcColor.acWhite, Program.TopLeftPoint, Program.BottomRightPoint);
                objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("AEC_3DFootings");
                AcadLWPolyline footing = null;
                Top_View(ref Program.objACAD);
                foreach (BuildingDBase.FootingsRow row in ProESTMDI.ME.dsbuildingDBase.Footings)
                {
                    if (row.ACT)
                    {
                        BuildingDBase.PLINERow polyline = ProESTMDI.ME.dsbuildingDBase.PLINE.FindByID(row.PID);
                        footing = ConvertPLineRowToAcadLWPolyline(ref objACAD, ref polyline, row.LF, row.LT);
                        row.Vol = ExtrudeTaperedFooting(ref objACAD, footing, row.TA, row.LF, row.LT, Program.TopLeftPoint, Program.BottomRightPoint).Volume;
                    }
                }
            }
            catch
            {
                PEWizard.wMsgBox(Program.Version + " finds it difficult to extrude Footings." + Environment.NewLine + "1.Reasons may be either automation error in AutoCAD." + Environment.NewLine + "2.the extrusion angle is too acute." + Environment.NewLine + "3.The data input may be invalid or beyond limits of scale.");
            }
        }

        /// <summary>
        /// Works the same as Draw3DFootings, except that GetAcadStatus is also called before each
        /// polyline conversion.
        /// </summary>
        public static void Draw3DFootings1(ref IAcadApplication objACAD)
        {
            try
            {
                GetAcadStatus(ref objACAD);
                ManagerLayer(ref objACAD, "3DFootings", AcColor.acWhite, Program.TopLeftPoint, Program.BottomRightPoint);
                objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("AEC_3DFootings");
                AcadLWPolyline footing = null;
                Top_View(ref Program.objACAD);
                foreach (BuildingDBase.FootingsRow row in ProESTMDI.ME.dsbuildingDBase.Footings)
                {
                    if (row.ACT)
                    {
                        BuildingDBase.PLINERow polyline = ProESTMDI.ME.dsbuildingDBase.PLINE.FindByID(row.PID);
                        GetAcadStatus(ref objACAD);
                        footing = ConvertPLineRowToAcadLWPolyline(ref objACAD, ref polyline, row.LF, row.LT);
                        row.Vol = ExtrudeTaperedFooting(ref objACAD, footing, row.TA, row.LF, row.LT, Program.TopLeftPoint, Program.BottomRightPoint).Volume;
                    }
                }
            }
            catch
            {
                PEWizard.wMsgBox(Program.Version + " finds it difficult to extrude Footings." + Environment.NewLine + "1.Reasons may be either automation error in AutoCAD." + Environment.NewLine + "2.the extrusion angle is too acute." + Environment.NewLine + "3.The data input may be invalid or beyond limits of scale.");
            }
        }

        /// <summary>
        /// Extrudes the active column capitals of one floor between LF and LT onto the floor's CAP
        /// layer. The CAPS DefaultView is left filtered to this floor after the call.
        /// </summary>
        public static void Draw3DCaps(ref IAcadApplication objACAD, int CurrentFloor)
        {
            try
            {
                DataView view = ProESTMDI.ME.dsbuildingDBase.CAPS.DefaultView;
                view.RowFilter = "FID='" + CurrentFloor + "'";
                BuildingDBase.FDRow row = ProESTMDI.ME.dsbuildingDBase.FD.FindByID(CurrentFloor);
                GetAcadStatus(ref objACAD);
                ManagerLayer(ref objACAD, row.FN + "_CAP", AcColor.acWhite, Program.TopLeftPoint, Program.BottomRightPoint);
                objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("AEC_" + row.FN + "_CAP");
                foreach (DataRowView view2 in view)
                {
                    BuildingDBase.CAPSRow row2 = ProESTMDI.ME.dsbuildingDBase.CAPS.FindByID(Convert.ToInt32(view2["ID"]));
                    if (row2.ACT)
                    {
                        BuildingDBase.PLINERow row3 = ProESTMDI.ME.dsbuildingDBase.PLINE.FindByID(row2.PID);
                        GetAcadStatus(ref objACAD);
                        ExtrudeColumn(ref objACAD, ref row3, row2.LF, row2.LT);
                    }
                }
            }
            catch
            {
                PEWizard.wMsgBox(Program.Version + " finds it difficult to extrude Column Capitals." + Environment.NewLine + "1.Reasons may be either automation error in AutoCAD." + Environment.NewLine + "2.the extrusion angle is too acute." + Environment.NewLine + "3.The data input may be invalid or beyond limits of scale.");
            }
        }

        /// <summary>
        /// Sweeps a cross-section Thick wide and LT-LF high along each required diaphragm's
        /// polyline and stores the solid's Volume in Qty. Before the sweep, the section is centred
        /// on the first vertex at mid-depth and turned to the direction of the first polyline
        /// segment.
        /// </summary>
        public static void Draw3DDiaphram(ref IAcadApplication objACAD)
        {
            try
            {
                BuildingDBase.PLINERow polyRow = null;
                AcadLine line = null;
                AcadRegion region = null;
                double[] owner = new double[3];
                double[] dblStart = new double[3];
                double[] numArray3 = null;
                double[] numArray4 = new double[3];
                double[] dblUCS = new double[3];
                double num = 0.0;
                GetAcadStatus(ref objACAD);
                ManagerLayer(ref objACAD, "3D_Diaphram", AcColor.acBlue, Program.TopLeftPoint, Program.BottomRightPoint);
                Top_View(ref Program.objACAD);
                objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("AEC_3D_Diaphram");
                foreach (BuildingDBase.DiaphragmRow row in ProESTMDI.ME.dsbuildingDBase.Diaphragm.Rows)
                {
                    if (row.Required)
                    {
                        try
                        {
                            // num is the diaphragm depth, which gives the region its height.
                            num = row.LT - row.LF;
                            polyRow = row.PLINERow;
                            regionAddFromWH(ref objACAD, row.Thick, num, out region, Program.TopLeftPoint);
                            AcadLWPolyline polyline2 = ConvertPLineRowToAcadLWPolyline(ref objACAD, ref polyRow, row.LF, row.LT);
                            // Opening the polyline makes it a sweep path rather than a closed
                            // profile.
                            polyline2.Closed = false;
                            // Vtx holds coordinates separated by ';'; the first four values are
                            // taken as X and Y of the first and second vertices.
                            string[] strArray = polyRow.Vtx.Split(new char[] { ';' });
                            dblUCS[0] = Convert.ToDouble(strArray[0]);
                            dblUCS[1] = Convert.ToDouble(strArray[1]);
                            // Example: LF 0 and LT 0.6 give num 0.6 and a section centre at height
                            // 0.3 over the first vertex.
                            dblUCS[2] = row.LF + (num / 2.0);
                            numArray3 = (double[]) region.Centroid;
                            numArray4[0] = numArray3[0];
                            numArray4[1] = numArray3[1];
                            numArray4[2] = 0.0;
                            // Moving from the region's centroid to dblUCS centres the section on
                            // the start of the path.
                            region.Move(numArray4, dblUCS);
                            owner[0] = Convert.ToDouble(strArray[0]);
                            owner[1] = Convert.ToDouble(strArray[1]);
                            owner[2] = row.LF;
                            dblStart[0] = Convert.ToDouble(strArray[2]);
                            dblStart[1] = Convert.ToDouble(strArray[3]);
                            dblStart[2] = row.LF;
                            GetAcadStatus(ref objACAD);
                            // A temporary line from the first to the second vertex supplies the
                            // segment angle for the rotation and is deleted afterwards.
                            line = ((IAcadModelSpace) objACAD.ActiveDocument.ModelSpace).AddLine(owner, dblStart);
                            GetAcadStatus(ref objACAD);
                            RotRegAbtXYZ(ref objACAD, dblUCS, ref region, line.Angle);
                            GetAcadStatus(ref objACAD);
                            line.Delete();
                            // A failure for one diaphragm is swallowed and its Qty is left
                            // unchanged, so the other diaphragms still draw.
                            row.Qty = ((IAcad3DSolid) ((IAcadModelSpace) objACAD.ActiveDocument.ModelSpace).AddExtrudedSolidAlongPath(region, polyline2)).Volume;
                        }
                        catch
                        {
                        }
                    }
                }
            }
            catch
            {
                PEWizard.wMsgBox(Program.Version + " finds it difficult to extrude Beams." + Environment.NewLine + "1.Reasons may be either automation error in AutoCAD." + Environment.NewLine + "2.the extrusion angle is too acute." + Environment.NewLine + "3.The data input may be invalid or beyond limits of scale.");
            }
        }
    }
}
