/*
 * Menu handlers of the main MDI window that draw the building model in AutoCAD, write report and
 * rebar files, and open specification dialogs, plus a test of whether a beam line lies within a
 * slab outline. Most drawing handlers follow one order: LoadAutoCAD attaches Program.objACAD,
 * SetONScreenWindow may fill Program.TopLeftPoint and BottomRightPoint, Top_View sets the view,
 * and then rows of ME.dsbuildingDBase are passed one at a time to AutoCADUtil. The rows come from
 * the current floor or from all storeys. State is shared through static members: Program.objACAD,
 * Program.CurrentFloor, the ME datasets, SavePath and the terrain library's BL fields. Most
 * handlers catch every exception and only trace it, so a failure can leave a drawing partly done
 * with no message to the user.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.ComponentModel;
using System.Diagnostics;
using System.Data;
using System.Reflection;
using System.Linq;
using System.Windows.Forms;
using static GARDENIA.UnitSystems;
using RCDesigner;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using ProESTPlus;
using System.Resources;
using ColorIndex;
using AEC.DelaunayTriangulator;
using Microsoft.VisualBasic;
using System.Collections.Concurrent;
using TerrainLib;

namespace MelnoNix
{
    public partial class ProESTMDI : Form
    {
        /// <summary>
        /// Draws, as 3D architectural columns, the active columns of the current floor whose name
        /// contains the filter text.
        /// </summary>
        private void architecturalColumnsToolStripMenuItem2_Click(object sender, EventArgs e)
        {
            try
            {
                // Load AutoCAD Instance
                LoadAutoCAD();

                String ColName = "Architectural Columns";

                // FindByID returns null when Program.CurrentFloor names no storey. GetCOLRows then
                // throws on the null row, the catch below traces it, and nothing is drawn.
                BuildingDBase.FDRow FDR = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));

                AutoCADUtil.Top_View(ref Program.objACAD);

                foreach (BuildingDBase.COLRow CLR in FDR.GetCOLRows())
                {
                    // index is set to 0 inside the loop, so every column drawn gets 0.
                    int index = 0;
                    if (CLR.ACT)
                    {
                        // Contains is a case-sensitive substring test: "Architectural Columns 2"
                        // matches, but "architectural columns" does not.
                        if (CLR.CN.Contains(ColName))
                            AutoCADUtil.ThreeDArchColumns(ref Program.objACAD, FDR, CLR, index);
                    }
                }
            }
            catch (Exception ex)
            {
                // The exception is traced with its message, the method name and the time, and is
                // not rethrown, so the user is not told.
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }

        }

        /// <summary>
        /// Same steps as the architectural handler, but the matching columns are drawn by
        /// ThreeDTaperColumns.
        /// </summary>
        private void generalColumnsToolStripMenuItem1_Click(object sender, EventArgs e)
        {
            try
            {
                // Load AutoCAD Instance
                LoadAutoCAD();

                String ColName = "General Columns";

                BuildingDBase.FDRow FDR = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));

                AutoCADUtil.Top_View(ref Program.objACAD);

                foreach (BuildingDBase.COLRow CLR in FDR.GetCOLRows())
                {
                    int index = 0;
                    if (CLR.ACT)
                    {
                        if (CLR.CN.Contains(ColName))
                            AutoCADUtil.ThreeDTaperColumns(ref Program.objACAD, FDR, CLR, index);
                    }
                }
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        /// <summary>
        /// Same steps again, for columns whose name contains "Slanted Columns", drawn by
        /// ThreeDSlantedColumns.
        /// </summary>
        private void slantedColumnsToolStripMenuItem1_Click(object sender, EventArgs e)
        {
            try
            {
                // Load AutoCAD Instance
                LoadAutoCAD();

                String ColName = "Slanted Columns";

                BuildingDBase.FDRow FDR = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                AutoCADUtil.Top_View(ref Program.objACAD);
                foreach (BuildingDBase.COLRow CLR in FDR.GetCOLRows())
                {
                    int index = 0;
                    if (CLR.ACT)
                    {
                        if (CLR.CN.Contains(ColName))
                            AutoCADUtil.ThreeDSlantedColumns(ref Program.objACAD, FDR, CLR, index);
                    }

                }
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        /// <summary>
        /// Draws each active special row of category "Helical" as a 3D staircase, using the riser
        /// height and tread width from the first options row.
        /// </summary>
        private void helicalToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                // Load AutoCAD Instance
                LoadAutoCAD();

                // Options[0] throws when the options table has no rows, and the handler stops
                // before anything is drawn.
                PEDefaults.OptionsRow OptionsRow = ME.dsDefaults.Options[0];

                // Fills Program.TopLeftPoint and BottomRightPoint by reference, with the
                // isSetOnScreenWinPoints flag passed the same way. The TopLeftPoint it leaves is
                // the point DrawStair3D receives.
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);

                AutoCADUtil.Top_View(ref Program.objACAD);

                foreach (BuildingDBase.SpecialRow SR in ME.dsbuildingDBase.Special.Rows)
                {
                    if (SR.ACT)
                    {
                        if (SR.Cat == "Helical")
                            AutoCADUtil.DrawStair3D(ref Program.objACAD, SR, Program.TopLeftPoint, OptionsRow.StdRaiserHt, OptionsRow.TreadWidth);
                        // This message sits inside the ACT check, not the Cat check, so it appears
                        // once for each active special row of any category.
                        PEWizard.iMsgBox(Program.Version + " extrudes helical staircase on AutoCAD drawing editor for all storeys.");
                    }
                }
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        /// <summary>
        /// Extrudes only roof rows whose RN is exactly "Add Roof", whether active or not. A message
        /// appears for each roof drawn, and a different message appears when the table has no rows.
        /// </summary>
        private void addRoofToolStripMenuItem_Click_1(object sender, EventArgs e)
        {
            try
            {
                // Load AutoCAD Instance
                LoadAutoCAD();
                // An empty roof table is the only case that gets the "no data" message. A table
                // holding no "Add Roof" row draws nothing and shows nothing.
                if (ME.dsbuildingDBase.RoofVally.Rows.Count > 0)
                {
                    foreach (BuildingDBase.RoofVallyRow RV in ME.dsbuildingDBase.RoofVally.Rows)
                    {
                        if (RV.RN == "Add Roof")
                        {
                            AutoCADUtil.ThreeDRoof(ref Program.objACAD, RV);
                            PEWizard.iMsgBox(Program.Version + " extrudes all roofs on AutoCAD drawing editor.");
                        }
                    }
                }
                else
                {
                    PEWizard.iMsgBox("No Roof data found to extrudes Roofs on AutoCAD drawing editor.");
                }
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        /// <summary>
        /// Unlike the handler above, this draws every active roof row whatever its name, on its own
        /// red layer, and shows one message after the loop. An empty table shows nothing.
        /// </summary>
        private void roofToolStripMenuItem1_Click(object sender, EventArgs e)
        {
            try
            {
                // Load AutoCAD Instance
                LoadAutoCAD();

                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);

                AutoCADUtil.Top_View(ref Program.objACAD);

                if (ME.dsbuildingDBase.RoofVally.Rows.Count > 0)
                {
                    AutoCADUtil.ManagerLayer(ref Program.objACAD, "3DRoof", AcColor.acRed, Program.TopLeftPoint, Program.BottomRightPoint);
                    // The layer looked up here has "AEC_" before the "3DRoof" given to
                    // ManagerLayer. Layers.Item fails when no layer has that name, and then no
                    // roof is drawn.
                    Program.objACAD.ActiveDocument.ActiveLayer = Program.objACAD.ActiveDocument.Layers.Item("AEC_3DRoof");

                    foreach (BuildingDBase.RoofVallyRow RVR in ME.dsbuildingDBase.RoofVally.Rows)
                    {
                        if (RVR.ACT)
                        {
                            AutoCADUtil.ThreeDRoof(ref Program.objACAD, RVR);
                        }
                    }
                    PEWizard.iMsgBox(Program.Version + " extrudes all Roofs on AutoCAD drawing editor.");
                }
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        /// <summary>
        /// Draws column capitals for every storey in the table, not just the current floor.
        /// </summary>
        private void tsColCap3D_Click(object sender, EventArgs e)
        {
            try
            {
                // Load AutoCAD Instance
                LoadAutoCAD();

                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);

                AutoCADUtil.Top_View(ref Program.objACAD);

                if (ME.dsbuildingDBase.FD.Rows.Count > 0)
                {
                    foreach (BuildingDBase.FDRow FDR in ME.dsbuildingDBase.FD.Rows)
                    {
                        // Draw3DCaps receives the storey ID, not the row itself.
                        AutoCADUtil.Draw3DCaps(ref Program.objACAD, FDR.ID);
                    }
                    BuildingDBase.FDRow FDR1 = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                    PEWizard.iMsgBox(Program.Version + " extrudes all column capitals on AutoCAD drawing editor for all storey.");
                }
                else
                {
                    PEWizard.iMsgBox("No storeys found to extrudes column capitals on AutoCAD drawing editor.");
                }

            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }


        private void tutorialsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                // The folder part keeps its trailing backslash: a path ending "\Bin\App.exe"
                // becomes "...\Bin\", and the help file name is added to it.
                Process.Start(Application.ExecutablePath.Substring(0, Application.ExecutablePath.LastIndexOf("\\") + 1) + "ProEST.chm");
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        private void feedbackToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                Feedback frmfeedback = new Feedback();
                // The dialog result is not acted on, so any work happens inside the Feedback
                // dialog itself.
                if (frmfeedback.ShowDialog(this) == DialogResult.OK)
                {
                }
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        private void refLinesToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                ReferenceNames RefNames = new ReferenceNames();
                RefNames.ShowDialog();
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        private void dEnableToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {

                // Checked restores the layers through EnableLayers, and unchecked calls Disable3D.
                // There is no LoadAutoCAD call here, so Program.objACAD must already be set.
                if (dEnableToolStripMenuItem.Checked == true)
                {
                    
                    AutoCADUtil.EnableLayers(ref Program.objACAD);
                }
                else
                {
                    AutoCADUtil.Disable3D(ref Program.objACAD);
                }
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        /// <summary>
        /// With no try block here, an exception from this dialog is not traced but goes to the
        /// WinForms thread exception handling.
        /// </summary>
        private void foundationLevelManagerToolStripMenuItem_Click(object sender, EventArgs e)
        {
            FoundationLevelManager FLM = new FoundationLevelManager();
            FLM.ShowDialog();
        }

        private void cToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                Task_Abstract_Settings abstract_settings = new Task_Abstract_Settings();
                abstract_settings.ShowDialog();
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        /// <summary>
        /// Exports the dataset from Report.WebReport as XML, into the project folder when a project
        /// path is known, or else to a file the user picks.
        /// </summary>
        private void cPWDToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                // With a project open, this export writes Proman.xml into the project's folder
                // and overwrites it without asking.
                if (SavePath != string.Empty)
                {
                    // Cuts SavePath after its last slash or backslash: "Jobs/House.dat" gives
                    // "Jobs/".
                    String folder = SavePath.Substring(0, SavePath.LastIndexOfAny(new char[] { '\\', '/' }) + 1);
                    Report objReport = new Report();
                    DataSet ds = objReport.WebReport();
                    if (ds != null)
                        ds.WriteXml(folder + "Proman.xml");
                }
                else
                {
                    SaveFileDialog sfd = new SaveFileDialog();

                    if (sfd.ShowDialog(this) == DialogResult.OK)
                    {

                        Report objReport = new Report();
                        DataSet ds = objReport.WebReport();
                        // ".xml" is always appended to the chosen name: "Bill" gives "Bill.xml",
                        // and "Bill.xml" gives "Bill.xml.xml".
                        ds.WriteXml(sfd.FileName + ".xml");
                    }
                }
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        /// <summary>
        /// Adds a staircase for the current floor. LoadAutoCAD is not called, so this relies on an
        /// instance attached earlier.
        /// </summary>
        private void addStaircaseToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                BuildingDBase.FDRow FDR = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                AutoCADUtil.AddStairCase(ref Program.objACAD, FDR);
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }                        
        }


        private void contractorDetailsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                ContractorDetails ctrdet = new ContractorDetails();
                ctrdet.ShowDialog();
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        /// <summary>
        /// Writes the WebReport dataset as a bill. The chosen name becomes a folder, and the XML
        /// file inside it takes the folder's name.
        /// </summary>
        private void billingToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                SaveFileDialog sfd = new SaveFileDialog();
                if (sfd.ShowDialog(this) == DialogResult.OK)
                {
                    // For a chosen name of "Bills\Job1", the directory "Bills\Job1" is created if
                    // it is missing.
                    DirectoryInfo dirlaj = new DirectoryInfo(sfd.FileName);

                    if (dirlaj.Exists == false)
                    {
                        dirlaj.Create();
                    }

                    // FileNamee is the text after the last separator: "Bills\Job1" gives "Job1".
                    string FileNamee = sfd.FileName.Substring(sfd.FileName.LastIndexOfAny(new char[] { '\\', '/' }) + 1, sfd.FileName.Length - sfd.FileName.LastIndexOfAny(new char[] { '\\', '/' }) - 1);
                    // The trailing backslash makes the folder the prefix, so the bill path becomes
                    // "Bills\Job1\Job1.xml".
                    sfd.FileName = sfd.FileName + @"\";
                    // The bill's own path: the project's SavePath stays as it is.
                    string BillPath = sfd.FileName + FileNamee + @".xml";

                    FileInfo fiOpen = new FileInfo(BillPath);
                    if (fiOpen.Exists == true)
                    {
                        // The user is asked only when the file already exists. Answering No
                        // returns without writing, and any other answer overwrites the file.
                        if (PEWizard.cMsgBox("File name already exists. Do you want to replace it?") == DialogResult.No)
                        {
                            return;
                        }
                    }
                    Report objReport = new Report();
                    DataSet ds = objReport.WebReport();
                    ds.WriteXml(BillPath);
                }
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        private void form1ToolStripMenuItem_Click(object sender, EventArgs e)
        {
            StairCase SC = new StairCase();
            // Shown modeless with Show, so the main window stays usable while the staircase form
            // is open.
            SC.Show();
        }

        private void addRailingToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Uses the window points as some earlier handler left them, since neither LoadAutoCAD
            // nor SetONScreenWindow is called here.
            AutoCADUtil.RailingPath(ref Program.objACAD, Program.TopLeftPoint, Program.BottomRightPoint);
        }

        private void railingToolStripMenuItem_Click(object sender, EventArgs e)
        {
            LoadAutoCAD();
            AutoCADUtil.AddBlockToPath(ref Program.objACAD);
        }

        private void addStailcaseRailingToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                // The posts' profiles are drawn first and built into the "Railing" block the flights take.
                AutoCADUtil.RailingPost(ref Program.objACAD);
                // Receives the railing volume through the out parameter.
                double VolRailing;
                AutoCADUtil.Railing3D(ref Program.objACAD, "", out VolRailing);
                // Runs last, after the "Railing" block has been built by the two calls above.
                AutoCADUtil.RailingStaircase(ref Program.objACAD);
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        private void addSlabRailingToolStripMenuItem_Click(object sender, EventArgs e)
        {
            LoadAutoCAD();
            // Draws slab railings within the stored window points, after attaching AutoCAD.
            AutoCADUtil.SlabRailing(ref Program.objACAD, Program.TopLeftPoint, Program.BottomRightPoint);
        }

        private void addParapetWallToolStripMenuItem_Click(object sender, EventArgs e)
        {
            LoadAutoCAD();
            // Adds parapet walls to the drawing. Perepate3D in the next handler builds their 3D
            // model.
            AutoCADUtil.AddPerapateWall(ref Program.objACAD);
        }

        private void tsm3DModelParapetWalls_Click(object sender, EventArgs e)
        {
            try
            {
                LoadAutoCAD();
                AutoCADUtil.Perepate3D(ref Program.objACAD);
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        private void tsmMembersAddOpening_Click(object sender, EventArgs e)
        {
            // Refreshes the window points first, so OpeningType receives the current ones and not
            // the ones a previous handler left.
            AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
            AutoCADUtil.OpeningType(ref Program.objACAD, Program.TopLeftPoint, Program.BottomRightPoint);
        }

        private void updateNowToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                AECBuildingsUpdate AECU = new AECBuildingsUpdate();
                AECU.ShowDialog();
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        private void bgTerrian_DoWork(object sender, DoWorkEventArgs e)
        {
            // Runs on the background worker's thread and only hands the AutoCAD object to the
            // terrain library.
            TerrainLib.BL.objACAD = Program.objACAD;
        }

        /// <summary>
        /// Collects one foundation boundary per excavation row, with its polyline handle, LF, Cut
        /// and area, and then runs the terrain library's footing excavation.
        /// </summary>
        private void footingExcavationToolStripMenuItem_Click(object sender, EventArgs e)
        {
            LoadAutoCAD();
            TerrainLib.BL.objACAD = Program.objACAD;

            BuildingDBase.PLINERow PLINERowTemp = null;
            AcadLWPolyline PolylinePT = null;
            PEDefaults.OptionsRow OR = (PEDefaults.OptionsRow)ME.dsDefaults.Options.Rows[0];

            // Clearing first means a repeated run starts from this call's rows only, without
            // duplicates from an earlier run.
            TerrainLib.BL.dsTerrainData.FoundationBoundary.Rows.Clear();

            foreach (BuildingDBase.ExcavationRow dr in ME.dsbuildingDBase.Excavation.Rows)
            {
                try
                {
                    // HandleToObject throws when the stored handle no longer names an object in
                    // the drawing, for example after the polyline was erased. The catch then
                    // rebuilds the polyline.
                    PolylinePT = (AcadLWPolyline)TerrainLib.BL.objACAD.ActiveDocument.HandleToObject(dr.PLINERow.H);
                }
                catch
                {
                    PLINERowTemp = dr.PLINERow;
                    // The polyline is rebuilt unclosed from the row's stored vertices, with both
                    // offsets at 0. The new polyline's handle, not the stale one, is what gets
                    // recorded below.
                    PolylinePT = AutoCADUtil.ConvertPLineRowToAcadLWPolylineUnclosed(ref Program.objACAD, ref PLINERowTemp, 0, 0);
                }
                // The area recorded is taken from the AutoCAD polyline, not from the row.
                TerrainLib.BL.dsTerrainData.FoundationBoundary.AddFoundationBoundaryRow(dr.CN, PolylinePT.Handle, 0, 0, dr.LF, dr.Cut, 0.0, PolylinePT.Area);
            }
            TerrainLib.BL.FoundationsSurface = TerrainLib.BL.GetAcadAcCmColor(250, 200, 12);
            // No try block surrounds this handler, so a cast failure or a missing options row goes
            // to WinForms' own exception handling.
            TerrainLib.BL.FootingExcavation(this.bgFootings);
        }

        private void publishToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                // Reports open only when UserLoginCk is set. Otherwise a warning built from
                // msgDongle is shown.
                if (UserLoginCk == true)
                {
                    // CurrentReport is set before the Reports form is created, so it is already in
                    // place while the form is being built.
                    CurrentReport = "MelnoNix.VolumeBasedItems.rdlc";
                    Reports rptForm = new Reports(false);
                    rptForm.Show();
                }
                else
                {
                    PEWizard.wMsgBox(msgDongle.ToString());
                }
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        /// <summary>
        /// Draws every active column of the current floor whose name contains one of the three kind
        /// names.
        /// </summary>
        private void allColumnsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                // Load AutoCAD Instance
                LoadAutoCAD();

                BuildingDBase.FDRow FDR = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                AutoCADUtil.Top_View(ref Program.objACAD);

                // The three column kinds above together, each by the name filter its own item uses.
                foreach (BuildingDBase.COLRow CLR in FDR.GetCOLRows())
                {
                    // index is 0 for every column, as in the single-kind handlers.
                    int index = 0;
                    if (CLR.ACT)
                    {
                        // The else-if chain draws a column only once. A name containing two kind
                        // names uses the first match, in the order architectural, general,
                        // slanted.
                        if (CLR.CN.Contains("Architectural Columns"))
                            AutoCADUtil.ThreeDArchColumns(ref Program.objACAD, FDR, CLR, index);
                        else if (CLR.CN.Contains("General Columns"))
                            AutoCADUtil.ThreeDTaperColumns(ref Program.objACAD, FDR, CLR, index);
                        else if (CLR.CN.Contains("Slanted Columns"))
                            AutoCADUtil.ThreeDSlantedColumns(ref Program.objACAD, FDR, CLR, index);
                    }
                }
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        private void dXFToolStripMenuItem_Click(object sender, EventArgs e)
        {
        }

        private void allToolStripMenuItem1_Click(object sender, EventArgs e)
        {
            try
            {
                // The 3D rebar model of all members is written beside the BBS files, in the
                // project's "BBS Files" folder.
                SaveFolderPath = SavePath.Substring(0, SavePath.LastIndexOfAny(new char[] { '\\', '/' }) + 1);
                // When SavePath contains no separator, LastIndexOfAny gives -1, the folder part is
                // empty, and the path becomes the relative "BBS Files\". The result is stored in
                // the static HTMLUtil.BBSFilesFolderPath, so later reads of that field see this
                // folder.
                HTMLUtil.BBSFilesFolderPath = DirctoryChecking(SaveFolderPath + "BBS Files\\");
                string FileName = HTMLUtil.BBSFilesFolderPath + "AEC3DReBar_DXF_All.dxf";
                // An existing file of this name is written without asking.
                AutoCADUtil.WriteReBarDXFFile(FileName);
                PEWizard.iMsgBox("DXF file written to " + FileName);
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        /// <summary>
        /// Returns true only when points just inside both ends of the line lie within the slab's
        /// outline or on one of its edges. A parse or geometry exception is traced and yields
        /// false.
        /// </summary>
        private static bool CheckLineInSlabBoundary(BuildingDBase.LINERow Line, BuildingDBase.SLABRow SBRow)
        {
            bool CheckStSlabBoundary = false;
            bool CheckEndSlabBoundary = false;

            try
            {
                List<double> Vt = new List<double>();

                foreach (string Pts in SBRow.PLINERow.Vtx.Split(new char[] { ';' }, StringSplitOptions.RemoveEmptyEntries))
                {
                    Vt.Add(Convert.ToDouble(Pts));
                }
                // Each edge k joins vertex k to vertex k+1, and the modulo closes the outline.
                // With 8 values, k=3 joins (Vt[6],Vt[7]) back to (Vt[0],Vt[1]).
                double[] Pt;
                // A point on the outline counts as inside on every edge: a beam on the slab's
                // edge supports it.
                Func<double[], bool> InSlab = P => TerrainLib.MathFunctions.PointInsidePolygon(Vt.ToArray(), P, false)
                    || Enumerable.Range(0, Vt.Count / 2).Any(k => TerrainLib.MathFunctions.IsPointLiesOnLine(new double[] { Vt[2 * k], Vt[2 * k + 1] }, new double[] { Vt[(2 * k + 2) % Vt.Count], Vt[(2 * k + 3) % Vt.Count] }, P, false));

                // The test points move 0.05 inward from each end along D1. For a line from (0,0)
                // to (10,0) with D1 = 0, they are (0.05,0) and (9.95,0). This relies on D1 being
                // the start-to-end angle in radians.
                Pt = new double[2] { Line.SX + Math.Cos(Line.D1) * 0.05, Line.SY + Math.Sin(Line.D1) * 0.05 };
                CheckStSlabBoundary = InSlab(Pt);

                Pt = new double[2] { Line.EX - Math.Cos(Line.D1) * 0.05, Line.EY - Math.Sin(Line.D1) * 0.05 };
                CheckEndSlabBoundary = InSlab(Pt);

                // Both ends must pass. A line with one end beyond the outline returns false.
                if (CheckStSlabBoundary && CheckEndSlabBoundary )
                {
                    return true;
                }

            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
            return false;
        }

        private void tsmSpecificationsBarShapes_Click(object sender, EventArgs e)
        {
            // AcceptChanges marks every row of the rebar options as unchanged before the dialog
            // opens, so a later RejectChanges undoes only edits made after this point.
            ME.dsReBarOptions.AcceptChanges();
            BarShapes BRS = new BarShapes();
            BRS.ShowDialog();
        }

        private void tsmSpecificationsSpecifications_Click(object sender, EventArgs e)
        {
            ShowReBarSpecs();
        }
        /// <summary>
        /// These static overloads ignore the component argument and open the same dialogs as the
        /// parameterless forms, without needing a form instance.
        /// </summary>
        protected internal static void ShowReBarSpecs(Component component)
        {
            ShowReBarSpecs();
        }
        protected internal static void ShowReBarDefaults(Component component)
        {
            ShowReBarDefaults();
        }
        /// <summary>
        /// Rebar specifications: the general specifications dialog, as Specifications > General.
        /// </summary>
        protected internal static void ShowReBarSpecs()
        {
            // Shown modally: the call returns only after the dialog closes.
            RebarGeneralSpecs RGP = new RebarGeneralSpecs();
            RGP.ShowDialog();
        }
        /// <summary>
        /// Rebar defaults: the Defaults, FootingDefaults and SlabDefaults tables that the
        /// detailing starts from, saved to PERDefaults.dat as the specification dialogs do.
        /// </summary>
        protected internal static void ShowReBarDefaults()
        {
            RebarSpecsDialog RDD = new RebarSpecsDialog();
            RDD.Text = "Rebar Defaults";
            // Each AddTable shows one of the tables under the caption given, in the order added
            // here.
            RDD.AddTable(ME.dsReBarOptions.Defaults, "Defaults");
            RDD.AddTable(ME.dsReBarOptions.FootingDefaults, "Footing Defaults");
            RDD.AddTable(ME.dsReBarOptions.SlabDefaults, "Slab Defaults");
            RDD.ShowDialog();
        }

        private void tsmSpecificationsDefaults_Click(object sender, EventArgs e)
        {
            // Opens the same dialog that ShowReBarDefaults(Component) opens.
            ShowReBarDefaults();
        }
    }
}
