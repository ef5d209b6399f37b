/*
 * Walks the user through picking slab outlines in a running AutoCAD session and records each
 * accepted pick as rows in the shared building dataset. FindSlab prepares three layers and then
 * loops over slabs. For each slab polyline it writes a PLINE row, then optionally collects sky
 * openings and staircase pits as child PLINE rows linked by the slab row's ID. For each pit it
 * collects flight lines as LINE rows linked by the pit row's ID. One flag, bPLC, drives every loop
 * and is set from message-box answers, so its value when one stage ends decides whether the next
 * loop runs. OpeningType is a separate prompt loop that gathers a height and offset from a
 * Measurements dialog and passes them to DrawOpenings.
 */
using System;
using System.Collections;
using System.Data;
using System.Windows.Forms;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {
        /// <summary>
        /// Returns nothing; all results land in ProESTMDI.ME.dsbuildingDBase as PLINE and LINE
        /// rows, and picked entities are moved onto the AEC_ layers. objACAD is passed by ref to
        /// every helper. The two corner points are only forwarded to ManagerLayer.
        /// </summary>
        public static void FindSlab(ref IAcadApplication objACAD, object TopLeftPoint, object BottomRightPoint)
        {
            AcadEntity objEnt = null;
            AcadEntity objEntF = null;
            AcadLWPolyline apPoint = null;
            // Declared here but not read or written anywhere in this method.
            ArrayList arElevs = new ArrayList();
            // Collects each accepted staircase pit polyline; nothing in this method reads it back.
            ArrayList sFlights = new ArrayList();
            // Maps each accepted slab entity to "SLAB" and each accepted sky opening entity to
            // "SKO". Only this method fills it.
            Hashtable htOpenings = new Hashtable();
            object oEnt = null;
            object oPT = null;
            double[] ptSPoint = new double[3];
            double[] ptPoint = new double[3];
            object sCmd = "";
            Boolean bPLC = false;
            int sLevel = 0;
            // Sky opening number used in row names; it is reset to 0 for each new slab.
            int nPLSky = 0;
            // Staircase pit number used in row names; it is reset before each slab's staircase
            // stage.
            int nPLSC = 0;
            // Index into the coordinate arrays, later reused as the flight number inside a pit.
            int j = 0;
            double[] dCoords = null;
            // Semicolon-separated vertex coordinates, with the bulges in the string below; these
            // are the text forms stored in the PLINE rows.
            string sPolyLineWP = "";
            string sPolyLineB = "";
            int k = 0;
            // Filter pairs for the selection helper, following the DXF group codes: code 8 matches
            // a layer name and code 0 matches an entity type.
            short[] xtypes = new short[2];
            object[] xdatas = new object[2];
            DialogResult dResult;

            // These calls sit outside the try block, so any exception from them leaves FindSlab at
            // once. That includes Layers.Item with a layer name that does not exist.
            AutoCADUtil.GetAcadStatus(ref objACAD);
            AutoCADUtil.ManagerLayer(ref objACAD, "SlabLines", AcColor.acRed, TopLeftPoint, BottomRightPoint);
            AutoCADUtil.GetAcadStatus(ref objACAD);
            AutoCADUtil.ManagerLayer(ref objACAD, "StairCaseLines", AcColor.acYellow, TopLeftPoint, BottomRightPoint);
            AutoCADUtil.GetAcadStatus(ref objACAD);
            AutoCADUtil.ManagerLayer(ref objACAD, "SkyOpensLines", AcColor.acRed, TopLeftPoint, BottomRightPoint);
            // ManagerLayer gets the bare names, while the layer made active here and assigned to
            // entities below carries the AEC_ prefix.
            objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("AEC_SlabLines");



            //
            //   SLAB SELECTION
            //
            PEWizard.iMsgBox("Draw closed polyline for Slab boundary.");
            // One pass per slab pick. The loop repeats only while bPLC is true, either after Yes
            // to another slab or after Retry on a bad pick.
            do
            {
                try
                {
                    PEWizard.sMsgBox("Do not press OK/Close this message until you edit the drawing." + Environment.NewLine + "Current Step: Draw Slab boundary.");
                    AutoCADUtil.GetAcadStatus(ref objACAD);
                    PEWizard.iMsgBox("Select Slab boundary.");
                    sCmd = "Select Slab boundary";
                    // If the pick is cancelled or misses, GetEntity throws and control goes to the
                    // outer catch.
                    objACAD.ActiveDocument.Utility.GetEntity(out oEnt, out oPT, sCmd);
                    objEnt = (AcadEntity)oEnt;
                    // Only the entity type is tested; the polyline's Closed property is never
                    // read. AcDbPolyline is the lightweight polyline, so the AcadLWPolyline cast
                    // below matches it.
                    if (objEnt.ObjectName == "AcDbPolyline")
                    {
                        objEnt.Layer = "AEC_SlabLines";
                        // sLevel numbers the slabs ("Slab1", "Slab2", ...). A pick that is no
                        // polyline does not reach this step, so it takes no number.
                        sLevel = sLevel + 1;
                        nPLSky = 0;
                        // Cleared so the sky opening and staircase stages run only when their own
                        // prompt is answered Yes.
                        bPLC = false;
                        htOpenings.Add(objEnt, "SLAB");
                        apPoint = (AcadLWPolyline)oEnt;
                        AutoCADUtil.GetAcadStatus(ref objACAD);
                        // An LWPolyline's Coordinates is a flat list of x,y pairs, so the array
                        // holds two doubles per vertex.
                        dCoords = (double[])apPoint.Coordinates;
                        k = 0;
                        // Null is safe as a start, because string concatenation treats null as
                        // empty.
                        sPolyLineWP = null;
                        sPolyLineB = null;
                        // Even indexes start a new vertex, so one bulge is read per vertex.
                        // Example: a square 0,0 10,0 10,10 0,10 gives 8 doubles, the string
                        // "0;0;10;0;10;10;0;10;", and k from 0 to 3. With straight sides the
                        // bulges give "0;0;0;0;".
                        for (j = 0; j <= dCoords.Length - 1; j++)
                        {
                            sPolyLineWP = sPolyLineWP + dCoords[j] + ";";
                            if (j % 2 == 0)
                            {
                                sPolyLineB = sPolyLineB + apPoint.GetBulge(k) + ";";
                                k = k + 1;
                            }
                        }
                        // The slab row keeps its positive area, and the argument that carries
                        // apSlabPL.ID in the opening rows is 0 here. The row is held in apSlabPL
                        // so that the sky opening and staircase pit rows can point to its ID.
                        BuildingDBase.PLINERow apSlabPL = ProESTMDI.ME.dsbuildingDBase.PLINE.AddPLINERow("Slab", sPolyLineWP, sPolyLineB, apPoint.Handle, apPoint.Area, apPoint.Length, 0, 0, "Slab" + sLevel, "", "", 0, "", 0, 0, 0, 0, 0, false, false, "G1", "Slab" + sLevel, true);
                        // Any answer other than Yes leaves bPLC false, so the sky opening loop is
                        // skipped.
                        if (PEWizard.cMsgBox("Click Yes to draw sky opening boundary?") == DialogResult.Yes)
                        {
                            bPLC = true;
                            PEWizard.iMsgBox("Draw sky opening boundary.");
                        }




                        //
                        //   SKY OPENING
                        //
                        while (bPLC)
                        {
                            // Exceptions from the pick, the cast, the line removal or the row
                            // insert all go to the catch of this inner try, so the slab stage
                            // continues.
                            try
                            {
                                PEWizard.sMsgBox("Do not press OK/Close this message until you edit the drawing." + Environment.NewLine + "Current Step: Draw sky opening boundary.");
                                AutoCADUtil.GetAcadStatus(ref objACAD);
                                PEWizard.iMsgBox("Select sky opening boundary.");
                                sCmd = "Select sky opening boundary.";

                                objACAD.ActiveDocument.Utility.GetEntity(out oEnt, out oPT, sCmd);
                                objEntF = (AcadEntity)oEnt;

                                // Before the opening's type is checked, beam centre lines found
                                // for the picked entity are deleted from both the LINE table and
                                // the drawing. This therefore also happens when the pick turns out
                                // not to be a polyline.
                                AcadSelectionSet acSelSet = null;
                                xtypes[0] = (short)8;
                                xdatas[0] = "AEC_BeamCL";
                                xtypes[1] = (short)0;
                                xdatas[1] = "Line";
                                AutoCADUtil.GetAcadStatus(ref objACAD);
                                // The layer is switched on before the selection helper runs.
                                objACAD.ActiveDocument.Layers.Item("AEC_BeamCL").LayerOn = true;
                                // The helper fills acSelSet through ref and is given the picked
                                // entity and a crossing selection mode.
                                AutoCADUtil.SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref acSelSet, "acSelRem", objEntF, xtypes, xdatas, AcSelect.acSelectionSetCrossing);
                                DataRow[] dr = null;
                                ArrayList ar = new System.Collections.ArrayList();
                                // For each selected line, every LINE row whose H column equals the
                                // line's handle is removed, so the table no longer refers to an
                                // entity erased below.
                                foreach (AcadLine obj in acSelSet)
                                {
                                    dr = ProESTMDI.ME.dsbuildingDBase.LINE.Select("H='" + obj.Handle + "'");
                                    foreach (DataRow d in dr)
                                    {
                                        ProESTMDI.ME.dsbuildingDBase.LINE.Rows.Remove(d);
                                    }
                                }
                                // Erasing a selection set deletes all of its objects from the
                                // drawing, not just the set.
                                acSelSet.Erase();


                                // The same removal is repeated for interior wall centre lines,
                                // reusing acSelSet and the filter arrays.
                                xtypes[0] = (short)8;
                                xdatas[0] = "AEC_IntWallCL";
                                xtypes[1] = (short)0;
                                xdatas[1] = "Line";
                                AutoCADUtil.GetAcadStatus(ref objACAD);
                                objACAD.ActiveDocument.Layers.Item("AEC_IntWallCL").LayerOn = true;
                                AutoCADUtil.SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref acSelSet, "acSelRem", objEntF, xtypes, xdatas, AcSelect.acSelectionSetCrossing);
                                dr = null;
                                foreach (AcadLine obj in acSelSet)
                                {
                                    dr = ProESTMDI.ME.dsbuildingDBase.LINE.Select("H='" + obj.Handle + "'");
                                    foreach (DataRow d in dr)
                                    {
                                        ProESTMDI.ME.dsbuildingDBase.LINE.Rows.Remove(d);
                                    }
                                }
                                acSelSet.Erase();


                                if (objEntF.ObjectName == "AcDbPolyline")
                                {
                                    objEntF.Layer = "AEC_SkyOpensLines";
                                    nPLSky = nPLSky + 1;
                                    // Cleared here, so only a Yes to the prompt below keeps the
                                    // opening loop running.
                                    bPLC = false;
                                    htOpenings.Add(objEntF, "SKO");
                                    apPoint = (AcadLWPolyline)objEntF;
                                    AutoCADUtil.GetAcadStatus(ref objACAD);
                                    dCoords = (double[])apPoint.Coordinates;
                                    k = 0;
                                    sPolyLineWP = null;
                                    sPolyLineB = null;
                                    for (j = 0; j <= dCoords.Length - 1; j++)
                                    {
                                        sPolyLineWP = sPolyLineWP + dCoords[j] + ";";
                                        if (j % 2 == 0)
                                        {
                                            sPolyLineB = sPolyLineB + apPoint.GetBulge(k) + ";";
                                            k = k + 1;
                                        }
                                    }
                                    // Opening rows store the area with a negated sign and take the
                                    // slab row's ID as parent. Example: with sLevel 2 and nPLSky 1
                                    // the name is "Slab2-SkyOpen 1".
                                    ProESTMDI.ME.dsbuildingDBase.PLINE.AddPLINERow("SKO", sPolyLineWP, sPolyLineB, apPoint.Handle, -apPoint.Area, apPoint.Length, 0, 0, "Slab" + sLevel + "-SkyOpen " + nPLSky, "", "", apSlabPL.ID, "", 0, 0, 0, 0, 0, false, false, "G1", "Slab" + sLevel + "-SkyOpen " + nPLSky, true);
                                    if (PEWizard.cMsgBox("Click Yes to select another sky opening boundary?") == DialogResult.Yes)
                                    {
                                        bPLC = true;
                                    }
                                    else
                                    {
                                        bPLC = false;
                                    }
                                }
                                else
                                {
                                    // Retry keeps picking. Cancel then asks again, where Yes ends
                                    // the stage and No resumes it. Any other answer leaves bPLC
                                    // true, since it was true on entry and this branch does not
                                    // clear it.
                                    nPLSky = nPLSky - 1;
                                    dResult = PEWizard.ariMsgBox("Selected object is not a closed Polyline, Pick up correct one.");
                                    if (dResult == DialogResult.Cancel)
                                    {
                                        if (PEWizard.cMsgBox("Click NO to resume sky opening boundary selection process.") == DialogResult.Yes)
                                        {
                                            bPLC = false;
                                        }
                                        else
                                        {
                                            bPLC = true;
                                        }
                                    }
                                    else if (dResult == DialogResult.Retry)
                                    {
                                        bPLC = true;
                                    }
                                }
                            }
                            catch
                            {
                                // An exception after bPLC was cleared at the accept step leaves it
                                // false. In that case an answer other than Cancel or Retry ends
                                // the stage.
                                nPLSky = nPLSky - 1;
                                dResult = PEWizard.ariMsgBox("Selected object is not a Closed Polyline, Pick up correct one." + Environment.NewLine +
                                   "If not already created draw one to select before pressing RETRY.");
                                if (dResult == DialogResult.Cancel)
                                {
                                    if (PEWizard.cMsgBox("Click NO to resume sky opening boundary selection process.") == DialogResult.Yes)
                                    {
                                        bPLC = false;
                                    }
                                    else
                                    {
                                        bPLC = true;
                                    }
                                }
                                else if (dResult == DialogResult.Retry)
                                {
                                    bPLC = true;
                                }
                            }
                        }





                        //
                        //   STAIRCASE
                        //
                        nPLSC = 0;
                        // bPLC is false at this point, because the sky opening loop only ends that
                        // way, so an answer other than Yes skips the staircase stage.
                        if (PEWizard.cMsgBox("Click Yes to draw staircase pit boundary?") == DialogResult.Yes)
                        {
                            bPLC = true;
                        }
                        while (bPLC)
                        {
                            try
                            {
                                PEWizard.sMsgBox("Do not press OK/Close this message until you edit the drawing." + Environment.NewLine + "Current Step: Draw staircase pit boundary.");
                                AutoCADUtil.GetAcadStatus(ref objACAD);
                                PEWizard.iMsgBox("Select staircase pit boundary.");
                                sCmd = "Select staircase pit boundary.";

                                objACAD.ActiveDocument.Utility.GetEntity(out oEnt, out oPT, sCmd);
                                objEntF = (AcadEntity)oEnt;

                                // Pits follow the same rule as slabs: only the type name is
                                // checked.
                                if (objEntF.ObjectName == "AcDbPolyline")
                                {
                                    objEntF.Layer = "AEC_StairCaseLines";
                                    nPLSC = nPLSC + 1;
                                    j = 0;
                                    bPLC = false;
                                    sFlights.Add(objEntF);
                                    // oEnt is the entity just checked, so this cast matches the
                                    // test above.
                                    apPoint = (AcadLWPolyline)oEnt;
                                    dCoords = (double[])apPoint.Coordinates;
                                    k = 0;
                                    sPolyLineWP = null;
                                    sPolyLineB = null;
                                    for (j = 0; j <= dCoords.Length - 1; j++)
                                    {
                                        // Unlike the two earlier coordinate loops, the status
                                        // check runs once per coordinate here.
                                        AutoCADUtil.GetAcadStatus(ref objACAD);
                                        sPolyLineWP = sPolyLineWP + dCoords[j] + ";";
                                        if (j % 2 == 0)
                                        {
                                            sPolyLineB = sPolyLineB + apPoint.GetBulge(k) + ";";
                                            k = k + 1;
                                        }
                                    }
                                    // Example name: the second pit of slab 1 is "Slab1-StairCase
                                    // 2". The row is kept in apSPL so the flight lines can use its
                                    // ID as parent.
                                    BuildingDBase.PLINERow apSPL = ProESTMDI.ME.dsbuildingDBase.PLINE.AddPLINERow("SCO", sPolyLineWP, sPolyLineB, apPoint.Handle, -apPoint.Area, apPoint.Length, 0, 0, "Slab" + sLevel + "-StairCase " + nPLSC, "", "", apSlabPL.ID, "", 0, 0, 0, 0, 0, false, false, "G1", "Slab" + sLevel + "-StairCase " + nPLSC, true);
                                    PEWizard.iMsgBox("Draw staircase flights.");
                                    PEWizard.sMsgBox("Do not press OK/Close this message until you edit the drawing." + Environment.NewLine + "Current Step: Draw staircase flights.");
                                    AutoCADUtil.GetAcadStatus(ref objACAD);
                                    // j now counts flights within this pit, starting again at 1
                                    // for each pit.
                                    j = 0;
                                    PEWizard.iMsgBox("Select staircase flight.");
                                    // A do loop, so at least one flight pick is asked for each
                                    // accepted pit, even though bPLC was cleared above.
                                    do
                                    {
                                        try
                                        {
                                            sCmd = "Select flight Line";

                                            objACAD.ActiveDocument.Utility.GetEntity(out oEnt, out oPT, sCmd);
                                            objEntF = (AcadEntity)oEnt;

                                            // Flights must be plain AcDbLine entities; any other
                                            // type falls to the retry prompt.
                                            if (objEntF.ObjectName == "AcDbLine")
                                            {
                                                objEntF.Layer = "AEC_StairCaseLines";
                                                j = j + 1;
                                                bPLC = false;
                                                AcadLine lLine = (AcadLine)objEntF;
                                                // StartPoint and EndPoint come back as three-element
                                                // x, y, z arrays, and all six values are stored.
                                                ptSPoint = (double[])lLine.StartPoint;
                                                ptPoint = (double[])lLine.EndPoint;
                                                // The flight name is concatenated without spaces
                                                // around the numbers. Example: the first flight of
                                                // pit 1 on slab 1 is "Flight1Of Slab1-StairCase1",
                                                // grouped under "Slab1-StairCase 1".
                                                ProESTMDI.ME.dsbuildingDBase.LINE.AddLINERow("StairCase", ptSPoint[0], ptSPoint[1], ptSPoint[2], ptPoint[0], ptPoint[1], ptPoint[2], "Slab" + sLevel + "-StairCase " + nPLSC, "Flight" + j + "Of Slab" + sLevel + "-StairCase" + nPLSC, lLine.Handle, lLine.Length, apSPL.ID, 0, 0, "", "", "", "", "", 0, 0, 0, 0, 0, false, false, true);
                                                if (PEWizard.cMsgBox("Click Yes to select another flight?") == DialogResult.Yes)
                                                {
                                                    bPLC = true;
                                                }
                                                else
                                                {
                                                    bPLC = false;
                                                }
                                            }
                                            else
                                            {
                                                // Other answers leave bPLC as it is. On the first
                                                // pick after a pit it is false, so the flight loop
                                                // ends; after a Yes to another flight it is true.
                                                j = j - 1;
                                                dResult = PEWizard.ariMsgBox("Selected object is not a Line, Pick up correct one." + Environment.NewLine +
                                                   "If not already created draw one to select before pressing RETRY.");
                                                if (dResult == DialogResult.Cancel)
                                                {
                                                    if (PEWizard.cMsgBox("Click NO to resume flight selection process.") == DialogResult.Yes)
                                                    {
                                                        bPLC = false;
                                                    }
                                                    else
                                                    {
                                                        bPLC = true;
                                                    }
                                                }
                                                else if (dResult == DialogResult.Retry)
                                                {
                                                    bPLC = true;
                                                }
                                            }
                                        }
                                        catch
                                        {
                                            // As in the wrong-type branch, an answer other than
                                            // Cancel or Retry keeps the current bPLC.
                                            dResult = PEWizard.ariMsgBox("Selected object is not a Line, Pick up correct one." + Environment.NewLine +
                                               "If not already created draw one to select before pressing RETRY.");
                                            if (dResult == DialogResult.Cancel)
                                            {
                                                if (PEWizard.cMsgBox("Click NO to resume flight selection process.") == DialogResult.Yes)
                                                {
                                                    bPLC = false;
                                                }
                                                else
                                                {
                                                    bPLC = true;
                                                }
                                            }
                                            else if (dResult == DialogResult.Retry)
                                            {
                                                bPLC = true;
                                            }
                                        }
                                    } while (bPLC);
                                    // This answer overwrites whatever the flight loop left in bPLC
                                    // and alone decides whether another pit is picked.
                                    if (PEWizard.cMsgBox("Click Yes to select another staircase pit boundary?") == DialogResult.Yes)
                                    {
                                        bPLC = true;
                                    }
                                    else
                                    {
                                        bPLC = false;
                                    }
                                }
                                else
                                {
                                    // Here bPLC is true on entry, so an answer other than Cancel
                                    // or Retry keeps asking for a pit.
                                    nPLSC = nPLSC - 1;
                                    dResult = PEWizard.ariMsgBox("Selected object is not a Closed Polyline, Pick up correct one." + Environment.NewLine +
                                       "If not already created draw one to select before pressing RETRY.");
                                    if (dResult == DialogResult.Cancel)
                                    {
                                        if (PEWizard.cMsgBox("Click No to resume staircase pit boundary selection process.") == DialogResult.Yes)
                                        {
                                            bPLC = false;
                                        }
                                        else
                                        {
                                            bPLC = true;
                                        }
                                    }
                                    else if (dResult == DialogResult.Retry)
                                    {
                                        bPLC = true;
                                    }
                                }
                            }
                            catch
                            {
                                // Exceptions reaching here come from the pit pick, the cast or the
                                // pit row insert; flight picking has its own try.
                                dResult = PEWizard.ariMsgBox("Selected object is not a Closed Polyline, Pick up correct one." + Environment.NewLine +
                                   "If not already created draw one to select before pressing RETRY.");
                                if (dResult == DialogResult.Cancel)
                                {
                                    if (PEWizard.cMsgBox("Click NO to resume staircase pit boundary selection process.") == DialogResult.Yes)
                                    {
                                        bPLC = false;
                                    }
                                    else
                                    {
                                        bPLC = true;
                                    }
                                }
                                else if (dResult == DialogResult.Retry)
                                {
                                    bPLC = true;
                                }
                            }
                        }
                        // bPLC is false after the staircase stage. Yes starts the next slab with
                        // sLevel increased, and any other answer ends FindSlab.
                        if (PEWizard.cMsgBox("Click Yes to select another slab boundary?") == DialogResult.Yes)
                        {
                            bPLC = true;
                        }
                    }
                    else
                    {
                        // An answer other than Cancel or Retry keeps bPLC, which is false on the
                        // first slab pick and so ends the method.
                        dResult = PEWizard.ariMsgBox("Selected object is not a Closed Polyline, Pick up correct one." + Environment.NewLine +
                           "If not already created draw one to select before pressing RETRY.");
                        if (dResult == DialogResult.Cancel)
                        {
                            if (PEWizard.cMsgBox("Click No to resume slab selection process.") == DialogResult.Yes)
                            {
                                bPLC = false;
                            }
                            else
                            {
                                bPLC = true;
                            }
                        }
                        else if (dResult == DialogResult.Retry)
                        {
                            bPLC = true;
                        }
                    }
                }
                catch
                {
                    // This catch also receives exceptions from the slab row insert, the cast and
                    // the stage prompts that sit outside the inner try blocks.
                    dResult = PEWizard.ariMsgBox("Selected object is not a Closed Polyline, Pick up correct one." + Environment.NewLine +
                       "If not already created draw one to select before pressing RETRY.");
                    if (dResult == DialogResult.Cancel)
                    {
                        if (PEWizard.cMsgBox("Click NO to resume slab selection process.") == DialogResult.Yes)
                        {
                            bPLC = false;
                        }
                        else
                        {
                            bPLC = true;
                        }
                    }
                    else if (dResult == DialogResult.Retry)
                    {
                        bPLC = true;
                    }
                }
            } while (bPLC);
        }

        /// <summary>
        /// Repeats a dialog-and-draw cycle until the user declines another pass. The corner points
        /// and objACAD are only forwarded to DrawOpenings.
        /// </summary>
        public static void OpeningType(ref IAcadApplication objACAD, object TopLeftPoint, object BottomRightPoint)
        {
            // The catch below is empty, so any exception, including one from DrawOpenings or the
            // dialog, ends the method without a message.
            try
            {
                Boolean bPLC;
                // An answer other than Yes returns without drawing anything.
                if (PEWizard.cMsgBox("Do you want select openings?") == DialogResult.Yes)
                {
                    PEWizard.iMsgBox("Draw Line(s) to the Openings if required.");
                    bPLC = true;
                    PEWizard.sMsgBox("Do not press OK/Close this message until editing your drawing." + Environment.NewLine + "Current Step:Openings");
                    // Fixed to "Door" for every pass; nothing in the loop changes it.
                    string openingType = "Door";
                    // Both values start at 0 and keep the previous pass's values when the dialog
                    // is not confirmed.
                    double ohgt = 0, ozoffset = 0;
                    do
                    {
                        Measurements m = new Measurements();
                        // Only OK copies the entered values; otherwise DrawOpenings still runs
                        // with the values currently held.
                        if (m.ShowDialog() == DialogResult.OK)
                        {
                            ohgt = m.OHeight;
                            ozoffset = m.ZOffset;
                        }
                        DrawOpenings(ref objACAD, TopLeftPoint, BottomRightPoint, ohgt, openingType, ozoffset);
                        // Yes runs another dialog-and-draw pass, and any other answer ends the
                        // loop.
                        if (PEWizard.cMsgBox("Select Another type of openings") == DialogResult.Yes)
                        {
                            bPLC = true;
                        }
                        else
                        {
                            bPLC = false;
                        }
                    } while (bPLC);
                }
            }
            catch
            {
            }
        }
    }
}
