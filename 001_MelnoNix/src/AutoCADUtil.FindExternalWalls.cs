/*
 * Finds a building's external walls in an AutoCAD drawing through COM interop, with the user
 * drawing the boundaries by hand while the code waits. It first prepares the ExtWallCL layer and
 * scans column polylines inside the given window for the largest column size. It then asks for
 * closed polylines on the scratch-pad layer, first along the outer boundary and then along the
 * inner one. Each polyline's winding is set by an offset-area test, and the polyline is exploded
 * so each straight segment can go to SetDirectionsToSunshade with one of four facing labels. For
 * the inner boundary it also erases beam and internal-wall lines picked by each polyline and
 * removes their rows from the in-memory LINE table by handle.
 */
using System;
using System.Data;
using System.Windows.Forms;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {
        /// <summary>
        /// The two points are the window corners passed to every layer and crossing-selection call
        /// below, so only entities inside or crossing that window are considered.
        /// </summary>
        public static void FindExternalWalls(ref IAcadApplication objACAD, object TopLeftPoint, object BottomRightPoint)
        {
            // Any exception ends the whole routine and goes to the caller, so a failure partway
            // leaves earlier steps already applied to the drawing.
            try
            {
                AcadLWPolyline PLine = null;
                // Holds the temporary copy made by Offset, which is used only for its area and is
                // deleted in both branches of the test, so no offset geometry remains in the
                // drawing.
                AcadLWPolyline PLineOffset = null;
                object[] PLineOffsets = null;
                object[] PLineSegments = null;
                AcadLine LineSeg = null;
                AcadSelectionSet ColSet = null;
                // Largest column size seen so far; it stays 0 when the window holds no column
                // polylines, and that 0 is what is passed on to every SetDirectionsToSunshade
                // call.
                double ColumnMaxSize = 0;
                double ColumnSize = 0;
                double LineAngle = 0;

                //creational Layer
                GetAcadStatus(ref objACAD);
                // GetAcadStatus runs before this and before every later layer or selection call.
                ManagerLayer(ref objACAD, "ExtWallCL", AcColor.acWhite, TopLeftPoint, BottomRightPoint);

                //get max column size
                //select all column if any
                short[] FilterCodes = new short[2];
                // FilterCodes and FilterValue are paired by index, so entry 0 of one goes with
                // entry 0 of the other.
                object[] FilterValue = new object[2];

                // DXF group code 8 filters on layer name and group code 0 on entity type, so this
                // selects only lightweight polylines on AEC_Column.
                FilterCodes[0] = 8;
                FilterValue[0] = "AEC_Column";
                FilterCodes[1] = 0;
                FilterValue[1] = "LWPolyline";

                GetAcadStatus(ref objACAD);
                SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref ColSet, "SELSET2", FilterCodes, FilterValue, TopLeftPoint, BottomRightPoint, AcSelect.acSelectionSetCrossing);
                // The filter guarantees each selected entity is an LWPolyline, so the cast in the
                // foreach holds; an empty set leaves ColumnMaxSize at 0.
                foreach (AcadLWPolyline ColPoly in ColSet)
                {
                    GetColumnDimensions(ref objACAD, (AcadEntity)ColPoly, out ColumnSize);
                    if (ColumnMaxSize < ColumnSize)
                    {
                        ColumnMaxSize = ColumnSize;
                    }
                }
                // Rounded to four places, so a measured 0.456789 becomes 0.4568 before it is
                // shared with every segment.
                ColumnMaxSize = Math.Round(ColumnMaxSize, 4);

                //get external wall for sunshade creation
                Top_View(ref objACAD);
                try
                {
                    GetAcadStatus(ref objACAD);
                    ManagerLayer(ref objACAD, "ScratchPad", AcColor.acMagenta, TopLeftPoint, BottomRightPoint);
                    // Item throws if no layer named AEC_ScratchPad exists, and the exception
                    // reaches the caller; new polylines the user draws go onto this layer.
                    objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("AEC_ScratchPad");

                    // Cleared so the helper fills it with a fresh selection instead of reading the
                    // column set.
                    ColSet = null;
                    // Answering No skips both boundary steps, leaving only the layers and the
                    // column scan done.
                    if (PEWizard.cMsgBox("Click Yes to draw closed polylines along outer face of external columns on the outer boundary of building.") == DialogResult.Yes)
                    {
                        bool ReDo = true;
                        do
                        {
                            Top_View(ref objACAD);
                            // The selection that follows reads whatever is on AEC_ScratchPad once
                            // this call returns, so the user's polylines have to exist by then.
                            PEWizard.sMsgBox("Do not press OK/Close this message until editing your drawing." + Environment.NewLine + "Current Step: Draw closed polylines along outer face of external columns on the outer boundary of building.");
                            GetAcadStatus(ref objACAD);

                            FilterCodes = new short[2];
                            FilterValue = new object[2];

                            FilterCodes[0] = 8;
                            FilterValue[0] = "AEC_ScratchPad";
                            FilterCodes[1] = 0;
                            FilterValue[1] = "LWPolyline";

                            SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref ColSet, "SELSETTemp", FilterCodes, FilterValue, TopLeftPoint, BottomRightPoint, AcSelect.acSelectionSetCrossing);

                            // A non-empty selection ends the retry loop after processing; an empty
                            // one falls to the prompt that decides whether to wait for drawing
                            // again.
                            if (ColSet.Count > 0)
                            {
                                ReDo = false;

                                //offset Outer polyline
                                foreach (AcadLWPolyline PLines in ColSet)
                                {
                                    // A foreach iteration variable cannot be passed by ref, so the
                                    // polyline is copied into PLine for GetPLtoCounterClockwise.
                                    PLine = PLines;
                                    // Only the first object returned by Offset is used, and only
                                    // for its area.
                                    PLineOffsets = (object[])PLines.Offset(0.2);
                                    PLineOffset = (AcadLWPolyline)PLineOffsets[0];

                                    // The area comparison shows which side a 0.2 offset landed on;
                                    // for example, original 100 and offset 96 means it went
                                    // inward, so this outer-boundary step rewinds the polyline,
                                    // while original 100 and offset 104 leaves it as is.
                                    if (PLineOffset.Area < PLines.Area)
                                    {
                                        PLineOffset.Delete();
                                        GetPLtoCounterClockwise(ref PLine);
                                    }
                                    else
                                    {
                                        PLineOffset.Delete();
                                    }

                                    // Explode returns the segments as separate objects; a bulged
                                    // segment comes back as an arc, fails the AcadLine cast below,
                                    // and is skipped by the empty catch.
                                    PLineSegments = (object[])PLines.Explode();
                                    for (int Count = 0; Count < PLineSegments.Length; Count++)
                                    {
                                        try
                                        {
                                            LineSeg = (AcadLine)PLineSegments[Count];
                                            // Angle is in radians within 0 to 2π and is rounded to
                                            // five places, as the limits are, so 45° becomes
                                            // 0.7854, 135° 2.35619, 225° 3.92699 and 315° 5.49779.
                                            LineAngle = Math.Round(LineSeg.Angle, 5);

                                            // Every angle falls into exactly one of four labels: 0
                                            // gives Front, 1.5708 gives Right, 3.14159 gives Back,
                                            // 4.71239 gives Left, and exactly 0.7854 gives Right
                                            // because the Front test is strict.
                                            if (LineAngle < Math.Round(45 * (Math.PI / 180), 5) || LineAngle >= Math.Round(315 * (Math.PI / 180), 5))
                                            {
                                                //front
                                                SetDirectionsToSunshade(ref objACAD, ref LineSeg, ref ColumnMaxSize, "Front");
                                            }
                                            else
                                            {
                                                if (LineAngle < Math.Round(135 * (Math.PI / 180), 5))
                                                {
                                                    //right
                                                    SetDirectionsToSunshade(ref objACAD, ref LineSeg, ref ColumnMaxSize, "Right");
                                                }
                                                else
                                                {
                                                    if (LineAngle < Math.Round(225 * (Math.PI / 180), 5))
                                                    {
                                                        //back
                                                        SetDirectionsToSunshade(ref objACAD, ref LineSeg, ref ColumnMaxSize, "Back");
                                                    }
                                                    else
                                                    {
                                                        if (LineAngle < Math.Round(315 * (Math.PI / 180), 5))
                                                        {
                                                            //left
                                                            SetDirectionsToSunshade(ref objACAD, ref LineSeg, ref ColumnMaxSize, "Left");
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                        catch { }
                                    }
                                }
                            }
                            else
                            {
                                // Yes runs the loop again so the user can draw; No only leaves
                                // this loop, and the inner-boundary step below is still offered.
                                if (PEWizard.cMsgBox("No External Wall closed polylines are found." + System.Environment.NewLine + "Click Yes to create External Wall lines?") == DialogResult.Yes)
                                {
                                    ReDo = true;
                                }
                                else
                                {
                                    ReDo = false;
                                }
                            }
                        } while (ReDo);

                        //external walls inner boundary
                        GetAcadStatus(ref objACAD);
                        // The layer is prepared and made active again before the inner-boundary
                        // polylines are drawn.
                        ManagerLayer(ref objACAD, "ScratchPad", AcColor.acMagenta, TopLeftPoint, BottomRightPoint);
                        objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("AEC_ScratchPad");

                        // Reset so the earlier outer-boundary selection is not reused.
                        ColSet = null;
                        if (PEWizard.cMsgBox("Click Yes to draw closed polylines along external face of external columns on the inner boundary of building.") == DialogResult.Yes)
                        {
                            
                            ReDo = true;
                            do
                            {
                                Top_View(ref objACAD);
                                PEWizard.sMsgBox("Do not press OK/Close this message until editing your drawing." + Environment.NewLine + "Current Step: Draw closed polylines along external face of external columns on the inner boundary of building.");
                                GetAcadStatus(ref objACAD);
                                
                                FilterCodes = new short[2];
                                FilterValue = new object[2];

                                FilterCodes[0] = 8;
                                FilterValue[0] = "AEC_ScratchPad";
                                FilterCodes[1] = 0;
                                FilterValue[1] = "LWPolyline";

                                GetAcadStatus(ref objACAD);
                                // Reuses the SELSETTemp name, so the outer polylines, still on
                                // AEC_ScratchPad, are picked up along with the new ones.
                                SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref ColSet, "SELSETTemp", FilterCodes, FilterValue, TopLeftPoint, BottomRightPoint, AcSelect.acSelectionSetCrossing);

                                if (ColSet.Count > 0)
                                {
                                    ReDo = false;

                                    //offset Outer polyline
                                    foreach (AcadLWPolyline PLines in ColSet)
                                    {
                                        PLineOffsets = (object[])PLines.Offset(0.2);
                                        PLineOffset = (AcadLWPolyline)PLineOffsets[0];
                                        PLine = PLines;

                                        // The winding rule is the reverse of the outer step: here
                                        // the polyline is rewound only when the 0.2 offset comes
                                        // out larger, so original 100 with offset 104 triggers it
                                        // and original 100 with offset 96 does not.
                                        if (PLineOffset.Area < PLines.Area)
                                        {
                                            PLineOffset.Delete();
                                        }
                                        else
                                        {
                                            PLineOffset.Delete();
                                            GetPLtoCounterClockwise(ref PLine);
                                        }

                                        // Explode is called on the selected polyline, which may
                                        // have just been rewound by GetPLtoCounterClockwise
                                        // through PLine.
                                        PLineSegments = (object[])PLines.Explode();
                                        for (int Count = 0; Count < PLineSegments.Length; Count++)
                                        {
                                            try
                                            {
                                                LineSeg = (AcadLine)PLineSegments[Count];
                                                LineAngle = Math.Round(LineSeg.Angle, 5);

                                                if (LineAngle < Math.Round(45 * (Math.PI / 180), 5) || LineAngle >= Math.Round(315 * (Math.PI / 180), 5))
                                                {
                                                    //front
                                                    SetDirectionsToSunshade(ref objACAD, ref LineSeg, ref ColumnMaxSize, "Front");
                                                }
                                                else
                                                {
                                                    if (LineAngle < Math.Round(135 * (Math.PI / 180), 5))
                                                    {
                                                        //right
                                                        SetDirectionsToSunshade(ref objACAD, ref LineSeg, ref ColumnMaxSize, "Right");
                                                    }
                                                    else
                                                    {
                                                        if (LineAngle < Math.Round(225 * (Math.PI / 180), 5))
                                                        {
                                                            //back
                                                            SetDirectionsToSunshade(ref objACAD, ref LineSeg, ref ColumnMaxSize, "Back");
                                                        }
                                                        else
                                                        {
                                                            if (LineAngle < Math.Round(315 * (Math.PI / 180), 5))
                                                            {
                                                                //left
                                                                SetDirectionsToSunshade(ref objACAD, ref LineSeg, ref ColumnMaxSize, "Left");
                                                            }
                                                        }
                                                    }
                                                }
                                            }
                                            catch { }
                                        }

                                        //erase ext walls that were touching beams and int walls
                                        AcadSelectionSet ExtWallSel = null;

                                        // A new pair of filter arrays selects only Line entities
                                        // on AEC_BeamCL.
                                        FilterCodes = new short[2];
                                        FilterValue = new object[2];

                                        FilterCodes[0] = 8;
                                        FilterValue[0] = "AEC_BeamCL";
                                        FilterCodes[1] = 0;
                                        FilterValue[1] = "Line";

                                        GetAcadStatus(ref objACAD);
                                        // The layer is switched on before selecting so its lines
                                        // can be picked by the on-screen selection.
                                        objACAD.ActiveDocument.Layers.Item("AEC_BeamCL").LayerOn = true;
                                        // This overload takes the polyline in place of the window
                                        // corners, so the crossing selection is bounded by the
                                        // polyline itself.
                                        SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref ExtWallSel, "acSelRem", (AcadEntity)PLines, FilterCodes, FilterValue, AcSelect.acSelectionSetCrossing);

                                        DataRow[] DR = null;
                                        // Handles are read before the set is erased, because the
                                        // matching rows are found by handle.
                                        foreach (AcadLine Line in ExtWallSel)
                                        {
                                            // Select returns an array of matching rows, so
                                            // removing those rows from the table does not disturb
                                            // the loop that walks them; a handle with no row
                                            // matches nothing and removes nothing.
                                            DR = ProESTMDI.ME.dsbuildingDBase.LINE.Select("H='" + Line.Handle + "'");
                                            foreach (DataRow R in DR)
                                            {
                                                // Rows.Remove takes the row out of the table at
                                                // once, rather than marking it as deleted.
                                                ProESTMDI.ME.dsbuildingDBase.LINE.Rows.Remove(R);
                                            }
                                        }
                                        // Erases every entity in the set from the drawing, after
                                        // their table rows are gone.
                                        ExtWallSel.Erase();

                                        // The same steps repeat for Line entities on
                                        // AEC_IntWallCL, bounded by the same polyline.
                                        FilterCodes = new short[2];
                                        FilterValue = new object[2];

                                        FilterCodes[0] = 8;
                                        FilterValue[0] = "AEC_IntWallCL";
                                        FilterCodes[1] = 0;
                                        FilterValue[1] = "Line";

                                        GetAcadStatus(ref objACAD);
                                        objACAD.ActiveDocument.Layers.Item("AEC_IntWallCL").LayerOn = true;
                                        // ExtWallSel and the acSelRem name are reused, so the beam
                                        // lines selected before are replaced by this selection.
                                        SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref ExtWallSel, "acSelRem", (AcadEntity)PLines, FilterCodes, FilterValue, AcSelect.acSelectionSetCrossing);

                                        DR = null;
                                        foreach (AcadLine Line in ExtWallSel)
                                        {
                                            DR = ProESTMDI.ME.dsbuildingDBase.LINE.Select("H='" + Line.Handle + "'");
                                            foreach (DataRow R in DR)
                                            {
                                                ProESTMDI.ME.dsbuildingDBase.LINE.Rows.Remove(R);
                                            }
                                        }
                                        // As with the beams, the internal-wall lines leave the
                                        // drawing only after their LINE rows are removed.
                                        ExtWallSel.Erase();
                                    }
                                }
                                else
                                {
                                    // Yes waits for more drawing on the scratch-pad layer; No ends
                                    // the inner-boundary step and the method returns.
                                    if (PEWizard.cMsgBox("No Internal Wall closed polylines are found." + System.Environment.NewLine + "Click Yes to create Internal Wall lines?") == DialogResult.Yes)
                                    {
                                        ReDo = true;
                                    }
                                    else
                                    {
                                        ReDo = false;
                                    }
                                }
                            } while (ReDo);
                        }
                    }
                }
                catch { throw; }
            }
            catch { throw; }
        }
    }
}
