/*
 * These methods guide the user through drawing or picking AutoCAD entities, then record their
 * geometry as rows in ME.dsbuildingDBase. AddDiaphramRetain, AddPiles and AddCaps work on
 * lightweight polylines. For each one they join its coordinates and per-vertex bulges into
 * semicolon-separated strings, store them in a PLINE row, and link that row from a Diaphragm,
 * Piles or CAPS row. Piles and caps are named from the XData of reference lines that cross the
 * shape, matched against the sorted entries of ReferenceNames.htRefLines. DrawRamp stores a picked
 * arc as an ARC row plus a "Helical" Special row that uses dialog values. DrawStair3D takes a
 * Special row and its ARC row, extrudes one solid per step along the rebuilt arc, and writes the
 * summed volume into the row's Vol.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using AEC.DelaunayTriangulator;
using TerrainLib;
using static ProESTPlus.PEDefaults;
using static MelnoNix.BuildingDBase;
using System.Security;
using System.Security.Cryptography;
using static MelnoNix.ProESTMDI;

namespace MelnoNix
{
public partial class AutoCADUtil
{
        /// <summary>
        /// Used to Add Diaphram Retain walls.
        /// </summary>
        /// <param name="objACAD">IAcadApplication object to query.</param>
        /// <param name="sType">type of the Diaphram Retain wall</param>
        /// <param name="TopLeftPoint">Top left point.</param>
        /// <param name="BottomRightPoint">Bottom Right point.</param>
        public static void AddDiaphramRetain(ref IAcadApplication objACAD, string sType, object TopLeftPoint, object BottomRightPoint)
        {

            try
            {
                PLINERow drPL = null;
               AcadLayer acadLayer;
                try
                {
                    // Layers.Item throws when AEC_Retain does not exist yet. The catch then
                    // creates the layer with a continuous linetype, yellow colour and lineweight
                    // 000, and makes it active, so the wall text lands on that layer either way.
                    objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("AEC_Retain");
                }
                catch
                {
                    acadLayer = objACAD.ActiveDocument.Layers.Add("AEC_Retain");
                    acadLayer.Linetype = "CONTINUOUS";
                    acadLayer.color = AcColor.acYellow;
                    acadLayer.Lineweight = ACAD_LWEIGHT.acLnWt000;
                    objACAD.ActiveDocument.ActiveLayer = acadLayer;
                }
                AcadLWPolyline oBJ = null;
                Boolean flag = true;
                InputBoxResult influenceName = null;

                object pEntity;
                object p;
                AcadEntity mEntity;
                // The counter is incremented before the prompt, so the first default name offered
                // is "Diaphragm Wall2", not "Diaphragm Wall1".
                int mNoRetain = 1;
                // This needs at least one Options row in ME.dsDefaults; its TextSize and RFHBWall
                // values are read further down.
                ProESTPlus.PEDefaults.OptionsRow drOptions = ME.dsDefaults.Options[0];
                do
                {
                    Top_View(ref objACAD);
                    mNoRetain = mNoRetain + 1;
                    PEWizard.iMsgBox("Draw your  retaining wall line in unclosed polyline.");
                    // The name is asked for before the user draws. It is used both as the text
                    // placed in the drawing and as the name of the PLINE and Diaphragm rows.
                    influenceName = InputBox.Show("Enter name of retaining wall", Program.Version, "Diaphragm Wall" + mNoRetain.ToString());
                    // The polyline is only read after this message returns, so the user must
                    // finish drawing before closing it.
                    PEWizard.sMsgBox("Do not press OK/Close this message until you edit the drawing." + Environment.NewLine + "Current Step: add  retaining wall.");
                    GetAcadStatus(ref objACAD);
                    PEWizard.iMsgBox("Select retaining boundary");
                    pEntity = "Select retaining boundary";
                    // GetEntity returns the picked entity in p and overwrites pEntity, which held
                    // the prompt, with the pick point. That point is later used as the insertion
                    // point of the wall's name text.
                    @objACAD.ActiveDocument.Utility.GetEntity(out p, out pEntity, pEntity);

                    mEntity = (AcadEntity)p;
                    // The flag is cleared right after the pick, before the entity type is checked,
                    // so the loop ends after this pass whatever kind of entity was picked.
                    flag = false;

                    if (mEntity.ObjectName == "AcDbPolyline")
                    {
                        double[] centre = new double[3] { 0, 0, 0 };
                        oBJ = (AcadLWPolyline)mEntity;

                        // Coordinates is a flat x,y list, and every even index starts a new
                        // vertex, whose bulge is fetched. For example, three vertices give
                        // "x0;y0;x1;y1;x2;y2;" and three bulge entries.
                        double[] v = (double[])oBJ.Coordinates;
                        string xyz = "";
                        string pointBulge = "";
                        //get for bulges
                        int j = 0;
                        for (int i = 0; i < v.Length; ++i)
                        {
                            xyz += v[i] + ";"; if (i % 2 == 0)
                            {
                                pointBulge += oBJ.GetBulge(j) + ";";
                                j = j + 1;
                            }
                        }

                        // The text is placed at the point where the user clicked the polyline,
                        // with its height taken from the TextSize option.
                        objACAD.ActiveDocument.ModelSpace.AddText(influenceName.Text,
                            pEntity, Convert.ToDouble(drOptions.TextSize));

                        // The PLINE row is tagged "Ret" and keeps the polyline's handle, area and
                        // length next to the two serialized strings.
                        drPL = ME.dsbuildingDBase.PLINE.AddPLINERow("Ret", xyz, pointBulge, oBJ.Handle,
                            oBJ.Area, oBJ.Length, 0, 0, "", "", "", 0, "",
                            0, 0, 0, 0, 0, false, false,"et", influenceName.Text, true);
                        // The Diaphragm row points to the PLINE row just added, which ties the
                        // named wall to its geometry.
                        ME.dsbuildingDBase.Diaphragm.AddDiaphragmRow(influenceName.Text, 1.5, -2, 0,
                            drPL, true, 0, 0, drOptions.RFHBWall);
                    }
                    else
                    {
                        PEWizard.iMsgBox("Draw your  retaining wall line in unclosed polyline.");
                        mNoRetain = mNoRetain - 1;
                    }
                } while (flag == true);
            }
            catch (Exception excErr)
            {
                throw excErr;
            }
        }//Added AddDiaphramRetain.
        /// <summary>
        /// The user draws closed polylines or circles on the scratch layer. Every LWPolyline found
        /// there inside the window is moved to AEC_Piles, named from the reference lines that cross
        /// it, and stored as a PLINE row plus a Piles row.
        /// </summary>
        public static void AddPiles(ref IAcadApplication objACAD, object TopLeftPoint, object BottomRightPoint)
        {
            try
            {
                ProESTPlus.PEDefaults.OptionsRow drOptions = (ProESTPlus.PEDefaults.OptionsRow)ME.dsDefaults.Options.Rows[0];
                PLINERow drPL = null;

                // The scratch layer is made active so that newly drawn shapes land on it; the
                // layer filter used for selection below matches on that layer.
                ManagerLayer(ref objACAD, "ScratchPad", AcColor.acMagenta, TopLeftPoint, BottomRightPoint);
                objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("AEC_ScratchPad");

                AcadSelectionSet pSelectionSet = null;
                AcadSelectionSet selSet = null;

                PEWizard.iMsgBox("Draw your pile(s) in closed polyline or circles as many as you require.");
                List<AEC_AcadSort> lst = new List<AEC_AcadSort>();
                bool flag = true;
                 Top_View(ref objACAD);
                    // The drawing is read only after this message returns, so the user is expected
                    // to finish drawing the piles before closing it.
                    if (PEWizard.sMsgBox("Do not press OK/Close this message until editing your drawing." + Environment.NewLine + "Current Step: Piles.") == System.Windows.Forms.DialogResult.OK)
                    {
                        flag = false;
                    }
                    else
                    {
                        flag = true;
                    }
                    Top_View(ref Program.objACAD);
                    // This runs before the LWPolyline selection below, so any shapes it turns into
                    // polylines on AEC_ScratchPad are included in that selection.
                    ConvertCirclesToLWPolylines(ref objACAD, ref selSet, "AEC_ScratchPad", TopLeftPoint, BottomRightPoint);
                    short[] pCode = new short[2];
                    object[] pValue = new object[2];
                    // In DXF filter codes, 8 matches the layer name and 0 matches the entity type,
                    // so only LWPolylines on the scratch layer are selected.
                    pCode[0] = 8; pValue[0] = "AEC_ScratchPad";
                    pCode[1] = 0; pValue[1] = "LWPolyline";
                    GetAcadStatus(ref objACAD);
                    SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref pSelectionSet, "SELSETTemp", pCode, pValue, TopLeftPoint, BottomRightPoint, AcSelect.acSelectionSetCrossing);

                    double[] pnt = new double[3];
                    object InElevation = null;
                    object OutElevation = null;
                    object extPoints = null;
                    // An empty selection records nothing.
                    if (pSelectionSet.Count > 0)
                    {
                        // The sorted reference-name list is built once per selection and then
                        // searched for every pile.
                        lst = AECKeySorting(ReferenceNames.htRefLines); AcadLWPolyline obj;
                        foreach (object objPnt in pSelectionSet)
                        {
                            obj = (AcadLWPolyline)objPnt;
                            // Setting the layer throws when AEC_Piles does not exist yet. The
                            // catch creates it and retries. Moving the pile off the scratch layer
                            // also removes it from later scratch-layer selections.
                            try
                            {
                                obj.Layer = "AEC_Piles";
                            }
                            catch
                            {
                                ManagerLayer(ref objACAD, "Piles", AcColor.acCyan, TopLeftPoint, BottomRightPoint);
                                obj.Layer = "AEC_Piles";
                            }
                            string ea = "";
                            short[] pCode1 = new short[2];
                            object[] pValue1 = new object[2];
                            // This filter selects LINE entities on AEC_RefLines, and the selection
                            // call uses crossing mode against the pile outline.
                            pCode1[0] = 8; pValue1[0] = "AEC_RefLines";
                            pCode1[1] = 0; pValue1[1] = "LINE";
                            GetAcadStatus(ref objACAD);

                            SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref selSet, "SELSETRefName", (AcadEntity)obj, pCode1, pValue1, AcSelect.acSelectionSetCrossing);
                            string elvRefline = "";
                            int iPointNo = 0;
                            foreach (AcadLine obj1 in selSet)
                            {
                                Object[] pData = null;
                                object pAppkName = null;
                                // Only the first two crossing lines count. ea grows by "R" plus
                                // the second XData item of each line. For example, items A and 3
                                // give "RA" and then "RAR3". After each step, the value of every
                                // list entry whose trimmed key equals the current ea is appended
                                // to the name.
                                if (iPointNo < 2)
                                {
                                    iPointNo = iPointNo + 1;
                                    obj1.GetXData("Ref", out pAppkName, out pData);

                                    pData = (Object[])pData;
                                    ea = ea + "R" + pData[1];

                                    foreach (AEC_AcadSort obj2 in lst)
                                    {
                                        if (ea == obj2.Key.ToString().Trim())
                                        {
                                            elvRefline = elvRefline + obj2.Value.ToString();
                                        }
                                    }
                                }
                            }

                            // The coordinates and bulges are serialized the same way as for
                            // diaphragm walls: one bulge per even coordinate index.
                            double[] Coordinates = (double[])obj.Coordinates;

                            string xyz = "";
                            string pointBulge = "";
                            int iTotal = 0;
                            for (int i = 0; i < Coordinates.Length; ++i)
                            {
                                xyz += Coordinates[i] + ";";
                                if (i % 2 == 0)
                                {
                                    pointBulge = pointBulge + obj.GetBulge(iTotal) + ";";
                                    iTotal = iTotal + 1;
                                }
                            }
                            // When no reference line crosses the pile, it is named "Pile1". When
                            // lines cross it but no key matches, the raw composed key such as
                            // "RAR3" is used instead.
                            if (ea == "")
                            {
                                elvRefline = "Pile1";
                            }
                            if (elvRefline == "")
                            {
                                elvRefline = ea;
                            }

                            // The PLINE row is tagged "pile", and the Piles row links to it and
                            // takes the RFColumns option.
                            drPL = ME.dsbuildingDBase.PLINE.AddPLINERow("pile", xyz, pointBulge, obj.Handle,
                                obj.Area, obj.Length, 0, 0, "", "", "", 0, "", 0, 0, 0, 0, 0, false, false,"et", "", true);
                            ME.dsbuildingDBase.Piles.AddPilesRow(elvRefline, -2, 0, 0, "", drPL, 0, 0, "pile", "", true, drOptions.RFColumns, 0);
                        }
                    }
                }
                catch
                { }
            
        }

        /// <summary>
        /// The flow matches AddPiles, but drawing passes repeat until the user closes the message
        /// with OK. Each cap is stored as a CAPS row under drFD, using drFD's BLF and BLT and the
        /// new PLINE row's A, L, B and P values.
        /// </summary>
        public static void AddCaps(ref IAcadApplication objACAD, object TopLeftPoint, object BottomRightPoint, FDRow drFD)
        {
            try
            {
                ProESTPlus.PEDefaults.OptionsRow drOptions = (ProESTPlus.PEDefaults.OptionsRow)ME.dsDefaults.Options.Rows[0];
                PLINERow drPL = null;

                ManagerLayer(ref objACAD, "ScratchPad", AcColor.acMagenta, TopLeftPoint, BottomRightPoint);
                objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("AEC_ScratchPad");

                AcadSelectionSet pSelectionSet = null;
                AcadSelectionSet selSet = null;

                PEWizard.iMsgBox("Draw your column caps in Polylines or Circles as many as you require.");
                List<AEC_AcadSort> lst = new List<AEC_AcadSort>();
                bool flag = true;
                do
                {
                    Top_View(ref objACAD);
                    // OK ends the loop after the current pass; any other result starts another
                    // drawing pass.
                    if (PEWizard.sMsgBox("Do not press OK/Close this message until editing your drawing." + Environment.NewLine + "Current Step: Column Caps.") == System.Windows.Forms.DialogResult.OK)
                    {
                        flag = false;
                    }
                    else
                    {
                        flag = true;
                    }
                    ConvertCirclesToLWPolylines(ref objACAD, ref selSet, "AEC_ScratchPad", TopLeftPoint, BottomRightPoint);
                    short[] pCode = new short[2];
                    object[] pValue = new object[2];
                    pCode[0] = 8; pValue[0] = "AEC_ScratchPad";
                    pCode[1] = 0; pValue[1] = "LWPolyline";
                    GetAcadStatus(ref objACAD);
                    SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref pSelectionSet, "SELSETTemp", pCode, pValue, TopLeftPoint, BottomRightPoint, AcSelect.acSelectionSetCrossing);

                    double[] pnt = new double[3];
                    object InElevation = null;
                    object OutElevation = null;
                    object extPoints = null;
                    if (pSelectionSet.Count > 0)
                    {
                        lst = AECKeySorting(ReferenceNames.htRefLines); AcadLWPolyline obj;
                        foreach (object objPnt in pSelectionSet)
                        {
                            obj = (AcadLWPolyline)objPnt;
                            // Moving each cap off AEC_ScratchPad keeps it out of the next pass's
                            // selection; Add returns the layer when it already exists.
                            obj.Layer = objACAD.ActiveDocument.Layers.Add("AEC_Caps").Name;
                            string ea = "";
                            short[] pCode1 = new short[2];
                            object[] pValue1 = new object[2];
                            pCode1[0] = 8; pValue1[0] = "AEC_RefLines";
                            pCode1[1] = 0; pValue1[1] = "LINE";
                            GetAcadStatus(ref objACAD);

                            SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref selSet, "SELSETRefName", (AcadEntity)obj, pCode1, pValue1, AcSelect.acSelectionSetCrossing);
                            string elvRefline = "";
                            // Unlike AddPiles, every crossing reference line adds to ea here, not
                            // just the first two. The name is built by the same cumulative key
                            // matching.
                            foreach (AcadLine obj1 in selSet)
                            {
                                Object[] pData = null;
                                object pAppkName = null;

                                    obj1.GetXData("Ref", out pAppkName, out pData);

                                    pData = (Object[])pData;
                                    ea = ea + "R" + pData[1];

                                    foreach (AEC_AcadSort obj2 in lst)
                                    {
                                        if (ea == obj2.Key.ToString().Trim())
                                        {
                                            elvRefline = elvRefline + obj2.Value.ToString();
                                        }
                                    }

                            }

                            double[] Coordinates = (double[])obj.Coordinates;

                            string xyz = "";
                            string pointBulge = "";
                            int iTotal = 0;
                            for (int i = 0; i < Coordinates.Length; ++i)
                            {
                                xyz += Coordinates[i] + ";";
                                if (i % 2 == 0)
                                {
                                    pointBulge = pointBulge + obj.GetBulge(iTotal) + ";";
                                    iTotal = iTotal + 1;
                                }
                            }
                            // There is no "Pile1" fallback here. With no crossing lines,
                            // elvRefline and ea are both empty and the cap is named " CAP1".
                            if (elvRefline == "")
                            {
                                elvRefline = ea;
                            }
                            // Caps are also stored with the PLINE type tag "pile".
                            drPL = ME.dsbuildingDBase.PLINE.AddPLINERow("pile", xyz, pointBulge, obj.Handle,
                                obj.Area, obj.Length, 0, 0, "", "", "", 0, "", 0, 0, 0, 0, 0, false, false,"et", "", true);
                            // The cap name is the reference name plus " CAP1". The row is marked
                            // "Rectangle" and takes the RFBeams option.
                            ME.dsbuildingDBase.CAPS.AddCAPSRow(drFD, elvRefline + " CAP1", drFD.BLF, drFD.BLT, drPL.A, "", drPL, "CAP",
                                0,0,0,"Rectangle","","","","", drPL.L, drPL.B, drPL.P, drOptions.RFBeams, 0, false, false, true);
                        }
                    }
                }
                while (flag == true);
            }
            catch (Exception exc)
            {
                throw exc;
            }
        }//AddCaps.polyline.

        /// <summary>
        /// The user draws an arc, picks it and picks a base point. The arc is stored as an ARC row,
        /// and a "Helical" Special row combines it with drFd's levels and the dimensions entered in
        /// the ElementDimensions dialog.
        /// </summary>
        public static void DrawRamp(ref IAcadApplication objACAD, FDRow drFd, object TopLeftPoint, object BottomRightPoint)
        {
            try
            {
                PLINERow drPL = null;
                ARCRow drARC = null;
                AcadArc oBJ = null;
                object p = null;
                AcadEntity mEntity;
                double[] pnt = new double[3] { 0, 0, 0 };
                double[] tar = new double[3] { 0, 0, 0 };
                object pEntity = null;
                // This string is only the prompt shown by GetEntity.
                object pData = "Get arc along the center of the stair flight";
                bool flag = true;
                double[] pt;
                double[] tar1 = new double[3] { 0, 0, 0 };
                ProESTPlus.PEDefaults.OptionsRow drOptions = (ProESTPlus.PEDefaults.OptionsRow)ME.dsDefaults.Options.Rows[0];
                double floorHeight = 0;
                double actualRiser = 0;
                double pnt0 = 0, pnt1 = 0, flightWidth = 0;
                GetAcadStatus(ref objACAD);
                ManagerLayer(ref objACAD, "ScratchPad", AcColor.acMagenta, TopLeftPoint, BottomRightPoint);
                objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("AEC_ScratchPad");
                Top_View(ref objACAD);
                
                PEWizard.iMsgBox("Draw an arc along the center of the stair flight.");
                PEWizard.sMsgBox("Do not press OK/Close this message until you edit the drawing." + Environment.NewLine + "Current Step: Helical StairCase.");
                do
                {
                    try
                    {
                        Top_View(ref objACAD);
                        PEWizard.iMsgBox("Select arc.");

                        // Any exception from the pick or the steps after it lands in the inner
                        // catch, which asks the same retry question as a non-arc pick.
                        objACAD.ActiveDocument.Utility.GetEntity(out p, out pEntity, (object)pData);
                        mEntity = (AcadEntity)p;
                        if (mEntity.ObjectName == "AcDbArc")
                        {
                            oBJ = (AcadArc)mEntity;

                            PEWizard.iMsgBox("Select the base point to the arc object.");
                            // pEntity now holds the point where the arc was picked, and GetPoint
                            // uses it as its base point while the user chooses the stair base
                            // point.
                            pt = (double[])objACAD.ActiveDocument.Utility.GetPoint(pEntity, "Select the base point to the arc object");

                            GetAcadStatus(ref objACAD);
                            flag = false;

                            tar = (double[])(oBJ.Center);
                            // The ARC row keeps the arc's angles, radius, centre, handle, arc
                            // length and total angle, plus the chosen base point in the pt slots.
                            drARC = ME.dsbuildingDBase.ARC.AddARCRow("Helical", oBJ.StartAngle,
                                oBJ.EndAngle, oBJ.Radius, tar[0], tar[1], tar[2], "", "", oBJ.Handle,
                                oBJ.ArcLength, 0, 0, 0, "", "", "", "", "", pt[0], pt[1], pt[2], oBJ.TotalAngle, 0,false, false, true);

                            ElementDimensions Ramp = new ElementDimensions();
                            // The dialog is seeded with the arc length and drFd's CLF and CLT
                            // values.
                            Ramp.Elements(oBJ.ArcLength, drFd.CLF, drFd.CLT);
                            // These are reset before the dialog is shown, so cancelling it stores
                            // zeros in the Special row.
                            pnt0 = 0;pnt1 = 0;flightWidth = 0;
                            if (Ramp.ShowDialog() == DialogResult.OK)
                            {
                                floorHeight = Ramp.FloorHeight;
                                actualRiser = Ramp.ActualRiser;
                                flightWidth = Ramp.FlightWidth;
                                pnt0 = Ramp.WaistSlabTh;
                                pnt1 = Ramp.WaistSlabWidth;
                            }
                            GetAcadStatus(ref objACAD);
                            SplStairCaseRow drSplStair = null;
                            // drFd's CLF and CLT are rounded to three decimals, for example
                            // 3.14159 becomes 3.142. drPL is still null here because no polyline
                            // is picked in this method.
                            ME.dsbuildingDBase.Special.AddSpecialRow("Helical", "Helical", Math.Round(drFd.CLF,3),
                                Math.Round(drFd.CLT,3), 0,
                                drARC, drPL, drFd, true, 0, 0, 0, floorHeight, actualRiser, flightWidth, pnt0, pnt1,
                                0, 0, 0, 0, drOptions.StairCase, drSplStair);
                            
                        }
                        else
                        {
                            // For a non-arc pick, Cancel ends the loop and any other answer asks
                            // for another pick.
                            if (PEWizard.ariMsgBox("Selected object is not an arc. Do you want to Retry.") == DialogResult.Cancel)
                            {
                                flag = false;
                            }
                        }
                    }
                    catch
                    {
                        if (PEWizard.ariMsgBox("Selected object is not an arc. Do you want to Retry.") == DialogResult.Cancel)
                        {
                            flag = false;
                        }
                    }
                } while (flag == true);
            }
            catch
            { }
        }
        
        /// <summary>
        /// The stored arc is rebuilt and moved to height LF. The number of steps is derived from
        /// B2X and the raiser height, and a copy of a B2Z by B2Y region is extruded along each step
        /// arc. The step volumes plus a ramp volume are summed into Vol. Both the StdRaiserHt and
        /// TreadWidth arguments are overwritten inside.
        /// </summary>
        public static void DrawStair3D(ref IAcadApplication objACAD, SpecialRow drSpecal,object TopleftPoint, double StdRaiserHt,double TreadWidth)
        {
            ARCRow drARC = drSpecal.ARCRow;
            AcadRegion acadRegion1 = null;
            AcadRegion acadRegion2 = null;
            AcadEntity pEntity;
            AcadArc pObj = null;
            double[] pnt = new double[3] { 0, 0, 0 };
            double spantheta, ht_new, L2Y, t_st;
            double dh = 0;
            double W2Y = drSpecal.B2Y; double rise; double tread; double incr_new;
            AcadArc pObj1 = null;

            double sum = 0; double incr;
            pObj1 = ConvertARCRowToAcadArc(ref objACAD, ref drARC);

            // Center returns a copy of the point, so the edited Z value must be assigned back to
            // move the arc to LF.
            pnt = (double[])((AcadArc)pObj1).Center;
            pnt[2] = drSpecal.LF;
            ((AcadArc)pObj1).Center = pnt;

            pnt[0] = 0; pnt[1] = 0; pnt[2] = 0;
            AcadEntity[] pAnts = { (AcadEntity)pObj1 };

            pEntity = (AcadEntity)pObj1;
            if (pEntity.ObjectName == "AcDbArc")
            {
                pEntity = null;
                pObj = pObj1;
                L2Y = drSpecal.B2Z;
                ht_new = drSpecal.B2X; dh = drSpecal.LF;
                t_st = drSpecal.LT; string cat = drSpecal.Cat;
                string nm = drSpecal.Name;
                // The height is split into one more step than the rounded ratio. For example,
                // height 3.0 and raiser 0.15 give 3/(20+1) = 0.14286, and rise then rounds
                // 3/0.14286 to 21 steps.
                StdRaiserHt = System.Math.Round(ht_new / (System.Math.Round(ht_new / StdRaiserHt, 0) + 1), 5);
                rise = System.Convert.ToDouble(System.Math.Round(ht_new / StdRaiserHt));
                // TreadWidth becomes drARC.L divided by the step count, for example 10.5 over 21
                // steps gives 0.5.
                tread = rise; TreadWidth = drARC.L / tread;
                GetAcadStatus(ref objACAD);
                pObj.Offset(L2Y / 2);
                pObj.Offset(-L2Y / 2);
                // incr_new is the height gained per step, for example 3.0/21 ≈ 0.142857.
                incr_new = ht_new / rise;
                // sum is still 0 at this point, so incr is 0 and does not widen the step arcs.
                incr = sum / pObj.Radius;
                // Each step spans an equal share of the arc's total angle, for example π/2 over 21
                // steps ≈ 0.0748 radians.
                spantheta = System.Math.Abs(pObj.TotalAngle) / rise;
                // acadRegion1 is the profile template; it is copied for each step so it survives
                // the extrusions.
                regionAddFromWH(ref objACAD, L2Y, W2Y, out acadRegion1,TopleftPoint);

                // The BX, BY, BZ values of the ARC row are compared with the arc's start point to
                // decide which end the steps are laid from.
                double[] arc_add = new double[]{ drARC.BX,drARC.BY, drARC.BZ};


                for (int i = 0; i < rise; i++)
                {
                    double[] pts = (double[])pObj.StartPoint;
                    double[] pts1 = (double[])pObj.EndPoint;
                    AcadArc tempObj;
                    // If the start point matches in X and Y to five decimals, step i spans from
                    // Start+θ·i to Start+θ·(i+1)+incr. Otherwise the steps are laid from the far
                    // end, from Start+TotA−θ·(i+1)−incr to Start+TotA−θ·i. With θ = 0.1, step 0
                    // covers either [S, S+0.1] or [S+TotA−0.1, S+TotA].
                    if (System.Math.Round(arc_add[0], 5)== System.Math.Round(pts[0], 5) && System.Math.Round(arc_add[1], 5) == System.Math.Round(pts[1], 5))
                    {
                        tempObj = ((IAcadModelSpace)objACAD.ActiveDocument.ModelSpace).AddArc(pObj.Center,
                       pObj.Radius, pObj.StartAngle + spantheta * i,
                       pObj.StartAngle + spantheta * (i + 1) + incr);
                    }
                    else
                    {
                        tempObj = ((IAcadModelSpace)objACAD.ActiveDocument.ModelSpace).AddArc(pObj.Center,
                        pObj.Radius, pObj.StartAngle + (drARC.TotA - spantheta * (i + 1)) - incr,
                        pObj.StartAngle + (drARC.TotA - spantheta * (i)));
                    }
                    GetAcadStatus(ref objACAD);
                    pnt = (double[])tempObj.Center;
                    // Each step arc is raised by incr_new times its index. Step 0 stays at LF and
                    // step 5 sits 5·incr_new higher.
                    pnt[2] = pnt[2] + incr_new * i;

                    tempObj.Move(tempObj.Center, pnt);
                    // The extrusion works on a fresh copy of the template region, and the volume
                    // of the returned solid is added to the running total.
                    acadRegion2 = (AcadRegion)acadRegion1.Copy();               
                    
                    sum = sum + ( ExtrudeArcs(ref objACAD, acadRegion2, tempObj, L2Y,W2Y, 0)).Volume;
                    // The temporary step arc is deleted once its solid has been made.
                    tempObj.Delete();
                }//for
                drARC = drSpecal.ARCRow;
                GetAcadStatus(ref objACAD);
                // The ten-argument DrawRamp overload returns a volume, which is added to the step
                // total before it is stored.
                sum = sum + DrawRamp(ref objACAD, drARC, drSpecal.CY, 50, drSpecal.CX,
                    drSpecal.LF, drSpecal.LT, drSpecal.B2X, 0, Program.TopLeftPoint); ;

                // Vol receives the combined volume of all step solids plus the ramp.
                drSpecal.Vol = sum;
                pObj.Delete();
                // Only the last region copy and the template are deleted here, together with the
                // rebuilt arc.
                acadRegion2.Delete(); acadRegion1.Delete();
            }
        }//drawstair3d
}
}
