/*
 * Turns column outlines and a reference line in the active AutoCAD drawing into beam and wall
 * centre lines, and maintains the text labels and groups that name those spans.
 * IdentifyColumnIntersectionPts_AndDrawGap3Dpolies_Beams orders the columns with SortColumnObjects
 * by the X+Y of their bounding-box corner. For each neighbouring pair it draws a line across the
 * gap along the reference line and records it as Beam and Wall rows in the building dataset. It
 * also tags the wall line with extended data and writes a "ColA-ColB" label. The other methods
 * find labels by selection filters on layer, entity type and text string, and then rename them
 * through a key-to-value table, collect them into a group, or erase them with the groups named
 * after them. Most COM calls are preceded by GetAcadStatus(ref objACAD).
 */
using System;

using System.Collections;
using System.Data;

using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;

using static ProESTPlus.PEDefaults;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {
        /// <summary>
        /// Only neighbours in SortColumnObjects order are paired, so n columns give at most n-1
        /// beam and wall pairs, each drawn in model space and added to the LINE table. A pair the
        /// line does not pass through fully only shows a message and the loop goes on; any other
        /// error reaches the caller through the rethrow.
        /// </summary>
        public static void IdentifyColumnIntersectionPts_AndDrawGap3Dpolies_Beams(ref IAcadApplication objACAD, AcadLine refLine, ref AcadSelectionSet SelSetColumns, Hashtable htRefLine)
        {
            try
            {
                AcadSelectionSet sel7 = null;
                AcadSelectionSet sel8 = null; 

                 ArrayList alLWPolies  = new ArrayList();
                 string strCol1 = "";
                 short[] Xcode = new short[2];
                 object[] XData = new object[2];
                 short[] Xcode1 = new short[2];
                 object[] XData1 = new object[2];
                 // Xcode3 and XData3 only need to be object-typed out targets for GetXData; the
                 // arrays they start with are replaced by the first call.
                 Xcode1[0] = 1001;
                 XData1[0] = "Ref";
                 object Xcode3 = Xcode1, XData3 = XData1;
                 BuildingDBase.LINERow objLR = null;
                 GetAcadStatus(ref objACAD);

                SortColumnObjects(ref objACAD, ref SelSetColumns, out alLWPolies);
                
                double[] minPoint, maxPoint, RefPoint, IntersectionPointsTopSide, IntersectionPointsBottomSide;
                AcadLine BeamLine=null, WallLine=null ;

                System.Collections.ArrayList alBeamColumns = new ArrayList();

                minPoint = (double[])refLine.StartPoint;
                maxPoint = (double[])refLine.EndPoint;

                double minPointTemp, maxPointTemp;
                // Endpoints are compared by X+Y, the same measure SortColumnObjects sorts by, and
                // the end with the smaller sum is put first. Example: start (10,0) and end (0,2)
                // give 10 > 2, so the line is flipped to run from (0,2).
                minPointTemp = minPoint[0] + minPoint[1];
                maxPointTemp = maxPoint[0] + maxPoint[1];
                if (minPointTemp > maxPointTemp)
                {
                    refLine.StartPoint = maxPoint;
                    refLine.EndPoint = minPoint;
                }
                
                // Fresh three-element buffers take the start and end of each gap line; the same
                // two arrays are refilled for every pair.
                minPoint = new double[3];
                maxPoint = new double[3];

                // The loop stops one short of the count so alLWPolies[i + 1] always exists; with
                // fewer than two columns nothing is drawn.
                for (int i = 0; i < (alLWPolies.Count - 1); i++)
                {
                    GetAcadStatus(ref objACAD);

                    // IntersectWith returns a flat array of x,y,z triples, and acExtendNone keeps
                    // both the line and the column outline at their drawn extent.
                    IntersectionPointsTopSide = (double[])refLine.IntersectWith(alLWPolies[i], Autodesk.AutoCAD.Interop.Common.AcExtendOption.acExtendNone);
                    GetAcadStatus(ref objACAD);

                    IntersectionPointsBottomSide = (double[])refLine.IntersectWith(alLWPolies[i + 1], Autodesk.AutoCAD.Interop.Common.AcExtendOption.acExtendNone);
                    // More than five values means at least two points, so the line passes through
                    // each column rather than touching it or ending inside it. Only the first and
                    // last points are used below.
                    if ((IntersectionPointsTopSide.Length > 5) && (IntersectionPointsBottomSide.Length > 5))
                    {
                        // From the first column the point with the larger X+Y is kept, its far
                        // face along the line. Example: points (2,0,0) and (3,0,0) give sums 2 and
                        // 3, so minPoint becomes (3,0,0).
                        if ((IntersectionPointsTopSide[0] + IntersectionPointsTopSide[1]) > (IntersectionPointsTopSide[IntersectionPointsTopSide.Length - 3] + IntersectionPointsTopSide[IntersectionPointsTopSide.Length - 2]))
                        {
                            minPoint[0] = IntersectionPointsTopSide[0];
                            minPoint[1] = IntersectionPointsTopSide[1];
                            minPoint[2] = IntersectionPointsTopSide[2];
                        }
                        else
                        {
                            minPoint[0] = IntersectionPointsTopSide[IntersectionPointsTopSide.Length - 3];
                            minPoint[1] = IntersectionPointsTopSide[IntersectionPointsTopSide.Length - 2];
                            minPoint[2] = IntersectionPointsTopSide[IntersectionPointsTopSide.Length - 1]; 
                        }

                        // From the second column the point with the smaller X+Y is kept, its near
                        // face. With (6,0,0) and (5,0,0) the sums are 6 > 5, so maxPoint becomes
                        // (5,0,0) and the gap line runs from x=3 to x=5.
                        if ((IntersectionPointsBottomSide[0] + IntersectionPointsBottomSide[1]) > (IntersectionPointsBottomSide[IntersectionPointsBottomSide.Length - 3] + IntersectionPointsBottomSide[IntersectionPointsBottomSide.Length - 2]))
                        {
                            maxPoint[0] = IntersectionPointsBottomSide[IntersectionPointsBottomSide.Length - 3];
                            maxPoint[1] = IntersectionPointsBottomSide[IntersectionPointsBottomSide.Length - 2];
                            maxPoint[2] = IntersectionPointsBottomSide[IntersectionPointsBottomSide.Length - 1];
                        }
                        else
                        {
                            maxPoint[0] = IntersectionPointsBottomSide[0];
                            maxPoint[1] = IntersectionPointsBottomSide[1];
                            maxPoint[2] = IntersectionPointsBottomSide[2]; 
                        }
                        GetAcadStatus(ref objACAD);
                        // Beam and wall lines share the same two points; the wall line is the one
                        // that later carries the extended data linking back to the beam.
                        BeamLine = objACAD.ActiveDocument.ModelSpace.AddLine(minPoint, maxPoint);
                        // No fallback here, so the AEC_BeamCL layer has to exist already or the
                        // outer catch ends the whole run and passes the error to the caller.
                        BeamLine.Layer = "AEC_BeamCL";


                        GetAcadStatus(ref objACAD);
                        WallLine = objACAD.ActiveDocument.ModelSpace.AddLine(minPoint, maxPoint);
                        // If setting the wall layer fails, ManagerLayer is called with "IntWallCL"
                        // and the assignment is tried again; a second failure goes to the outer
                        // catch.
                        try
                        {
                            WallLine.Layer = "AEC_IntWallCL";
                        }
                        catch 
                        {
                            GetAcadStatus(ref objACAD);
                            ManagerLayer(ref objACAD, "IntWallCL", Autodesk.AutoCAD.Interop.Common.AcColor.acWhite, Program.TopLeftPoint, Program.BottomRightPoint);
                            WallLine.Layer = "AEC_IntWallCL";
                        }

                        // Filter for the crossing selections around each column: group code 8
                        // (layer) AEC_RefLines and code 0 (entity type) LINE.
                        Xcode = new short[2];
                        XData = new object[2];
                        Xcode[0] = 8;
                        XData[0] = "AEC_RefLines";
                        Xcode[1] = 0;
                        XData[1] = "LINE";


                        GetAcadStatus(ref objACAD);
                        SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref sel7, "SELSETRefName", (Autodesk.AutoCAD.Interop.Common.AcadEntity)alLWPolies[i], Xcode, XData, Autodesk.AutoCAD.Interop.Common.AcSelect.acSelectionSetCrossing);

                        // Column names come from the "Col" extended data, item 1; a column without
                        // that data throws and ends the loop through the outer catch, which passes
                        // the error to the caller.
                        strCol1 = "";
                        ((Autodesk.AutoCAD.Interop.Common.IAcadLWPolyline)((Autodesk.AutoCAD.Interop.Common.AcadLWPolyline)alLWPolies[i])).GetXData("Col", out Xcode3, out XData3);

                        Xcode1 = (short[])Xcode3;
                        XData1 = (object[])XData3;
                        strCol1 = XData1[1].ToString();

                        // The label joins the two column names with a hyphen, first column then
                        // second, so "C1" and "C2" give "C1-C2".
                        strCol1 = strCol1 + "-";
                         
                        ((Autodesk.AutoCAD.Interop.Common.IAcadLWPolyline)((Autodesk.AutoCAD.Interop.Common.AcadLWPolyline)alLWPolies[i+1])).GetXData("Col", out Xcode3, out XData3);
                        Xcode1 = (short[])Xcode3;
                        XData1 = (object[])XData3;
                         
                        strCol1 = strCol1 + XData1[1].ToString();

                        GetAcadStatus(ref objACAD);
                        SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref sel8, "SELSETRefName", (Autodesk.AutoCAD.Interop.Common.AcadEntity)alLWPolies[i + 1], Xcode, XData, Autodesk.AutoCAD.Interop.Common.AcSelect.acSelectionSetCrossing);
                    
                        // Only the Beam row's returned ID is kept. That row stores the beam line's
                        // angle, while the Wall row stores 0 in the same place.
                        objLR = ProESTMDI.ME.dsbuildingDBase.LINE.AddLINERow("Beam", minPoint[0], minPoint[1], minPoint[2], maxPoint[0], maxPoint[1], maxPoint[2], "", strCol1, BeamLine.Handle, BeamLine.Length, 0, 0, 0, "", "", "", "", "", BeamLine.Angle, 0, 0, 0, 0, false, false, true);
                        ProESTMDI.ME.dsbuildingDBase.LINE.AddLINERow("Wall", minPoint[0], minPoint[1], minPoint[2], maxPoint[0], maxPoint[1], maxPoint[2], "", strCol1, WallLine.Handle, WallLine.Length, 0, 0, 0, "", "", "", "", "", 0, 0, 0, 0, 0, false, false, true);

                        // Wall extended data: code 1001 names the application "Beam", two 1000
                        // strings hold the label and the beam line's handle, and 1071 holds the
                        // Beam row ID cast to short.
                        Xcode1 = new short[4];
                        XData1 = new object[4];
                        Xcode1[0] = 1001;
                        XData1[0] = "Beam";
                        Xcode1[1] = 1000;
                        XData1[1] = strCol1;
                        Xcode1[2] = 1000;
                        XData1[2] = BeamLine.Handle;
                        Xcode1[3] = 1071;
                        XData1[3] = (short)objLR.ID;
                        WallLine.SetXData(Xcode1, XData1);

                        RefPoint = new double[3]; 
                        // The label point is the gap midpoint moved 0.3 in X and Y; for a gap from
                        // (3,0) to (5,0) it is (4.3,0.3).
                        RefPoint[0] = (minPoint[0] + maxPoint[0]) / 2 + 0.3;
                        RefPoint[1] = (minPoint[1] + maxPoint[1]) / 2 + 0.3;
                        RefPoint[2] = 0;
                        // Text height comes from the first row of the Options defaults table, so
                        // that table must hold at least one row.
                        OptionsRow or = (OptionsRow)ProESTMDI.ME.dsDefaults.Options.Rows[0];
                        GetAcadStatus(ref objACAD);
                        // The text is rotated about its insertion point by the beam line's angle
                        // so it reads along the span.
                        objACAD.ActiveDocument.ModelSpace.AddText(strCol1, RefPoint, or.TextSize).Rotate(RefPoint, BeamLine.Angle);
                    }
                    else
                    {
                        // The message appears once for each failing pair, and the loop continues
                        // with the next pair.
                        PEWizard.iMsgBox("None/Single Column not intersecting with the reference lines." + Environment.NewLine +
"Please check the case and rectify.");
                    }
                }
                 
            }
            catch 
            {
                throw;
            }
            

        }
  
        /// <summary>
        /// Uses the all-entities selection mode to take text on AEC_IntWallCL, then replaces every
        /// key of alDelGroups found in each label with its value. Replacements run in Hashtable
        /// enumeration order, which is not fixed, so with {"B1"→"B2", "B2"→"B3"} a label "B1" may
        /// end as "B2" or "B3".
        /// </summary>
        public static void DelGroup(ref IAcadApplication objACAD, object TopLeftPoint, object BottomRightPoint, Hashtable alDelGroups)
        {
            AcadSelectionSet sel = null;
            GetAcadStatus(ref objACAD);
            
            short[] Xcode = new short[2];
            object[] XData = new object[2];
            Xcode[0] = 8; 
            XData[0] = "AEC_IntWallCL";
            Xcode[1] = 0;
            XData[1] = "Text";

            GetAcadStatus(ref objACAD);
            SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref sel, "SELSET", Xcode, XData, TopLeftPoint, BottomRightPoint, Autodesk.AutoCAD.Interop.Common.AcSelect.acSelectionSetAll);

            GetAcadStatus(ref objACAD);
            foreach (AcadText Textobj in sel)
            {
                foreach (DictionaryEntry item in alDelGroups)
                {
                    Textobj.TextString = Textobj.TextString.Replace(item.Key.ToString(), item.Value.ToString());
                }
                Textobj.Layer = "AEC_IntWallCL";
                Textobj.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acGreen;
            }

        }

        /// <summary>
        /// For each group, text whose whole string (group code 1) matches the group name inside the
        /// crossing window is renamed through alDelGroups and coloured green. The group is then
        /// deleted, and PurgeAll runs once after every group has been handled.
        /// </summary>
        public static void DelGroupS(ref IAcadApplication objACAD, object TopLeftPoint, object BottomRightPoint, Hashtable alDelGroups)
        {
            try
            {

                AcadSelectionSet sel = null;
                ArrayList alGroups = new ArrayList();
                foreach (AcadGroup grp in objACAD.ActiveDocument.Groups)
                    alGroups.Add(grp);
                foreach (AcadGroup acadgroup in alGroups)
                {
                    short[] Xcode = new short[2];
                    object[] XData = new object[2];
                    Xcode[0] = 0;
                    XData[0] = "Text";
                    Xcode[1] = 1;
                    XData[1] = acadgroup.Name;

                    GetAcadStatus(ref objACAD);
                    // Text-string filters use AutoCAD wildcard matching, so a group name holding
                    // characters such as * or # matches as a pattern rather than literally.
                    SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref sel, "SELSET",Xcode, XData, TopLeftPoint, BottomRightPoint, Autodesk.AutoCAD.Interop.Common.AcSelect.acSelectionSetCrossing);

                    foreach (AcadText Textobj in sel)
                    {
                        foreach (DictionaryEntry item in alDelGroups)
                        {
                            Textobj.TextString = Textobj.TextString.Replace(item.Key.ToString(), item.Value.ToString());
                        }
                        Textobj.Layer = "AEC_IntWallCL";
                        Textobj.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acGreen;
                    }

                    // The loop runs over a copy of Groups, so deleting here does not change the
                    // list being enumerated.
                    acadgroup.Delete();
                }
                objACAD.ActiveDocument.PurgeAll();
            }
            catch (Exception e)
            {
                throw e;
            }
 
        }

        /// <summary>
        /// Rebuilds the single group "TxtGrp" from text on AEC_IntWallCL. Every error is swallowed,
        /// so a failure leaves the group partly filled or missing with no sign to the caller.
        /// </summary>
        public static void CreateGroup(ref IAcadApplication objACAD, object TopLeftPoint, object BottomRightPoint)
        {
            try
            {
                  AcadGroup acadgroup = null;
                  String TextGroup = "TxtGrp";
                  AcadEntity[] AEntities = new AcadEntity[1];
                  short[] Xcode = new short[2];
                  object[] XData = new object[2];
                  Xcode[0] = 8;
                  XData[0] = "AEC_IntWallCL";
                  Xcode[1] = 0;
                  XData[1] = "Text";

                  AcadSelectionSet sel = null;
                  GetAcadStatus(ref objACAD);
                  SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref sel, "SELSET", Xcode, XData, TopLeftPoint, BottomRightPoint, Autodesk.AutoCAD.Interop.Common.AcSelect.acSelectionSetAll);
                  try
                  {
                      // Deleting the old group first keeps the Add below from clashing with an
                      // existing name; when there is none, Item throws and the empty catch ignores
                      // it.
                      objACAD.ActiveDocument.Groups.Item(TextGroup).Delete();
                  }
                  catch
                  {
                  }
                  acadgroup = objACAD.ActiveDocument.Groups.Add(TextGroup);
                  AcadEntity obj = null;
                  foreach (AcadText TextObj in sel)
                  {
                      obj = TextObj;
                      // AppendItems takes an entity array passed as an object, so each text goes
                      // in through a one-element array that is reused for every text.
                      AEntities[0] = obj;
                      object O1 = AEntities;
                      acadgroup.AppendItems(O1);
                  }
            }
            catch { }
        }

        /// <summary>
        /// Deletes every group together with the text labels named after it, then purges the drawing.
        /// </summary>
        public static void DeleteGroups(ref IAcadApplication objACAD, object TopLeftPoint, object BottomRightPoint)
        {
            try
            {
                AcadSelectionSet sel = null;
                ArrayList alGroups = new ArrayList();
                foreach (AcadGroup grp in objACAD.ActiveDocument.Groups)
                    alGroups.Add(grp);
                // Groups are taken from a copied list, so deleting them inside the loop does not
                // disturb the enumeration.
                foreach (AcadGroup acadgroup in alGroups)
                {
                    short[] Xcode = new short[2];
                    object[] XData = new object[2];
                    Xcode[0] = 0;
                    XData[0] = "Text";
                    Xcode[1] = 1;
                    XData[1] = acadgroup.Name;

                    GetAcadStatus(ref objACAD);
                    SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref sel, "SELSET", Xcode, XData, TopLeftPoint, BottomRightPoint, Autodesk.AutoCAD.Interop.Common.AcSelect.acSelectionSetCrossing);
                    // Labels matching the group name are erased before the group itself.
                    sel.Erase();
                    acadgroup.Delete();
                }
                objACAD.ActiveDocument.PurgeAll();
            }
            catch (Exception e)
            {
                throw e;
            }
        }
        
        /// <summary>
        /// Handles only groups whose name is a key of alDelGroups. Each member is cast to a
        /// lightweight polyline, so a group holding any other entity type throws out of the method.
        /// Members are made green on layer "0" and removed from the group but stay in the drawing,
        /// and text equal to the group name is erased.
        /// </summary>
        public static void DeleteUnwantedGroups(ref IAcadApplication objACAD, object TopLeftPoint, object BottomRightPoint, Hashtable alDelGroups)
        {
            AcadLWPolyline x;

            AcadSelectionSet sel = null;
            try
            {
                // An old "RemoveOBJS" selection set would make Add fail, so it is deleted first;
                // the empty catch covers the case where none exists.
                objACAD.ActiveDocument.SelectionSets.Item("RemoveOBJS").Delete();
            }
            catch { }
           
            AcadSelectionSet objset;
            GetAcadStatus(ref objACAD);
            objset =  objACAD.ActiveDocument.SelectionSets.Add("RemoveOBJS");

            // The live Groups collection is enumerated here; inside the loop groups are only
            // emptied, never deleted.
            foreach (AcadGroup acadgroup in objACAD.ActiveDocument.Groups)
            {
                AcadEntity[] objects;
                GetAcadStatus(ref objACAD);
                if(alDelGroups.ContainsKey(acadgroup.Name))
                {
                    objects = new AcadEntity[acadgroup.Count];
                    for (int i = 0; i < acadgroup.Count; i++)
                    {
                        objects[i] = (AcadEntity)  acadgroup.Item(i);
                        x = (AcadLWPolyline)acadgroup.Item(i);
                        x.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acGreen;
                        x.Layer = "0";
                    }
                    // Switching to top view and making AutoCAD visible lets the highlighted group
                    // be seen on screen while it is processed.
                    Top_View(ref objACAD);
                    objACAD.Visible = true;
                    acadgroup.Highlight(true);
                    string strGrp = acadgroup.Name;
                    GetAcadStatus(ref objACAD);
                    // RemoveItems gets the member array gathered above, so the group is emptied
                    // while its entities stay in model space.
                    acadgroup.RemoveItems(objects);
                    
                    short[] Xcode = new short[2];
                    object[] XData = new object[2];
                    Xcode[0] = 0;
                    XData[0] = "Text";
                    Xcode[1] = 1;
                    XData[1] = strGrp;
                    GetAcadStatus(ref objACAD);
                    // This selection uses the all-entities mode with no layer filter, so any text
                    // whose string equals the group name is erased.
                    SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref sel, "SELSET", Xcode, XData, TopLeftPoint, BottomRightPoint, Autodesk.AutoCAD.Interop.Common.AcSelect.acSelectionSetAll);
                    sel.Erase();

                }
            }
            objACAD.ActiveDocument.PurgeAll();

            // Regen redraws the active viewport after the colour, layer and erase changes.
            objACAD.ActiveDocument.Regen(Autodesk.AutoCAD.Interop.Common.AcRegenType.acActiveViewport);
        }


        /// <summary>
        /// Same key-to-value renaming and green colouring as DelGroup, but for text on
        /// AEC_RefLines, followed by PurgeAll.
        /// </summary>
        public static void ReplaceUnwantedGroups(ref IAcadApplication objACAD, object TopLeftPoint, object BottomRightPoint, Hashtable alDelGroups)
        {
            AcadSelectionSet sel = null;
            GetAcadStatus(ref objACAD);
            
            short[] Xcode = new short[2];
            object[] XData = new object[2];
            Xcode[0] = 8;
            XData[0] = "AEC_RefLines";
            Xcode[1] = 0;
            XData[1] = "Text";
            GetAcadStatus(ref objACAD);
            SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref sel, "SELSET", Xcode, XData, TopLeftPoint, BottomRightPoint, Autodesk.AutoCAD.Interop.Common.AcSelect.acSelectionSetAll);

            foreach (AcadText Textobj in sel)
            {
                foreach (DictionaryEntry item in alDelGroups)
                {
                    Textobj.TextString = Textobj.TextString.Replace(item.Key.ToString(), item.Value.ToString());
                }
                Textobj.Layer = "AEC_RefLines";
                Textobj.color = Autodesk.AutoCAD.Interop.Common.ACAD_COLOR.acGreen;
            }
            objACAD.ActiveDocument.PurgeAll();
        }

        /// <summary>
        /// Orders entities by the X+Y of the lower-left corner of their bounding box, ascending.
        /// Example: corners (0,10) and (5,2) give 10 and 7, so the second comes first. The result
        /// is the order in which the beam method pairs neighbouring columns.
        /// </summary>
        public static void SortColumnObjects(ref IAcadApplication objACAD, ref AcadSelectionSet SsetR2, out ArrayList alLWPolies)
        {
            alLWPolies = new ArrayList();

            // A DataTable with a sorted DataView orders the entities by the numeric key; the
            // Entity column holds the COM object itself.
            DataTable dtTemp = new DataTable();
            dtTemp.Columns.Add(new DataColumn("X", typeof(double)));
            dtTemp.Columns.Add(new DataColumn("Entity", typeof(object)));

            object minPoint=null, maxPoint=null;
            double[] minPoint1;
            DataRow dr = null;

            foreach (AcadEntity objLWPoly in SsetR2)
            {
                GetAcadStatus(ref objACAD);
                objLWPoly.GetBoundingBox(out minPoint, out maxPoint);
                minPoint1 = (double[])minPoint;
                dr = dtTemp.NewRow();
                dr["X"] = minPoint1[0] + minPoint1[1];
                dr["Entity"] = objLWPoly;
                dtTemp.Rows.Add(dr);
            }

            DataView dv = new DataView();
            dv = dtTemp.DefaultView;
            dv.Sort = "X asc";

            foreach (DataRowView drv in dv)
            {
                GetAcadStatus(ref objACAD);
                // Contains keeps an entity that appears twice in the view from being added a
                // second time.
                if (!alLWPolies.Contains(drv["Entity"]))
                    alLWPolies.Add(drv["Entity"]);
            }
            // The table is cleared and disposed once the list is built; the list keeps its own
            // references to the entities.
            dtTemp.Clear();
            dtTemp.Dispose();

        }

    }
}
