/*
 * Lets the user pick lightweight polylines in a running AutoCAD session as slab outlines and,
 * optionally, openings inside each one. Each pick is stored as a PLINE row with its vertices,
 * bulges, area and length, then turned into a SLAB row whose volume uses the floor row's SLF and
 * SLT. Slab picking runs in an outer do-while loop and opening picking in an inner while loop;
 * both share bRepeat, so the outer loop repeats only when the last prompt after the openings sets
 * it again. Opening rows point to their slab's PLINE row through drPL.ID, and the shared SlabCnt
 * counter numbers the slabs. The other helpers build a closed region from a four-point outline and
 * insert scaled block references.
 */
using System;
using System.Collections;
using System.Windows.Forms;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using ProESTPlus;
using static MelnoNix.BuildingDBase;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {
        /// <summary>
        /// Switches to top view and makes AEC_SlabLines the active layer before any picking. For
        /// each slab it asks for a name, takes a pick, labels it, stores the slab and its openings,
        /// and adds the slab's own SLAB row last. Any exception that escapes the inner handlers
        /// reaches the outermost empty catch and ends the method without a message.
        /// </summary>
        public static void AddSlab(ref IAcadApplication objACAD, object TopLeftPoint, object BottomRightPoint, FDRow drFD)
        {
            try
            {

            ////Slab variables
            AcadEntity Slab;
            ArrayList alSlabCoor = new ArrayList();
            ArrayList alSKOCoor = new ArrayList();
            // Maps each accepted entity to "SLAB" or "SKO". Hashtable.Add throws if the same
            // entity is picked twice, and that exception goes to the nearest catch, which shows
            // the retry message.
            Hashtable hsSlabCoor = new Hashtable();
           
            //SKO variables
            AcadEntity AcadSklightEntity;
            AcadLWPolyline alPoly;
            object objPicked;
            object objPickedPoint;
            double[] ptPicked2 = new double[3];
            double[] ptPicked3 = new double[3];          
            object strPrompt = "";
         
    
            bool bRepeat = false;
            int Cnt = 0;
            double[] X;
            string Pts = "";
            string Blg = "";
            int Bt = 0;

            
            DialogResult dr1;

            PLINERow drPL;
           
            PEWizard.iMsgBox("Draw closed polyline for Slab boundary.");
            InputBoxResult objinputbox = null;
            ////Options table
            ProESTPlus.PEDefaults.OptionsRow drOpt = ProESTMDI.ME.dsDefaults.Options[0];

            Top_View(ref Program.objACAD);

            //Obtains Layer AEC_SlabLines. If unavailable, will create one
            try { objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("AEC_SlabLines"); }
            catch
            {
                // This runs only when Layers.Item throws because the layer is absent. The line
                // after it expects ManagerLayer to have produced the "AEC_"-prefixed name; if not,
                // the second Item call throws to the outermost catch.
                ManagerLayer(ref objACAD, "SlabLines", AcColor.acRed, TopLeftPoint, BottomRightPoint);
                objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("AEC_SlabLines");
            }
            do
            {
                // The suggested name uses the current count, so with SlabCnt at 2 the default is
                // "Additional Slab2".
                objinputbox = InputBox.Show("Enter name of the slab", Program.Version, "Additional Slab" + SlabCnt.ToString());
                // Cleared on every pass so that a failed pick does not add the previous pass's
                // slab row a second time at the bottom of the loop.
                drPL = null;
                try
                {
                    PEWizard.sMsgBox("Do not press OK/Close this message until you edit the drawing." + Environment.NewLine + "Current Step: Draw Slab boundary.");
                    GetAcadStatus(ref objACAD);
                    PEWizard.iMsgBox("Select slab boundary.");
                    strPrompt = "Select slab boundary";
                    // If nothing is picked, the interop call throws and control goes to the slab
                    // catch block, which offers a retry.
                    objACAD.ActiveDocument.Utility.GetEntity(out objPicked, out objPickedPoint, strPrompt);
                    Slab = (AcadEntity)objPicked;
                    // Only lightweight polylines, whose object name is AcDbPolyline, get past this
                    // check, and the cast to AcadLWPolyline below depends on it.
                    if (Slab.ObjectName == "AcDbPolyline")
                    {
                        // An empty name falls back to the plain text with no number, so several
                        // such slabs get the same label.
                        if (objinputbox.Text == "") objinputbox.Text = "Additional Slab";
                        // The name is drawn as text at the pick point, using the text height from
                        // the options row.
                        objACAD.ActiveDocument.ModelSpace.AddText(objinputbox.Text, objPickedPoint, Convert.ToDouble(drOpt.TextSize));
                        Slab.Layer = "AEC_SlabLines";
                        SlabCnt++;
                        // Opening numbers restart for each slab, so its first opening is named
                        // "-SkyOpen 1".
                        Cnt = 0;
                        bRepeat = false;
                        hsSlabCoor.Add(Slab, "SLAB");

                        alPoly = (AcadLWPolyline)objPicked;
                        GetAcadStatus(ref objACAD);
                        // A lightweight polyline's Coordinates is a flat x,y list, so a rectangle
                        // with 4 vertices gives 8 values.
                        X = (double[])alPoly.Coordinates;
                        int n = 0;
                        // Starting from null works because C# string concatenation treats null as
                        // empty.
                        Pts = null;
                        Blg = null;
                        // Every coordinate is written to Pts, and each even index adds the bulge
                        // of the next vertex to Blg. For a 5 by 4 rectangle this gives Pts
                        // "0;0;5;0;5;4;0;4;" and four bulges.
                        for (int i = 0; i < X.Length; i++)
                        {
                            Pts += X[i].ToString() + ";";
                            if (i % 2 == 0)
                            {
                                Blg += alPoly.GetBulge(n) + ";";
                                n = n + 1;
                            }
                        }
                        // The name uses SlabCnt after the increment above. The parent-ID argument
                        // is 0 here, where opening rows pass their slab's ID.
                        drPL = ProESTMDI.ME.dsbuildingDBase.PLINE.AddPLINERow("Slab", Pts, Blg, alPoly.Handle, alPoly.Area, alPoly.Length, 0.0, 0.0, "Slab" + SlabCnt.ToString(), "", "", 0, "", 0, 0, 0, 0, 0, false, false, "G1", "Slab" + SlabCnt.ToString(), true);
                        // bRepeat is false unless the user answers Yes, so declining skips the
                        // opening loop.
                        if (PEWizard.cMsgBox("Click Yes to draw sky opening/staircase pit boundary on slab?") == DialogResult.Yes) { bRepeat = true; PEWizard.iMsgBox("Draw sky opening/staircase pit on slab boundary."); }
                        while (bRepeat)
                        {
                            try
                            {
                                PEWizard.sMsgBox("Do not press OK/Close this message until you edit the drawing." + Environment.NewLine + "Current Step: Draw sky opening/staircase pit boundary.");
                                GetAcadStatus(ref objACAD);
                                PEWizard.iMsgBox("Select sky opening/staircase pit boundary.");
                                strPrompt = "Select sky opening boundary.";
                                objACAD.ActiveDocument.Utility.GetEntity(out objPicked, out objPickedPoint, strPrompt);
                                AcadSklightEntity = (AcadEntity)objPicked;
                                // Opening picks pass the same object-name check as slabs.
                                if (AcadSklightEntity.ObjectName == "AcDbPolyline")
                                {
                                    AcadSklightEntity.Layer = "AEC_SlabLines";
                                    Cnt = Cnt + 1;
                                    // bRepeat is cleared before the Add that follows, so if that
                                    // Add throws, the catch below starts with bRepeat false.
                                    bRepeat = false;
                                    hsSlabCoor.Add(AcadSklightEntity, "SKO");

                                    alPoly = (AcadLWPolyline)AcadSklightEntity;
                                    GetAcadStatus(ref objACAD); X = (double[])alPoly.Coordinates;
                                    n = 0;
                                    Pts = null;
                                    Blg = null;
                                    for (int i = 0; i < X.Length; i++)
                                    {
                                        Pts += X[i].ToString() + ";";
                                        if (i % 2 == 0) { Blg += alPoly.GetBulge(n) + ";"; n = n + 1; }
                                    }


                                    // The area is stored negated, so opening rows carry negative
                                    // areas. With a slab named "L1" its second opening is named
                                    // "L1-SkyOpen 2", and drPL.ID links it to its slab.
                                    PLINERow drPL1 = ProESTMDI.ME.dsbuildingDBase.PLINE.AddPLINERow("SKO", Pts, Blg, alPoly.Handle, -alPoly.Area, alPoly.Length, 0.0, 0.0, objinputbox.Text + "-SkyOpen " + Cnt.ToString(), "", "", drPL.ID, "", 0, 0, 0, 0, 0, false, false, "G1", objinputbox.Text + "-SkyOpen " + Cnt.ToString(), true);
                                    // The opening's volume is the depth times its negated area;
                                    // with SLF 3.15, SLT 3.3 and area 4, it is 0.15*(-4) = -0.6,
                                    // which offsets the slab volume.
                                    ProESTMDI.ME.dsbuildingDBase.SLAB.AddSLABRow(drFD, drPL1.Type, drFD.SLF, drFD.SLT, drPL1.P, drPL1.A, true, -(drFD.SLF-drFD.SLT)*drPL1.A, "SKO", "", drPL1, "SkyOpen", drOpt.RFSlab);
                                    if (PEWizard.cMsgBox("Click Yes to select another sky opening/staircase pit boundary?") == DialogResult.Yes) { bRepeat = true; } else bRepeat = false;
                                }
                                else
                                {
                                    Cnt = Cnt - 1;
                                    dr1 = PEWizard.ariMsgBox("Selected object is not a closed Polyline, Pick up correct one." + Environment.NewLine + "If not already created draw one to select before pressing RETRY.");
                                    // In this branch bRepeat is still true, so only Cancel
                                    // followed by Yes ends the opening loop; any other answer
                                    // picks again.
                                    if (dr1 == DialogResult.Cancel)
                                    {
                                        if (PEWizard.cMsgBox("Click NO to resume sky opening boundary selection process.") == DialogResult.Yes) { bRepeat = false; }
                                        else bRepeat = true;
                                    }
                                    else if (dr1 == DialogResult.Retry) { bRepeat = true; }
                                }
                            }
                            catch (Exception Ex)
                            {
                                // When the exception came from the Add after bRepeat was cleared,
                                // an answer other than Retry or Cancel ends the loop. When it came
                                // from the pick, the loop continues.
                                Cnt = Cnt - 1;
                                dr1 = PEWizard.ariMsgBox("Selected object is not a Closed Polyline, Pick up correct one." + Environment.NewLine + "If not already created draw one to select before pressing RETRY."); 
                                if (dr1 == DialogResult.Cancel)
                                {
                                    if (PEWizard.cMsgBox("Click NO to resume sky opening boundary selection process.") == DialogResult.Yes) { bRepeat = false; }
                                    else bRepeat = true;
                                }
                                else if (dr1 == DialogResult.Retry) { bRepeat = true; }
                            }
                        }

                        // Leaving the opening loop leaves bRepeat false, so only Yes here repeats
                        // the outer loop.
                        if (PEWizard.cMsgBox("Click Yes to select another slab boundary?") == DialogResult.Yes) bRepeat = true;
                    }
                    else
                    {
                        dr1 = PEWizard.ariMsgBox("Selected object is not a Closed Polyline, Pick up correct one." + Environment.NewLine + "If not already created draw one to select before pressing RETRY."); 
                        // Here bRepeat keeps the value from the previous pass: false on the first
                        // pass, true after a "select another" answer. An answer other than Cancel
                        // or Retry therefore repeats only in the second case.
                        if (dr1 == DialogResult.Cancel)
                        {
                            if (PEWizard.cMsgBox("Click NO to resume slab selection process.") == DialogResult.Yes) { bRepeat = false; SlabCnt = SlabCnt - 1; }
                            else
                                bRepeat = true;
                        }
                        else if (dr1 == DialogResult.Retry) { bRepeat = true; }

                    }
                    // The slab row is added only after its openings, and only when a polyline was
                    // stored in this pass; volume is (SLT-SLF)*area, so 0.15 * 20 = 3.0.
                    if (drPL != null)
                        ProESTMDI.ME.dsbuildingDBase.SLAB.AddSLABRow(drFD, objinputbox.Text, drFD.SLF, drFD.SLT, drPL.P, drPL.A, true, (drFD.SLT-drFD.SLF)*drPL.A, "SLAB", "", drPL, "Total Area", drOpt.RFSlab);
                }                
                catch
                {
                    // Catches failed picks and throws from the label, layer or row calls. The same
                    // Retry and Cancel handling decides whether to loop again.
                    dr1 = PEWizard.ariMsgBox("Selected object is not a Closed Polyline, Pick up correct one." + Environment.NewLine + "If not already created draw one to select before pressing RETRY.");
                    if (dr1 == DialogResult.Cancel)
                    {
                        if (PEWizard.cMsgBox("Click NO to resume slab selection process.") == DialogResult.Yes) { bRepeat = false;  }
                        else
                            bRepeat = true;
                    }
                    else if (dr1 == DialogResult.Retry) { bRepeat = true; }
                    
                }
            } while (bRepeat);
            }
            catch { }
        }

        /// <summary>
        /// Draws a closed 3D polyline through (0,0,0), (Projection,0,0), (Projection,ET,0) and
        /// (0,ST,0), makes a region from it, and deletes the polyline. The region is returned
        /// through reg and stays in model space. With Projection 0.6, ET 0.075 and ST 0.1, the
        /// region is a trapezoid 0.6 long, 0.1 high at the origin and 0.075 high at the far end.
        /// </summary>
        private static void GetSunshadeRegion(ref IAcadApplication objACAD, out AcadRegion reg, double Projection, double ET, double ST)
        {
            Acad3DPolyline objAcad3DPoly = null;
            double[] objPt1 = new double[13];
            // Holds 12 values: four vertices of x, y and z each.
            double[] plPtArray = new double[12];
            AcadEntity[] entityRegion = null;

            plPtArray[0] = 0.0;
            plPtArray[1] = 0.0;
            plPtArray[2] = 0.0;
            plPtArray[3] = Projection;
            plPtArray[4] = 0.0;
            plPtArray[5] = 0.0;
            plPtArray[6] = Projection;
            plPtArray[7] = ET;
            plPtArray[8] = 0.0;
            plPtArray[9] = 0.0;
            plPtArray[10] = ST;
            plPtArray[11] = 0.0;


            GetAcadStatus(ref objACAD);
            objAcad3DPoly = objACAD.ActiveDocument.ModelSpace.Add3DPoly(plPtArray);
            objAcad3DPoly.Closed = true;

            entityRegion = new AcadEntity[] { (AcadEntity)objAcad3DPoly };

            // AddRegion returns an array, and only its first region is used.
            GetAcadStatus(ref objACAD); object region = objACAD.ActiveDocument.ModelSpace.AddRegion(entityRegion);
            object[] regions = (object[])region;
            reg = (AcadRegion)regions[0];
            // The polyline is deleted only after the region exists, so the region is left without
            // its outline.
            objAcad3DPoly.Delete();
        }

        /// <summary>
        /// Does nothing unless all three scales are positive; a zero BlockZ, for example, inserts
        /// nothing. Otherwise the block is inserted at InterSectionPoint with BlockRotAngle, moved
        /// to the floor's "_3DWalls" layer, and then rotated by RotateAngle about BasePt.
        /// </summary>
        public static void AddBlocktoWall(ref IAcadApplication objACAD, object BasePt, double[] InterSectionPoint, string BlockName, double BlockX, double BlockY, double BlockZ, double RotateAngle, string CurrentFloor, double BlockRotAngle)
        {
            if (BlockX > 0 && BlockY > 0 && BlockZ > 0)
            { GetAcadStatus(ref objACAD); AcadBlockReference Ref1 = objACAD.ActiveDocument.ModelSpace.InsertBlock(InterSectionPoint, BlockName, BlockX, BlockY, BlockZ, BlockRotAngle, System.Reflection.Missing.Value); Ref1.Layer = "AEC_" + CurrentFloor + "_3DWalls"; GetAcadStatus(ref objACAD); Ref1.Rotate(BasePt, RotateAngle); }
        }
        /// <summary>
        /// Has the same positive-scale guard, but only inserts the block. It sets no layer and does
        /// no rotation, so BasePt, RotateAngle and CurrentFloor have no effect, and the reference
        /// stays on the active layer.
        /// </summary>
        public static void AddBlocktoBeams(ref IAcadApplication objACAD, object BasePt, double[] InterSectionPoint, string BlockName, double BlockX, double BlockY, double BlockZ, double RotateAngle, string CurrentFloor, double BlockRotAngle)
        {
            if (BlockX > 0 && BlockY > 0 && BlockZ > 0)
            {GetAcadStatus(ref objACAD); AcadBlockReference Ref1 = objACAD.ActiveDocument.ModelSpace.InsertBlock(InterSectionPoint, BlockName, BlockX, BlockY, BlockZ, BlockRotAngle, System.Reflection.Missing.Value); GetAcadStatus(ref objACAD); }
        }

        /// <summary>
        /// Inserts the block onto the floor's walls layer like AddBlocktoWall, then passes the new
        /// reference by ref to RotBlockAbtXYZ with 0 and StrVal instead of rotating it about
        /// BasePt.
        /// </summary>
        public static void AddBlocktoOpening(ref IAcadApplication objACAD, object BasePt, double[] InterSectionPoint, string BlockName, double BlockX, double BlockY, double BlockZ, double RotateAngle, string CurrentFloor, double BlockRotAngle, string StrVal)
        {
            if (BlockX > 0 && BlockY > 0 && BlockZ > 0)
            {
                GetAcadStatus(ref objACAD);
                AcadBlockReference Ref1 = objACAD.ActiveDocument.ModelSpace.InsertBlock(InterSectionPoint, BlockName, BlockX, BlockY, BlockZ, BlockRotAngle, System.Reflection.Missing.Value); Ref1.Layer = "AEC_" + CurrentFloor + "_3DWalls";
                GetAcadStatus(ref objACAD);
                RotBlockAbtXYZ(ref objACAD, InterSectionPoint, ref Ref1, 0, StrVal);
            }
        }
    }
}
