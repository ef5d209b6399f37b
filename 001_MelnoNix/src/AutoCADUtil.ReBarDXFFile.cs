/*
 * Builds structural geometry from the building datasets held by ProESTMDI.ME, either inside a
 * running AutoCAD session through COM or as a DXF file. In the session path, closed lightweight
 * polylines inside a screen window are grouped by matching area and perimeter and labelled, and a
 * floor's active columns are turned into 3D solids by column type. In the DXF path, shared unit
 * box and cylinder blocks are defined once in the static AECDXFWriter block registry, then each
 * floor gets its own layers and block references for footings, columns, beams, walls, slabs and
 * staircases, chosen by flags. Slab surfaces are triangulated from outline and opening vertices,
 * trimmed along offset boundaries, and written as one block per slab and floor. Several methods
 * overwrite the RowFilter of a table's shared DefaultView, so the last filter set stays in place
 * for later users of that view.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Data;
using AEC.DelaunayTriangulator;
using ProESTPlus;
using TerrainLib;
using AutoCAD = Autodesk.AutoCAD.Interop;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {


         /// <summary>
         /// Forces every lightweight polyline in the window closed, then groups it with all others
         /// that have the same area and perimeter rounded to four decimals, naming groups GP-1,
         /// GP-2 and so on in the order first met. For example, two 0.3 by 0.6 rectangles both give
         /// the key "0.1800;1.8000" and both land in GP-1. A zero-area polyline is deleted instead
         /// of grouped.
         /// </summary>
         public static void SetGroupClosedPolyLines(ref AutoCAD.IAcadApplication objACAD, object TopLeftPoint, object BottomRightPoint)
         {
             try
             {
                 AutoCAD.AcadSelectionSet objSelSet = null;
            
                 AutoCAD.Common.AcadEntity objEntity = null;
                 System.Collections.Hashtable htPolylinesLabels = new System.Collections.Hashtable();
                 System.Collections.Hashtable htGroups = new System.Collections.Hashtable();
                 AutoCAD.Common.AcadLWPolyline objLWPolyline = null;
                 AutoCAD.Common.AcadGroup objGrp = null;
                 short Count = 0;
                 string LabelNew = "";
                 string Label = "";
                 AutoCAD.Common.AcadEntity[] Obj = new AutoCAD.Common.AcadEntity[1];

                 GetAcadStatus(ref objACAD);

                 // Column circles are converted before the selection below, so they are picked up
                 // there as lightweight polylines and grouped with the rest.
                 DeleteGroups(ref objACAD, TopLeftPoint, BottomRightPoint);
                 ConvertCirclesToLWPolylines(ref objACAD, ref objSelSet, "AEC_Column", TopLeftPoint, BottomRightPoint);


                 // The top view is set and the viewport regenerated before the window selection,
                 // so the corner points are applied to the refreshed view.
                 Top_View(ref objACAD);
                 
                 objACAD.ActiveDocument.Regen(AutoCAD.Common.AcRegenType.acActiveViewport);
                 GetAcadStatus(ref objACAD);

                 SelectEntitiesOnScreen(ref objACAD, ref objSelSet, "SELSET", "LWPolyline", TopLeftPoint, BottomRightPoint);

                 // htPolylinesLabels maps an area;length key to a label, and htGroups maps that
                 // label to its group. Both are filled together, so every label found in the first
                 // table has a group in the second.
                 for (int i = 0; i < objSelSet.Count; i++)
                 {
                     objLWPolyline = (AutoCAD.Common.AcadLWPolyline)objSelSet.Item(i);
                         objLWPolyline.Closed = true;
                     // The key is read after Closed is set, so Area and Length are those of the
                     // closed shape.
                     LabelNew = Math.Round(objLWPolyline.Area, 4).ToString("#0.0000") + ";" + Math.Round(objLWPolyline.Length, 4).ToString("#0.0000");
                         objLWPolyline.color = AutoCAD.Common.ACAD_COLOR.acRed;
                         // Closed is always true at this point, so b is simply Area == 0.
                         // Degenerate shapes, such as collinear or coincident vertices, fall to
                         // the delete branch.
                         bool b = (objLWPolyline.Closed) ? (objLWPolyline.Area == 0) : true;
                         if (!b)
                     {
                         objLWPolyline.Layer = "AEC_Column";

                         if (!htPolylinesLabels.ContainsKey(LabelNew))
                         {
                             // Count is a short and rises only when a new key is found, so label
                             // numbers stay dense: GP-1, GP-2, ...
                             Count = (short)(Count + 1);
                             Label = "GP-" + Count.ToString();

                             htPolylinesLabels.Add(LabelNew, Label);
                             // Groups.Item throws when no group has this name. The empty catch
                             // lets the method go on to create the group; when one does exist, it
                             // is removed first so the new group starts empty.
                             try
                             {
                                 ((AutoCAD.Common.AcadGroup)(objACAD.ActiveDocument.Groups.Item(Label))).Delete();
                             }
                             catch
                             {
                             }
                             objGrp = objACAD.ActiveDocument.Groups.Add(Label);
                             objGrp.Layer = "AEC_Column";
                             htGroups.Add(Label, objGrp);
                         }
                         else
                         {
                             // A repeat key reuses the group created for the first polyline with
                             // that key.
                             Label = htPolylinesLabels[LabelNew].ToString();
                             objGrp = (AutoCAD.Common.AcadGroup)htGroups[Label];
                         }
                         
                         // The earlier red is only temporary; every polyline that survives ends up
                         // cyan.
                         objLWPolyline.color = AutoCAD.Common.ACAD_COLOR.acCyan;
                         objEntity = (AutoCAD.Common.AcadEntity)objLWPolyline;

                         // AppendItems takes an array of entities passed as object, so a single
                         // one-element array is reused for each polyline.
                         Obj[0] = objEntity;
                         object Obj1 = Obj;
                         objGrp.AppendItems(Obj1);
                         SetLabelToACADObject(ref objACAD, ref objEntity, Label);
                     }
                     else
                     {
                         objLWPolyline.Delete();
                     }

                 }
                 // The application is made visible only after all polylines are processed. Any
                 // exception is rethrown to the caller.
                 objACAD.Visible = true;
             }
             catch (Exception ex)
             {
                 throw ex;
             }

         }

         /// <summary>
         /// Places Text at the top-right corner of the entity's bounding box. The text height is
         /// the smaller of the box's width and height. For example, a box 0.3 wide and 0.6 high
         /// gives text 0.3 high.
         /// </summary>
         public static void SetLabelToACADObject(ref AutoCAD.IAcadApplication objACAD, ref AutoCAD.Common.AcadEntity objEntity, string Text)
         {
             try
             {
                 double[] minPoint = new double[3];
                 double[] maxPoint = new double[3];
                 object p1 = null;
                 object p2 = null;
                 objEntity.GetBoundingBox(out p1, out p2);
                 minPoint = (double[])p1;
                 maxPoint = (double[])p2;

                 double hight = 0;
                 // b is true when the box is shorter in Y than in X, which picks the Y extent as
                 // the height.
                 bool b = (maxPoint[1] - minPoint[1] < maxPoint[0] - minPoint[0]) ? true : false;
                 if (b)
                 {
                     hight = (maxPoint[1] - minPoint[1]);
                 }
                 else
                 {
                     hight = (maxPoint[0] - minPoint[0]);
                 }

                 GetAcadStatus(ref objACAD);


                 // The text goes into model space at maxPoint, which also carries the box's top Z
                 // value.
                 objACAD.ActiveDocument.ModelSpace.AddText(Text, maxPoint, hight);

             }
             catch (Exception ex)
             {
                 throw ex;
             }
         }

         /// <summary>
         /// Draw3DColumns extrudes the active columns of a floor into the AutoCAD drawing
         /// </summary>
         /// <param name="objACAD"></param>
         /// <param name="CurrentFloor"></param>
         /// <param name="RmSlab"></param>
         public static void Draw3DColumns(ref AutoCAD.IAcadApplication objACAD, int CurrentFloor, string RmSlab)
         {
             // Any exception, including from the called drawing helpers, ends the loop and shows
             // one message, so columns after the failing one are not drawn.
             try
             {
                 DataView FilterCurrentFloor = ProESTMDI.ME.dsbuildingDBase.COL.DefaultView;
                 // This filter is applied to the table's shared DefaultView and stays in place
                 // after the method returns.
                 FilterCurrentFloor.RowFilter = "FID='" + CurrentFloor + "'";

                 BuildingDBase.COLRow drCOL;
                 BuildingDBase.PLINERow drPL;

                 AutoCAD.Common.Acad3DSolid acad3DSolid = null;
                 AutoCAD.Common.Acad3DSolid acad3DSolidExCpy = null;

                 // FindByID returns null when the floor ID is absent, and reading drFD.FN then
                 // throws into the catch below.
                 BuildingDBase.FDRow drFD = ProESTMDI.ME.dsbuildingDBase.FD.FindByID(CurrentFloor);

                 GetAcadStatus(ref objACAD);

                 ManagerLayer(ref objACAD, drFD.FN + "_Columns", AutoCAD.Common.AcColor.acCyan, Program.TopLeftPoint, Program.BottomRightPoint);

                 // The layer is looked up with an AEC_ prefix on the floor name. Layers.Item
                 // throws if no layer of that name exists, which also ends in the catch.
                 objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("AEC_" + drFD.FN + "_Columns");

                 double[] Point = new double[3];
                 double[] Height = new double[3];
                 double[] Dia = new double[3];

                 foreach (DataRowView rowView in FilterCurrentFloor)
                 {
                     // Each filtered view row is re-fetched as a typed row by its ID.
                     drCOL = ProESTMDI.ME.dsbuildingDBase.COL.FindByID(Convert.ToInt32(rowView["ID"]));
                     int BrickJoint = 2;
                     // Inactive columns are skipped. Active columns whose Type is none of the four
                     // names below are also skipped.
                     if (drCOL.ACT)
                     {
                         if (drCOL.Type == "Architectural")
                         {
                             ThreeDArchColumns(ref objACAD, drFD, drCOL, BrickJoint);
                         }
                         else if (drCOL.Type == "Tapered")
                         {
                             ThreeDTaperColumns(ref objACAD, drFD, drCOL, BrickJoint);
                         }
                         else if (drCOL.Type == "Slanted")
                         {
                             ThreeDSlantedColumns(ref objACAD, drFD, drCOL, BrickJoint);
                         }
                         else if (drCOL.Type == "General")
                         {
                             drPL = ProESTMDI.ME.dsbuildingDBase.PLINE.FindByID(drCOL.PID);

                             GetAcadStatus(ref objACAD);
                             // A general column is extruded from its polyline outline between
                             // levels LF and LT.
                             acad3DSolid = ExtrudeColumn(ref objACAD, ref drPL, drCOL.LF, drCOL.LT);

                             
                             if (drFD.FN == "Plinth")
                             {
                                 
                                 // On the Plinth floor, a copy of each general column is kept in
                                 // DeductPlinthSlab tagged "column". When RmSlab is "slab", the
                                 // drawn solid is deleted and only that copy remains.
                                 acad3DSolidExCpy = (AutoCAD.Common.Acad3DSolid)acad3DSolid.Copy();
                                 DeductPlinthSlab.Add(new AEC_AcadSlabSolid(acad3DSolidExCpy, "column"));

                                 if (RmSlab == "slab")
                                 {
                                     acad3DSolid.Delete();
                                 }
                             }

                         }
                     }
                 }
             }
             catch
             {
                 PEWizard.wMsgBox(Program.Version + " finds it difficult to extrude Columns." + Environment.NewLine + "1.Reasons may be either automation error in AutoCAD." + Environment.NewLine + "2.the extrusion angle is too acute." + Environment.NewLine + "3.The data input may be invalid or beyond limits of scale.");
             }
         }

        /// <summary>
        /// The default export includes columns, beams and slabs, and leaves out footings, walls and
        /// staircases.
        /// </summary>
        public static void WriteReBarDXFFile(string FileName)
        {
            WriteReBarDXFFile(FileName, false, true, true, false, true, false);
        }

         /// <summary>
         /// Writes one DXF file covering every floor in the FD table, with each element kind
         /// switched on by its flag. Any exception is shown as a message, and then no file is
         /// written unless the failure comes after WriteDXF.
         /// </summary>
         public static void WriteReBarDXFFile(string FileName, bool Footings, bool Columns, bool Beams, bool Walls, bool Slabs, bool StairCases)
         {
             try
             {
                 // Indexing [0] throws if a spec table is empty, which ends in the catch.
                 DBOptions.SlabSpecRow drSpecSlab = ProESTMDI.ME.dsReBarOptions.SlabSpec[0];

                 DBOptions.BeamSpecRow drSpecBeam = ProESTMDI.ME.dsReBarOptions.BeamSpec[0];

                 DBOptions.ColumnSpecRow drSpecCol = ProESTMDI.ME.dsReBarOptions.ColumnSpec[0];

                 DBOptions.FootingSpecRow drSpecFootings = ProESTMDI.ME.dsReBarOptions.FootingSpec[0];

                 string BlockName = "BOX_Block";
                 string BlockNameCYL = "Cylinder_Block";
                 string BlockName2 = "Extrude_Block"; 
                 
                 // The writer is disposed when the using block ends, whether or not the file was
                 // written.
                 using (ProESTPlus.AECDXFWriter DXF2 = new ProESTPlus.AECDXFWriter())
                 {
                 // The static writer state is initialized before any layer or block is written for
                 // this file.
                 ProESTPlus.AECDXFWriter.Initialization();

                 BuildingDBase.PLINERow drPL = null;
                 BuildingDBase.ARCRow drARC = null;

                 BuildingDBase.LINERow drLINEs;
                 if (Footings)
                 {
                     DXF2.WriteDXF_Layers("AB002_Footings", "141");
                 }
                
                 // Blocks are recorded in the static DXFBlocks registry and defined only when
                 // absent. The unit box and unit cylinder are later scaled by each block reference
                 // to the real element size.
                 if (!ProESTPlus.AECDXFWriter.DXFBlocks.Contains(BlockName))
                 {
                     ProESTPlus.AECDXFWriter.DXFBlocks.Add(BlockName, "BOX_Solid");
                     ProESTPlus.AECDXFWriter.BeginBlock(BlockName);
                     DXF2.BOXSolid(1, 1, 1, ProESTPlus.AECDXFWriter.Section.Blocks);
                     ProESTPlus.AECDXFWriter.EndBlock();
                 }
                 if (!ProESTPlus.AECDXFWriter.DXFBlocks.Contains(BlockNameCYL))
                 {
                     ProESTPlus.AECDXFWriter.DXFBlocks.Add(BlockNameCYL, "Cylinder_Solid");
                     ProESTPlus.AECDXFWriter.BeginBlock(BlockNameCYL);
                     DXF2.CylinderSolid(1 * 0.5, 1, ProESTPlus.AECDXFWriter.Section.Blocks, "", "");
                     ProESTPlus.AECDXFWriter.EndBlock();
                 }
                 drLINEs = null;
                 if (Footings)
                 {
                     foreach (BuildingDBase.FootingsRow r in ProESTMDI.ME.dsbuildingDBase.Footings.Rows)
                     {
                         if (r.ACT)
                         {
                             drPL = ProESTMDI.ME.dsbuildingDBase.PLINE.FindByID(r.PID);
                             string[] sArray = r.PLINERow.Vtx.Split(new char[] { ';' }, StringSplitOptions.RemoveEmptyEntries);
                             string[] sArray2 = r.PLINERow.Blg.Split(new char[] { ';' }, StringSplitOptions.RemoveEmptyEntries);

                             List<double> oddVtx = new List<double>();
                             List<double> oddBlg = new List<double>();

                             foreach (string s in sArray)
                             {
                                 oddVtx.Add(Convert.ToDouble(s));
                             }

                             foreach (string s in sArray2)
                             {
                                 oddBlg.Add(Convert.ToDouble(s));
                             }

                             double[] Vtx = oddVtx.ToArray();
                             double[] Blg = oddBlg.ToArray();

                             // The vertices are put in counter-clockwise order first, so the first
                             // two edges give a consistent length axis and width axis.
                             TerrainLib.MathFunctions.PolyLineToCounterClockWise(ref Vtx, ref Blg);

                             // A footing is drawn as the unit box from vertex 0, using only the
                             // first three vertices. For example, (0,0), (2,0), (2,1.5) with LF
                             // -1.5 and LT -1.0 gives angle 0, length 2, width 1.5 and height 0.5.
                             double[] StartPt = new double[] { Vtx[0], Vtx[1], r.LF };
                             double[] XAxisPt = new double[] { Vtx[2], Vtx[3], r.LF };
                             double[] YAxisPt = new double[] { Vtx[4], Vtx[5], r.LF };

                             double _Angle = TerrainLib.MathFunctions.GetAngleinDegreesOfLine2D(StartPt, XAxisPt);
                             double _Length = TerrainLib.MathFunctions.GetDistTwoPts2D(StartPt, XAxisPt);
                             double _Width = TerrainLib.MathFunctions.GetDistTwoPts2D(XAxisPt, YAxisPt);

                             ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(BlockName, StartPt, _Angle, _Length, _Width, (r.LT - r.LF), "AB002_Footings");

                         }
                     }
                 }

                 // With no floors, nothing is written and the user is told; footing output already
                 // prepared is not saved.
                 if (ProESTMDI.ME.dsbuildingDBase.FD.Rows.Count > 0)
                 {
                     BuildingDBase.FDRow PlanProperties = ProESTMDI.ME.dsbuildingDBase.FD.FindByID(1);
                     foreach (BuildingDBase.FDRow drF in ProESTMDI.ME.dsbuildingDBase.FD.Rows)
                     {
                         // Layer names are "AB", the floor ID padded to two digits, a kind digit
                         // (3 columns, 4 beams, 5 walls, 6 slabs, 7 staircases), and the floor
                         // name with brackets, plus, minus and spaces removed. For example, ID 2
                         // and name "First Floor (+3.0)" give "AB023_FirstFloor3.0_Cols".
                         string CurrCOLLayerName = "AB" + drF.ID.ToString("#00") + "3_" + drF.FN.Replace("(", "").Replace(")", "").Replace("+", "").Replace("-", "").Replace(" ", "") + "_Cols";
                         string CurrBEAMLayerName = "AB" + drF.ID.ToString("#00") + "4_" + drF.FN.Replace("(", "").Replace(")", "").Replace("+", "").Replace("-", "").Replace(" ", "") + "_Beams";
                         string CurrWALLLayerName = "AB" + drF.ID.ToString("#00") + "5_" + drF.FN.Replace("(", "").Replace(")", "").Replace("+", "").Replace("-", "").Replace(" ", "") + "_Walls";
                         string CurrSLABLayerName = "AB" + drF.ID.ToString("#00") + "6_" + drF.FN.Replace("(", "").Replace(")", "").Replace("+", "").Replace("-", "").Replace(" ", "") + "_Slabs";
                         string CurrStairLayerName = "AB" + drF.ID.ToString("#00") + "7_" + drF.FN.Replace("(", "").Replace(")", "").Replace("+", "").Replace("-", "").Replace(" ", "") + "_StairCase";

                         // All of a floor's layers are declared before any of its elements are
                         // written.
                         if (Columns)
                         {
                             DXF2.WriteDXF_Layers(CurrCOLLayerName, "141");
                         }
                         if (Beams)
                         {
                             DXF2.WriteDXF_Layers(CurrBEAMLayerName, "141");
                         }
                         if (Walls)
                         {
                             DXF2.WriteDXF_Layers(CurrWALLLayerName, "134");
                         }
                         if (Slabs)
                         {
                             DXF2.WriteDXF_Layers(CurrSLABLayerName, "161");
                         }
                         if (StairCases)
                         {
                             DXF2.WriteDXF_Layers(CurrStairLayerName, "151");
                         }
                         if (Columns)
                         {
                             BuildingDBase.COLRow[] drCOLs = drF.GetCOLRows();
                             foreach (BuildingDBase.COLRow drCOL in drCOLs)
                             {
                                 WriteDXF_Column(BlockName, BlockNameCYL, DXF2, CurrCOLLayerName, drCOL);
                             }
                         }

                         if (Beams)
                         {
                             BuildingDBase.BEAMRow[] drBeams = drF.GetBEAMRows();
                             foreach (BuildingDBase.BEAMRow drBEAM in drBeams)
                             {
                                 WriteDXF_Beam(BlockName, DXF2, ref drARC, ref drLINEs, CurrBEAMLayerName, drBEAM);
                             }
                         }

                         if (Walls)
                         {
                             BuildingDBase.WALLRow[] drWALLs = drF.GetWALLRows();
                             foreach (BuildingDBase.WALLRow drWALL in drWALLs)
                             {
                                 WriteDXF_Wall(DXF2, false, "front", CurrWALLLayerName, BlockName, drWALL);
                             }
                         }
                         if (Slabs)
                         {

                             DataView dvSLAB = ProESTMDI.ME.dsbuildingDBase.SLAB.DefaultView;
                             // Only active rows of category SLAB on this floor are written. This
                             // filter also stays on the shared SLAB DefaultView.
                             dvSLAB.RowFilter = "FID='" + drF.ID + "' and Cat='SLAB' and ACT=true";
                             foreach (DataRowView SLAB in dvSLAB)
                             {
                                 BuildingDBase.SLABRow drSLAB = ProESTMDI.ME.dsbuildingDBase.SLAB.FindByID(Convert.ToInt32(SLAB["ID"]));
                                 BuildingDBase.SlabPitsRow drPT = null;
                                 // Each slab's pits are drawn through Draw3DRebarSlabs before the
                                 // slab itself is written.
                                 for (int t = 0; t < drSLAB.GetSlabPitsRows().Length; t++)
                                 {
                                     drPT = drSLAB.GetSlabPitsRows()[t];
                                     Draw3DRebarSlabs(drPT, true);
                                 }
                                 // drPL is passed by reference and ends up holding the outline row
                                 // of the last slab handled.
                                 WriteDXF_Slab(DXF2, ref drPL, drF, CurrSLABLayerName, SLAB);
                             }
                         }

                         if (StairCases)
                         {

                             BuildingDBase.StairCaseSLABRow[] drSSs = drF.GetStairCaseSLABRows();
                             foreach (BuildingDBase.StairCaseSLABRow drSS in drSSs)
                             {
                                 // Every staircase on the floor is selected by floor ID, so each
                                 // stair slab row of a floor receives the same staircase array.
                                 BuildingDBase.StairCaseRow[] drS = (BuildingDBase.StairCaseRow[])ProESTMDI.ME.dsbuildingDBase.StairCase.Select("FID='" + (drSS.FID) + "'");
                                 WriteDXF_Staircase(DXF2, CurrStairLayerName, drSS, drS);
                             }
                         }
                     }
                     // The file is written once, after every floor has been added.
                     DXF2.WriteDXF(FileName);
                 }
                 else
                 {
                     PEWizard.iMsgBox("No storeys found to extrudes on AutoCAD drawing editor.");
                 }
                 }
             }
             catch (Exception ex)
             {
                 PEWizard.wMsgBox(Program.Version + " finds it difficult to Write DXF." + Environment.NewLine + ex.Message);
             }
         }

         /// <summary>
         /// Forwards to StairCaseDesign with the BBS files folder (as returned by DirctoryChecking)
         /// and the DXF writer, so the staircase is drawn into the given layer.
         /// </summary>
         private static void WriteDXF_Staircase(ProESTPlus.AECDXFWriter aecDXF, string LayerNameStaircase, BuildingDBase.StairCaseSLABRow drSSRow, BuildingDBase.StairCaseRow[] drSRow)
         {
             StairCaseDesign(drSRow, drSSRow, ProESTMDI.DirctoryChecking(HTMLUtil.BBSFilesFolderPath), "AEC3DReBar_DXF_Staircases", aecDXF, LayerNameStaircase, false);
         }

         /// <summary>
         /// Builds a triangulated slab surface and writes it as a block named after the slab and
         /// floor, placed at the origin at full scale. Slabs on floor ID 1 and inactive slabs are
         /// skipped. Errors are shown as a message, and the caller moves on to the next slab.
         /// </summary>
         private static void WriteDXF_Slab(ProESTPlus.AECDXFWriter aecDXF, ref BuildingDBase.PLINERow drPL, BuildingDBase.FDRow drFD, string LayerNameSlabs, DataRowView dvSLAB)
         {
             BuildingDBase.SLABRow drSLAB = null;
             List<double[]> offsetXYs = new List<double[]>();
           
             List<double> XYZLevelOfOutVtx = new List<double>();
             List<List<double>> XYZLevelOfInnerVtxs = new List<List<double>>();
             double[] InsertVector = new double[] { 0f, 0f, 0f };
           
              try
             {
                 drSLAB = ProESTMDI.ME.dsbuildingDBase.SLAB.FindByID(Convert.ToInt32(dvSLAB["ID"]));
                 List<Point> _vertexCollection = new List<Point>();

                 if ( (drSLAB.ACT) && (drSLAB.FID!=1))
                 {
                     string str = drSLAB.PLINERow.Vtx;
                     string[] sArray = str.Split(new char[] { ';' }, StringSplitOptions.RemoveEmptyEntries);

                     List<double> oddVtx = new List<double>();
                     // Vertices are read as x,y pairs, and a trailing unpaired value is ignored.
                     // Each pair is added to the triangulation points at level LF and to the outer
                     // XYZ loop.
                     for(int i = 0 ; i < sArray.Length-1 ; i+=2)
                     {
                         _vertexCollection.Add(new Point(Convert.ToDouble(sArray[i]),
                                                         Convert.ToDouble(sArray[i + 1]),
                                                         drSLAB.LF, 
                                                         "Salb"));

                         oddVtx.Add(Convert.ToDouble(sArray[i]));
                         oddVtx.Add(Convert.ToDouble(sArray[i + 1]));

                         XYZLevelOfOutVtx.Add(Convert.ToDouble(sArray[i]));
                         XYZLevelOfOutVtx.Add(Convert.ToDouble(sArray[i + 1]));
                         XYZLevelOfOutVtx.Add(drSLAB.LF);
                     }

                     // The outer outline is offset by 0.100, and each opening below by -0.100.
                     // These offset rings are used later to pick the triangles to remove.
                     offsetXYs.Add(TerrainLib.MathFunctions.Offset2DPolyline(oddVtx.ToArray(), 0.100));

                     drPL = drSLAB.PLINERow;
                     // Openings are the polyline rows whose Self field holds this slab outline's
                     // ID.
                     BuildingDBase.PLINERow[] pl = (BuildingDBase.PLINERow[])ProESTMDI.ME.dsbuildingDBase.PLINE.Select("Self='" + drPL.ID + "'");
                     foreach (BuildingDBase.PLINERow row in pl)
                     {
                         oddVtx = new List<double>();
                         List<double> XYLevelOfInnerVtx = new List<double>();
                         BuildingDBase.PLINERow r = (BuildingDBase.PLINERow)row;

                         // The opening's own slab row on this floor decides whether it is cut
                         // out. On the Plinth floor, openings are never cut out.
                         BuildingDBase.SLABRow[] drPLSlabin = (BuildingDBase.SLABRow[])ProESTMDI.ME.dsbuildingDBase.SLAB.Select("PID='" + (r.ID) + "' AND FID='" + drFD.ID + "'");
                         if (drPLSlabin.Length > 0)
                         {
                             BuildingDBase.SLABRow drPLSlab = (BuildingDBase.SLABRow)drPLSlabin[0];

                             if ( (drPLSlab.ACT) && (drSLAB.FDRow.FN != "Plinth"))
                             {
                                 str = r.Vtx;
                                 sArray = str.Split(new char[] { ';' }, StringSplitOptions.RemoveEmptyEntries);

                                 for (int i = 0; i < sArray.Length - 1; i += 2)
                                 {
                                     _vertexCollection.Add(new Point(Convert.ToDouble(sArray[i]),
                                                                     Convert.ToDouble(sArray[i + 1]),
                                                                     drSLAB.LF, drPLSlab.Cat));

                                     oddVtx.Add(Convert.ToDouble(sArray[i]));
                                     oddVtx.Add(Convert.ToDouble(sArray[i + 1]));

                                     XYLevelOfInnerVtx.Add(Convert.ToDouble(sArray[i]));
                                     XYLevelOfInnerVtx.Add(Convert.ToDouble(sArray[i + 1]));
                                     XYLevelOfInnerVtx.Add(drSLAB.LF);
                                 }

                                 // Each cut-out opening adds its own XYZ loop, which becomes a
                                 // breakline and a loop passed to SlabDXF.
                                 XYZLevelOfInnerVtxs.Add(XYLevelOfInnerVtx);

                                 offsetXYs.Add(TerrainLib.MathFunctions.Offset2DPolyline(oddVtx.ToArray(), -0.100));
                             }
                         }
                     }


                     DelaunayTriangulation2d d2d = new DelaunayTriangulation2d();
                     List<Triangle> triCollection = new List<Triangle>();
                     // These TerrainLib settings are static, so they are set before triangulating
                     // and stay set for any later TerrainLib call.
                     TerrainLib.BL.ScanRadius = 100000;
                     TerrainLib.BL.DecimalPrecision = 6;
                     triCollection = d2d.Triangulate(_vertexCollection, "202019042007");

                     // Opening edges are forced in as breaklines, which can add points to
                     // _vertexCollection, and the set is then triangulated again.
                     if (XYZLevelOfInnerVtxs.Count > 0)
                     {
                         foreach (List<double> lst in XYZLevelOfInnerVtxs)
                         {
                             TerrainLib.BL.BreakLines(lst.ToArray(), ref triCollection, true, ref _vertexCollection);
                         }
                         triCollection = d2d.Triangulate(_vertexCollection, "202019042007");
                     }


                     if (offsetXYs.Count > 0)
                     {
                         foreach (double[] offsetpoints in offsetXYs)
                         {
                             List<int> triToDel = null;
                             // This BreakLines overload fills triToDel with indices of triangles
                             // to remove along the offset ring.
                             TerrainLib.BL.BreakLines(TerrainLib.MathFunctions.Convert2Dto3DCoordinates(offsetpoints, drSLAB.LF), triCollection, ref triToDel);

                             // Indices are removed from highest to lowest so each RemoveAt leaves
                             // the lower indices unchanged. For example, {3, 7, 5} is removed as
                             // 7, 5, 3.
                             triToDel.Sort();
                             triToDel.Reverse();

                             foreach (int t in triToDel)
                             {
                                 triCollection.RemoveAt(t);
                             }
                         }
                     }

                     System.GC.Collect();

                     // Block names join slab ID and floor ID, each padded to two digits. For
                     // example, slab 12 on floor 3 gives "S12_F03_Blk". A name already in the
                     // registry is not redefined, and the existing block is referenced instead.
                     string CurrLayerName = "S" + drSLAB.ID.ToString("#00") + "_F" + drFD.ID.ToString("#00") + "_Blk";
                     if (!ProESTPlus.AECDXFWriter.DXFBlocks.Contains(CurrLayerName))
                     {
                         ProESTPlus.AECDXFWriter.DXFBlocks.Add(CurrLayerName, "Slab_Box");
                         ProESTPlus.AECDXFWriter.BeginBlock(CurrLayerName);

                         // The outer loop is appended after the opening loops, so SlabDXF receives
                         // every loop with the outline last, together with the triangles and the
                         // LF to LT thickness.
                         XYZLevelOfInnerVtxs.Add(XYZLevelOfOutVtx);
                         aecDXF.SlabDXF(InsertVector, XYZLevelOfInnerVtxs, triCollection, drSLAB.LF, drSLAB.LT);
                         ProESTPlus.AECDXFWriter.EndBlock();
                     }

                     ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(CurrLayerName, InsertVector, 0, 1.000, 1.000, 1.000, LayerNameSlabs);
                 }
             }
             catch
             {
                 PEWizard.wMsgBox(Program.Version + " finds it difficult to extrude Slab." + Environment.NewLine + "1.Reasons may be either automation error in AutoCAD." + Environment.NewLine + "2.the extrusion angle is too acute." + Environment.NewLine + "3.The data input may be invalid or beyond limits of scale.");
             }
         }


    }
}
