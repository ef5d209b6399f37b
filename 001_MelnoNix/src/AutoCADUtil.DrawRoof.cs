/*
 * Captures roof geometry from an AutoCAD drawing and records it in the building dataset. DrawRoof
 * runs one pass per roof. In each pass the user names the roof, picks a closed lightweight
 * polyline as the edge boundary, then selects ridge lines and slope edge lines. Each line is
 * labelled in model space, flattened to zero Z, moved to the AEC_RoofLines layer and stored as a
 * LINE row whose parent is the boundary's PLINE row. A RoofVally row then ties the boundary to the
 * drFD row and the ridge elevation. The class-level counter CountRf numbers roofs across calls and
 * is rolled back when a pass is abandoned.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.Win32;
using System.Management;
using System.DirectoryServices;
using Autodesk.AutoCAD.Interop;

namespace MelnoNix 
{
    public partial class AutoCADUtil
    {
        /// <summary>
        /// Loops until the user declines another roof. Any exception that reaches the outer catch
        /// is swallowed, so the session ends quietly and rows already added stay in the dataset.
        /// </summary>
        public static void DrawRoof(ref IAcadApplication objACAD, BuildingDBase.FDRow drFD, string RoofMsg)
        {
            try
            {
                Object objSel = null;
                Object objRef = null;
                Object objMap = null;
                Autodesk.AutoCAD.Interop.Common.AcadLWPolyline objPoly = null;
                AcadSelectionSet selset = null;
                double toter = 0.0;
                double Elev;
                string lyName = "";
                double[] pt1 = new double[3];
                double[] pt2 = new double[3];
                double[] pt3 = new double[3];

                double[] p1 = new double[3];
                double[] p2 = new double[3];
                double[] base_point = new double[3];
                InputBoxResult ret;
                InputBoxResult InputRFNO = null;
                AcadSelectionSet ssRidges = null;
                AcadSelectionSet ssSlopes = null;
                // Taken from the first options row; its TextSize sets the height of the R and S
                // labels.
                ProESTPlus.PEDefaults.OptionsRow drDOptions = (ProESTPlus.PEDefaults.OptionsRow)ProESTMDI.ME.dsDefaults.Options.Rows[0];
                double[] SlopeSPoint = null;
                double[] SlopeEpoint = null;
                int iDecimals = (int)ProESTMDI.ME.dsDefaults.Options[0].Decimals;
                bool blnRepeat = true;
                bool blnInvalid = false;
                BuildingDBase.LINERow ldr = null;
                BuildingDBase.PLINERow drHC = null;
                BuildingDBase.RoofVallyRow drRF = null;
                int iFD;

                Top_View(ref objACAD);

                ManagerLayer(ref Program.objACAD, "ScratchPad", Autodesk.AutoCAD.Interop.Common.AcColor.acMagenta, Program.TopLeftPoint, Program.BottomRightPoint);
                objSel = "Pick up boundary Roof Edge Polyline" + Environment.NewLine + "Note:Should be only closed Polyline";
                PEWizard.iMsgBox("Draw closed polyline roof edge boundary,ridge lines,slope edges.");
                // blnRepeat drives both the pick loop and this loop. The Yes/No prompt at the end
                // resets it, so a Yes also re-arms the pick loop for the next roof.
                do
                {
                    // CountRf is raised before the name prompt so that the suggested name uses the
                    // new count. For example, RoofMsg "Roof" with CountRf 2 suggests "Roof3". The
                    // entered text later becomes the PLINE row's name.
                    CountRf = CountRf + 1;
                    InputRFNO = InputBox.Show("Enter name of Roof.", Program.Version, RoofMsg + CountRf.ToString());  
                    //Pick up Roof Edge Boundary
                    do
                    {
                        try
                        {
                            PEWizard.sMsgBox("Do not press OK/Close this message until editing your drawing." + Environment.NewLine + "Current Step:" + RoofMsg);
                            PEWizard.iMsgBox("Select boundary Roof Edge Boundary Polyline" + Environment.NewLine + "Note:Should be only closed Polyline.");
                            // GetEntity throws when the user cancels or picks nothing, and the
                            // cast throws for anything other than a lightweight polyline. Both
                            // cases land in the catch below.
                            objACAD.ActiveDocument.Utility.GetEntity(out objRef, out objMap, objSel);
                            objPoly = (Autodesk.AutoCAD.Interop.Common.AcadLWPolyline)objRef;
                            // Elevation is forced to 0 before any values are read, so the stored
                            // PLINE row and RoofVally row see elevation 0.
                            objPoly.Elevation = 0;
                           
                            blnRepeat = false;
                        }
                        catch
                        {
                            // On Cancel the loop ends with objPoly cleared to null. A null objPoly
                            // throws in the block below and falls into its catch.
                            if (PEWizard.ariMsgBox("Selected boundary roof edge is not a polyline.") == DialogResult.Cancel)
                            {
                                blnRepeat = false;
                                CountRf = CountRf - 1;
                                objPoly = null;
                            }
                        }

                    }
                    while (blnRepeat);


                    try
                    {
                        double[] arCo = null;

                        // Lightweight polyline coordinates form a flat x,y array with two doubles
                        // per vertex.
                        arCo = (double[])objPoly.Coordinates;

                        string Cood = "";
                        string bulge = "";
                        int ii3 = 0;
                        Autodesk.AutoCAD.Interop.AcadSelectionSet selset1;

                        // Every coordinate goes into Cood, and each even index adds that vertex's
                        // bulge to bulge. For the triangle (0,0),(10,0),(5,5), Cood is
                        // "0;0;10;0;5;5;" and bulge holds three values, one per vertex.
                        for (int ii1 = 0; ii1 < arCo.Length; ii1++)
                        {
                            Cood = Cood + arCo[ii1] + ";";
                            if ((ii1 % 2) == 0)
                            {
                                bulge = bulge + objPoly.GetBulge(ii3) + ";";
                                ii3 = ii3 + 1;
                            }
                        }
                        // Passed as the width to the RoofVally row at the end of the pass.
                        double Width = 0.150;
                        GetAcadStatus(ref objACAD);
                        // The row stores the polyline's handle, area, length and elevation. Its ID
                        // parents every ridge and slope row of this roof, and its PN and the row
                        // itself feed the RoofVally row.
                        drHC = ProESTMDI.ME.dsbuildingDBase.PLINE.AddPLINERow("Roof", Cood, bulge, objPoly.Handle, objPoly.Area, objPoly.Length, 0, 0, "", "", "", 0, "", 0, 0, 0, objPoly.Elevation, 0, false, false, "Roof", InputRFNO.Text, true);
                        //construct RidgeLine
                        try
                        {
                            // A set with this name may be left from an earlier pass, and Add fails
                            // on a duplicate name. When no such set exists the delete throws and
                            // is ignored.
                            objACAD.ActiveDocument.SelectionSets.Item("SELSET_VL").Delete();
                        }
                        catch { }
                        GetAcadStatus(ref objACAD);
                        selset1 = (Autodesk.AutoCAD.Interop.AcadSelectionSet)(objACAD.ActiveDocument.SelectionSets.Add("SELSET_VL"));
                        // The helper fills ssRidges by reference. The else branch in the loop
                        // below calls it again while the set is empty.
                        SelectEntitiesOnScreenWithMsg(ref objACAD, ref ssRidges, "SELSET_Rdg", "Line", "s indicating all Ridge lines having same elevation");
                        bool blnDone = true;
                        bool blnDoneError = true;

                        ProESTPlus.PEDefaults.OptionsRow odr = (ProESTPlus.PEDefaults.OptionsRow)ProESTMDI.ME.dsDefaults.Options.Rows[0];
                        double[] tpStr = new double[3];
                        double[] tpEnd = new double[3];
                        double[] hrtPoint = new double[3];
                        int gRdgID = 1;
                        try
                        {
                            // blnDone is cleared only inside the foreach. The selection therefore
                            // repeats until at least one ridge is chosen, and the loop ends after
                            // the first non-empty pass.
                            do
                            {
                                if (ssRidges.Count > 0)
                                {
                                    foreach (Autodesk.AutoCAD.Interop.Common.AcadLine i1 in ssRidges)
                                    {
                                        i1.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acCyan;
                                        getEndPtsLine(i1, out pt1, out pt2);
                                        // Each ridge prompt starts at 2.0. After an entry that
                                        // does not parse, the prompt repeats until a number
                                        // parses. Cancel or empty text with no earlier failed
                                        // entry keeps the value shown.
                                        toter = 2.0;
                                        blnDone = false;
                                        do
                                        {
                                            ret = InputBox.Show("Enter ridge line elevation from roof edge.", Program.Version, toter.ToString("#0.000"));
                                            
                                            if (ret.ReturnCode == DialogResult.OK && ret.Text != "")
                                            {
                                                blnInvalid = true;
                                                try
                                                {
                                                    toter = Convert.ToDouble(ret.Text);
                                                    blnInvalid = false;
                                                }
                                                catch
                                                {
                                                }
                                            }
                                        } while (blnInvalid);

                                        // Labels restart at R1 for each roof because gRdgID is
                                        // declared inside the pass.
                                        lyName = "R" + gRdgID.ToString();
                                        i1.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acRed;
                                        tpStr = (double[])i1.StartPoint;
                                        tpEnd = (double[])i1.EndPoint;
                                        // The label sits 0.3 right of and above the midpoint. A
                                        // line from (0,0) to (10,4) gets its label at (5.3,2.3).
                                        hrtPoint[0] = (tpStr[0] + tpEnd[0]) / 2 + 0.3;
                                        hrtPoint[1] = (tpStr[1] + tpEnd[1]) / 2 + 0.3;
                                        hrtPoint[2] = 0;
                                        ((Autodesk.AutoCAD.Interop.Common.AcadText)objACAD.ActiveDocument.ModelSpace.AddText(lyName, hrtPoint, drDOptions.TextSize)).Rotate(hrtPoint,0);
                                        GetAcadStatus(ref objACAD);
                                        gRdgID = gRdgID + 1;
                                        // Z is dropped both in the stored row and on the entity,
                                        // so ridges lie in the boundary's plane. The height
                                        // survives only as toter in the row.
                                        pt1[2] = 0;
                                        pt2[2] = 0;
                                        ldr = ProESTMDI.ME.dsbuildingDBase.LINE.AddLINERow("Ridge", pt1[0], pt1[1], pt1[2], pt2[0], pt2[1], pt2[2], "Roof", lyName, i1.Handle, i1.Length, drHC.ID, 0, 0, "", "", "", "", "", 0, 0, 0, toter, 0, false, false, true);
                                        i1.StartPoint = pt1;
                                        i1.EndPoint = pt2;
                                        // Setting the layer throws when AEC_RoofLines cannot be
                                        // used. The catch calls ManagerLayer for RoofLines and
                                        // retries, and a second failure goes to the catch that
                                        // rolls back CountRf.
                                        try
                                        {
                                            i1.Layer = "AEC_RoofLines";
                                        }
                                        catch 
                                        {
                                            ManagerLayer(ref Program.objACAD, "RoofLines", Autodesk.AutoCAD.Interop.Common.AcColor.acRed, Program.TopLeftPoint, Program.BottomRightPoint);
                                            i1.Layer = "AEC_RoofLines";
                                        }
                                    }
                                }
                                else
                                {
                                    SelectEntitiesOnScreenWithMsg(ref objACAD, ref ssRidges, "SELSET_Rdg", "Line", "(s) indicating all Ridge lines having same elevation");
                                }
                            } while (blnDone);
                            GetAcadStatus(ref objACAD);
                            // Slope edges follow the same select-until-non-empty pattern, driven
                            // by blnDoneError.
                            SelectEntitiesOnScreenWithMsg(ref objACAD, ref ssSlopes, "SelSlopes", "Line", "(s) indicating all Slope Edges");
                            gRdgID = 1;
                            do
                            {
                                if (ssSlopes.Count > 0)
                                {
                                    foreach (Autodesk.AutoCAD.Interop.Common.AcadLine i1 in ssSlopes)
                                    {
                                        blnDoneError = false;
                                        lyName = "S" + gRdgID.ToString();
                                        SlopeSPoint = new double[3];
                                        SlopeEpoint = new double[3];
                                        // These arrays replace the ones allocated just above;
                                        // their Z values are zeroed before the row is stored and
                                        // the points are written back.
                                        SlopeSPoint = (double[])i1.StartPoint;
                                        SlopeEpoint = (double[])i1.EndPoint;
                                        SlopeSPoint[2] = 0;
                                        SlopeEpoint[2] = 0;
                                        hrtPoint[0] = (SlopeSPoint[0] + SlopeEpoint[0]) / 2 + 0.3;
                                        hrtPoint[1] = (SlopeSPoint[1] + SlopeEpoint[1]) / 2 + 0.3;
                                        hrtPoint[2] = 0.0;
                                        ((Autodesk.AutoCAD.Interop.Common.AcadText)objACAD.ActiveDocument.ModelSpace.AddText(lyName, hrtPoint, drDOptions.TextSize)).Rotate(hrtPoint, 0);
                                        // Slope rows pass 0 where ridge rows pass toter, so only
                                        // ridges carry a height.
                                        ldr = ProESTMDI.ME.dsbuildingDBase.LINE.AddLINERow("Slope", SlopeSPoint[0], SlopeSPoint[1], SlopeSPoint[2], SlopeEpoint[0], SlopeEpoint[1], SlopeEpoint[2], "Roof", lyName, i1.Handle, i1.Length, drHC.ID, 0, 0, "", "", "", "", "", 0, 0, 0, 0, 0, false, false, true);
                                        i1.StartPoint = SlopeSPoint;
                                        i1.EndPoint = SlopeEpoint;
                                        // Unlike the ridge loop, no retry is made here. A layer
                                        // failure goes straight to the catch below.
                                        i1.Layer = "AEC_RoofLines";
                                        gRdgID = gRdgID + 1;
                                    }
                                }
                                else
                                {
                                    SelectEntitiesOnScreenWithMsg(ref objACAD, ref ssSlopes, "SelSlopes", "Line", "(s) indicating all Slope Edges");
                                }
                            } while (blnDoneError);
                        }
                        catch 
                        { 
                            // A failure while handling ridges or slopes rolls back the roof count
                            // but is not rethrown. The RoofVally row below is still added, with
                            // whatever lines were already stored.
                            CountRf = CountRf - 1; 
                        }

                        // A null drFD maps to FD value 1.
                        if (drFD == null)
                        {
                            iFD = 1;
                        }
                        else
                        {
                            iFD = drFD.ID;
                        }

                        // toter holds the elevation entered for the last ridge processed, and the
                        // ridge prompt asks for ridges of one height. If a failure came before any
                        // ridge prompt, toter is still 0.0.
                        drRF = ProESTMDI.ME.dsbuildingDBase.RoofVally.AddRoofVallyRow(drHC.PN, drHC, Convert.ToInt32(iFD), 0.0, 0.0 + toter, objPoly.Elevation, 0.0, 0.0, Width, true, odr.RFRoof);
                        objPoly.Layer = "AEC_RoofLines";
                    }
                    catch
                    {
                        // A cancelled pick already lowered CountRf and left objPoly null, so the
                        // count is rolled back here only for failures after a polyline was picked.
                        if (objPoly != null)
                            CountRf = CountRf - 1;
                    }
                    // The answer sets blnRepeat, which both continues this loop and re-arms the
                    // pick loop.
                    if (PEWizard.cMsgBox("Click Yes to create another Roof Structure?") == DialogResult.Yes)
                    {
                        blnRepeat = true;
                    }
                    else
                    {
                        blnRepeat = false;
                    }
                }
                while (blnRepeat);
            }
            catch { }
        }
    }
}
