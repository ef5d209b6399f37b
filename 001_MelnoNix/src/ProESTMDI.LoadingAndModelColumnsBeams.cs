/*
 * Extends the main MDI form with the code that fills empty lookup tables, starts AutoCAD on a
 * background worker, opens the first project after form load, closes a project, and runs the menu
 * commands that extrude building elements in AutoCAD. bgACADLoad_DoWork opens the drawing and
 * publishes the instance in Program.objACAD. bgACADLoad_RunWorkerCompleted then reads that field
 * to either enable the building form or offer a retry. The drawing handlers share Program.objACAD,
 * Program.CurrentFloor, Program.TopLeftPoint and ME.dsbuildingDBase, and each calls LoadAutoCAD
 * before any AutoCADUtil call. Almost every method catches its own exceptions and sends them to
 * ErrorSystem.TraceService instead of letting them reach the caller.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.IO;
using System.Web.Services;
using System.Web.Services.Protocols;
using System.Reflection;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;

namespace MelnoNix
{
    public partial class ProESTMDI : Form
    {
        /// <summary>
        /// Each lookup table is checked on its own and filled only when it has no rows, so calling
        /// this again never duplicates rows and a partly filled dataset gets only its empty tables
        /// seeded.
        /// </summary>
        protected internal static void LoadReBarTypesData()
        {
            try
            {
                // The single flag is reused for each table's emptiness test in turn.
                var flag = ME.dsbuildingDBase.ColBarTypes.Rows.Count == 0;
                if (flag)
                {
                    // The keys are passed explicitly, so the seeded IDs are fixed values (1, 2,
                    // ...) rather than ones the table generates.
                    ME.dsbuildingDBase.ColBarTypes.AddColBarTypesRow(1, "Straight");
                    ME.dsbuildingDBase.ColBarTypes.AddColBarTypesRow(2, "L-Bar");
                }
                flag = ME.dsbuildingDBase.ColBarPositions.Rows.Count == 0;
                if (flag)
                {
                    ME.dsbuildingDBase.ColBarPositions.AddColBarPositionsRow(1, "Equal Distn");
                    ME.dsbuildingDBase.ColBarPositions.AddColBarPositionsRow(2, "Shorter-Edge");
                }
                flag = ME.dsbuildingDBase.TieType.Rows.Count == 0;
                if (flag)
                {
                    ME.dsbuildingDBase.TieType.AddTieTypeRow(1, "Single");
                    ME.dsbuildingDBase.TieType.AddTieTypeRow(2, "Helical");
                    ME.dsbuildingDBase.TieType.AddTieTypeRow(3, "Double");
                    ME.dsbuildingDBase.TieType.AddTieTypeRow(4, "Link");
                    ME.dsbuildingDBase.TieType.AddTieTypeRow(5, "Diamond");
                    ME.dsbuildingDBase.TieType.AddTieTypeRow(6, "Circular");
                    ME.dsbuildingDBase.TieType.AddTieTypeRow(7, "Master");
                }

                flag = ME.dsbuildingDBase.TieHookType.Rows.Count == 0;
                if (flag)
                {
                    ME.dsbuildingDBase.TieHookType.AddTieHookTypeRow(1, "90D");
                    ME.dsbuildingDBase.TieHookType.AddTieHookTypeRow(2, "135D");
                    ME.dsbuildingDBase.TieHookType.AddTieHookTypeRow(3, "180D");
                }
                flag = ME.dsbuildingDBase.BarMark.Rows.Count == 0;
                if (flag)
                {
                    // 36 rows are added: four diameters (8, 10, 12, 16), each with nine spacings
                    // from 100 to 500 in steps of 50. The text is built as "#diameter@spacing", so
                    // (12, 250) gives "#12@250".
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(8, 100, "#8@100");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(8, 150, "#8@150");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(8, 200, "#8@200");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(8, 250, "#8@250");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(8, 300, "#8@300");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(8, 350, "#8@350");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(8, 400, "#8@400");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(8, 450, "#8@450");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(8, 500, "#8@500");

                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(10, 100, "#10@100");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(10, 150, "#10@150");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(10, 200, "#10@200");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(10, 250, "#10@250");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(10, 300, "#10@300");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(10, 350, "#10@350");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(10, 400, "#10@400");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(10, 450, "#10@450");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(10, 500, "#10@500");

                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(12, 100, "#12@100");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(12, 150, "#12@150");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(12, 200, "#12@200");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(12, 250, "#12@250");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(12, 300, "#12@300");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(12, 350, "#12@350");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(12, 400, "#12@400");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(12, 450, "#12@450");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(12, 500, "#12@500");

                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(16, 100, "#16@100");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(16, 150, "#16@150");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(16, 200, "#16@200");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(16, 250, "#16@250");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(16, 300, "#16@300");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(16, 350, "#16@350");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(16, 400, "#16@400");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(16, 450, "#16@450");
                    ME.dsbuildingDBase.BarMark.AddBarMarkRow(16, 500, "#16@500");


                }
                // The riser height that the 3D staircases and the quantities read (DT.RZR) is the
                // options' standard riser height.
                if (ME.dsbuildingDBase.DT.Rows.Count == 0)
                {
                    // DT receives exactly one row when empty. If ME.dsDefaults.Options has no
                    // rows, Options[0] throws, the catch logs it, and AcceptChanges below is
                    // skipped.
                    BuildingDBase.DTRow dt = ME.dsbuildingDBase.DT.NewDTRow();
                    dt.RZR = ME.dsDefaults.Options[0].StdRaiserHt;
                    ME.dsbuildingDBase.DT.AddDTRow(dt);
                }
                // AcceptChanges marks the seeded rows, and any other pending edits in the dataset,
                // as unchanged. As a result, HasChanges in CloseProject does not treat seeding as
                // unsaved work.
                ME.dsbuildingDBase.AcceptChanges();

            }
            catch (Exception ex)
            {
                // The exception is only logged, so callers never see a seeding failure.
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : "
                      + System.Reflection.MethodBase.GetCurrentMethod().Name + ", Time : " + System.DateTime.Now);
            }

        }


        #region Background worker events

        /// <summary>
        /// Runs on the worker thread and starts a new AutoCAD instance with the drawing whose path
        /// arrives as the worker argument. Program.objACAD is set only after Open succeeds, so a
        /// failed open leaves that field as it was.
        /// </summary>
        private void bgACADLoad_DoWork(object sender, DoWorkEventArgs e)
        {
            AcadApplication objACADTemp = null;
            try
            {
                GC.Collect();
                // The path is copied to Result before anything can throw.
                // bgACADLoad_RunWorkerCompleted can then reuse it for a retry even when opening
                // failed.
                e.Result = e.Argument;
                objACADTemp = new AcadApplication();
                objACADTemp.Documents.Open(e.Argument.ToString(), false, Type.Missing);
                Program.objACAD = objACADTemp;


                // Clears isSetOnScreenWinPoints, which SetONScreenWindow takes by ref together
                // with the corner points, so the flag starts false for the new instance.
                Program.objACAD.Visible = true;
                Program.objACAD.WindowState = AcWindowState.acMax;
                Program.isSetOnScreenWinPoints = false;

            }

            catch (Exception ex)
            {
                // Only this specific open failure, matched by message text, gets a message box.
                // Every other failure is only logged below.
                if (ex.Message.Contains("is not a valid drawing file"))
                {
                    PEWizard.iMsgBox("AutoCAD Plan is drawn in another version so cannot open.");
                }
                // Quits the half-started instance only when it was not published to
                // Program.objACAD, so no stray AutoCAD is left running. If the failure happened
                // after publication (for example while setting Visible), the instance is kept.
                // Errors from Quit itself are ignored.
                if (objACADTemp != null && !ReferenceEquals(objACADTemp, Program.objACAD))
                {
                    try
                    {
                        objACADTemp.Quit();
                    }
                    catch { }
                }
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : "
                        + System.Reflection.MethodBase.GetCurrentMethod().Name + ", Time : " + System.DateTime.Now);

            }
        }

        /// <summary>
        /// Runs after the form-load worker and picks what to show first: a project named on the
        /// command line, a project named in Path_Name, or the start-up form when neither exists.
        /// </summary>
        private void bgFormLoad_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            try
            {

                string[] args = System.Environment.GetCommandLineArgs();
                // args[0] is the program itself, so args[1] is the first real argument. Menus are
                // set to Start mode only when no argument was given.
                if (args.Length > 1)
                {
                    //File name on which double click is made, was passed as the argument here. So load this file..
                    SavePath = args[1];
                    OpenFile(SavePath);
                }
                else
                {
                    EnableMenuItems(MenuMode.Start);
                }
                // Path_Name is tested independently of the command line, so when both are set the
                // Path_Name project is opened after the command-line one.
                if (Path_Name.Trim() != "")
                {
                    SavePath = Path_Name;
                    OpenFile(SavePath);
                }
                else if (SavePath == "")
                {
                    // The start-up form is created once and then reused; it is shown only when no
                    // Path_Name is set and no project was opened from the command line.
                    if (objStartUp == null)
                    {
                        objStartUp = new StartUp();
                    }

                    // MdiParent is assigned each time, so a reused form is parented to this window
                    // again before it is shown.
                    objStartUp.MdiParent = this;
                    objStartUp.Show();
                }
            }


            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : "
                        + System.Reflection.MethodBase.GetCurrentMethod().Name + ", Time : " + System.DateTime.Now);
            }
        }

        /// <summary>
        /// Completes the AutoCAD start. A non-null Program.objACAD counts as success, and the
        /// instance is then passed on to TerrainLib.BL.objACAD as well.
        /// </summary>
        private void bgACADLoad_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            try
            {
                if (Program.objACAD != null)
                {
                    // frmBuilding takes precedence over frmStdBuilding. If both are null, the else
                    // branch throws, the catch logs it, and the status label and menus below stay
                    // unchanged.
                    if (frmBuilding != null)
                    {
                        frmBuilding.Enabled = true;
                    }
                    else
                    {
                        frmStdBuilding.Enabled = true;
                    }

                    ME.toolStripStatusLabel.Text = "Ready";
                    ME.toolStripProgressBar.Visible = false;
                    EnableMenuItems(MenuMode.New);
                    TerrainLib.BL.objACAD = Program.objACAD;
                }
                else
                {
                    // Reached when no instance was published, whether the open failed or AutoCAD
                    // could not start.
                    if (PEWizard.ariMsgBox("System resources are not sufficient to open AutoCAD." + Environment.NewLine
                        + "Suggest close some of your opened applications and retry or restart your system to fix the problem.")
                            == DialogResult.Retry)
                    {
                        // DoWork catches every exception, so the worker ends without an error and
                        // e.Result can be read without rethrowing. The retry reopens the same path
                        // that was stored at the start of DoWork.
                        bgACADLoad.RunWorkerAsync(e.Result.ToString());
                    }
                    else if (frmBuilding != null)
                    {
                        // Choosing anything other than Retry closes whichever building form
                        // exists, again checking frmBuilding first.
                        frmBuilding.Close();
                    }
                    else if (frmStdBuilding != null)
                    {
                        frmStdBuilding.Close();
                    }
                }
            }

            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : "
                        + System.Reflection.MethodBase.GetCurrentMethod().Name + ", Time : " + System.DateTime.Now);

            }
        }
        /// <summary>
        /// Method to handle project-close.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void tsmProjectClose_Click(object sender, EventArgs e)
        {
            // If CloseProject lets an exception escape, the whole application exits, and any
            // failure of Exit is ignored.
            try
            {
                CloseProject();
            }
            catch
            {
                try
                {
                    Application.Exit();
                }
                catch { }
            }
        }
        /// <summary>
        /// Close the file without closeing the application.
        /// </summary>
        private void CloseProject()
        {
            // Asks for confirmation and a save only when a LevelManager child is open. If none is
            // open, the project is torn down at once with no prompt.
            try
            {
                // Any exception raised while prompting, saving or closing the child is swallowed
                // here, and teardown below still runs.
                try
                {
                    // MdiChildren returns an array, so closing a child inside this loop does not
                    // disturb the iteration.
                    foreach (Form ctrl in this.MdiChildren)
                    {
                        if (ctrl.Name == "LevelManager")
                        {
                            if (PEWizard.cMsgBox("Are you sure to Close?") == DialogResult.Yes)
                            {
                                // The project's options (Options dialog) are saved with it too.
                                if (ME.dsbuildingDBase.HasChanges() || ME.dsDefaults.HasChanges())
                                {
                                    // Answering No here closes the project and discards the
                                    // changes. FlgClose is set before Save is called.
                                    if (PEWizard.cMsgBox("Click Yes to Save?") == DialogResult.Yes)
                                    {
                                        FlgClose = true;
                                       ME.Save();
                                        // Save reports its own failure and keeps the changes, so
                                        // a project that was not saved stays open.
                                        if (ME.dsbuildingDBase.HasChanges() || ME.dsDefaults.HasChanges())
                                            return;
                                    }
                                }
                                // The child is hidden first and then closed.
                                ctrl.Hide();
                                ctrl.Close();
                            }
                            else
                            {
                                // Declining the close leaves the whole project open, including
                                // AutoCAD and SavePath.
                                return;
                            }
                        }

                    }
                }
                catch { }


                try
                {
                    try
                    {
                        // Setting the field to null makes checks such as the one in
                        // bgACADLoad_RunWorkerCompleted stop seeing the closed instance. If Quit
                        // throws, the assignment is skipped and the field keeps the old instance.
                        if (Program.objACAD != null)
                        {
                            Program.objACAD.Quit();
                            Program.objACAD = null;
                        }
                    }
                    catch { }

                    // Replaces the instance field with an empty dataset and clears SavePath, so a
                    // later open or save starts from nothing.
                    dsbuildingDBase = new BuildingDBase();
                    SavePath = string.Empty;

                }
                catch { }

                EnableMenuItems(MenuMode.Start);

                // A new start-up form is created only if none exists. An existing one is reused
                // and its recent-projects list is rebound before it is shown again.
                if (objStartUp == null)
                {
                    objStartUp = new StartUp();
                }
                else
                {
                    objStartUp.BindRecentProjects();
                }

                objStartUp.MdiParent = this;
                objStartUp.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
                objStartUp.WindowState = FormWindowState.Normal;

                // Resets the window title to the product name stored in settings.
                this.Text = global::MelnoNix.Properties.Settings.Default.Product;
                objStartUp.Show();
                startUpToolStripMenuItem.Checked = true;

            }

            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : "
                        + System.Reflection.MethodBase.GetCurrentMethod().Name + ", Time : " + System.DateTime.Now);

            }

        }

        #endregion

        #region Columns Events

        /// <summary>
        /// Extrudes the columns of the current storey. AutoCAD must be loaded before the window
        /// points are set, and the top view and window must be set before drawing.
        /// </summary>
        private void activeStoreyToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                //Load the autocad here
                LoadAutoCAD();
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                AutoCADUtil.Top_View(ref Program.objACAD);
                AutoCADUtil.Draw3DColumns(ref Program.objACAD, Convert.ToInt32(Program.CurrentFloor), "");




                // Program.CurrentFloor is converted to an FD key. If no FD row has that key,
                // drFloor is null, FN throws, and the catch logs it after the columns are already
                // drawn, so no message box appears.
                BuildingDBase.FDRow drFloor = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));

                PEWizard.iMsgBox(Program.Version + " extrudes all columns on AutoCAD drawing editor for " + drFloor.FN + " storey.");
            }

            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : "
                       + System.Reflection.MethodBase.GetCurrentMethod().Name + ", Time : " + System.DateTime.Now);

            }
        }

        /// <summary>
        /// Extrudes the columns of every storey. Top_View runs even when there are no storeys, but
        /// SetONScreenWindow runs only when FD has rows.
        /// </summary>
        private void allStoriesToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                LoadAutoCAD();
                AutoCADUtil.Top_View(ref Program.objACAD);
                if (ME.dsbuildingDBase.FD.Rows.Count > 0)
                {
                    AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                    foreach (BuildingDBase.FDRow drFloor in ME.dsbuildingDBase.FD.Rows)
                    {
                        // Each FD row's own ID is passed, so storeys are drawn in table order
                        // regardless of Program.CurrentFloor.
                        AutoCADUtil.Draw3DColumns(ref Program.objACAD, drFloor.ID, "");
                    }

                    BuildingDBase.FDRow drFloor1 = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));

                    PEWizard.iMsgBox(Program.Version + " extrudes all columns on AutoCAD drawing editor for all storeys.");
                }
                else
                {

                    // Shown when FD is empty. In that case AutoCAD has still been loaded and set
                    // to the top view.
                    PEWizard.iMsgBox("No storeys found to extrudes columns on AutoCAD drawing editor.");

                }

            }

            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : "
                        + System.Reflection.MethodBase.GetCurrentMethod().Name + ", Time : " + System.DateTime.Now);

            }

        }

        #endregion

        #region Beams Events

        /// <summary>
        /// Extrudes the beams of the current storey, using the same load, window, view and draw
        /// order as the columns command.
        /// </summary>
        private void activeStoreyToolStripMenuItem1_Click(object sender, EventArgs e)
        {
            try
            {
                //Load the autocad here

                LoadAutoCAD();

                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                AutoCADUtil.Top_View(ref Program.objACAD);

                AutoCADUtil.Draw3DBeams(ref Program.objACAD, Convert.ToInt32(Program.CurrentFloor), "");


                // If no FD row matches the current floor, FN throws after the beams are drawn, and
                // the catch logs it without showing a message box.
                BuildingDBase.FDRow drFloor = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));

                PEWizard.iMsgBox(Program.Version + " extrudes all beams on AutoCAD drawing editor for " + drFloor.FN + " storey.");
            }

            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : "
                        + System.Reflection.MethodBase.GetCurrentMethod().Name + ", Time : " + System.DateTime.Now);

            }
        }

        /// <summary>
        /// Extrudes the beams of every storey. Unlike the columns command, SetONScreenWindow runs
        /// before the storey count is checked.
        /// </summary>
        private void allStoriesToolStripMenuItem1_Click(object sender, EventArgs e)
        {
            try
            {
                LoadAutoCAD();
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                AutoCADUtil.Top_View(ref Program.objACAD);

                if (ME.dsbuildingDBase.FD.Rows.Count > 0)
                {
                    foreach (BuildingDBase.FDRow drFloor in ME.dsbuildingDBase.FD.Rows)
                    {
                        // Beams are drawn once per FD row, keyed by that row's ID.
                        AutoCADUtil.Draw3DBeams(ref Program.objACAD, drFloor.ID, "");
                    }

                    BuildingDBase.FDRow drFloor1 = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                    PEWizard.iMsgBox(Program.Version + " extrudes all beams on AutoCAD drawing editor for all storeys.");
                }
                else
                {

                    PEWizard.iMsgBox("No storeys found to extrudes beams on AutoCAD drawing editor.");
                }
            }

            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : "
                        + System.Reflection.MethodBase.GetCurrentMethod().Name + ", Time : " + System.DateTime.Now);

            }
        }

        #endregion

        #region All Elements Events

        /// <summary>
        /// Extrudes all element kinds for the current storey. Columns, beams, caps, walls and slab
        /// take the current floor key, while diaphragm and piles are drawn without a floor
        /// argument.
        /// </summary>
        private void activeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                LoadAutoCAD();

                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                AutoCADUtil.Draw3DColumns(ref Program.objACAD, Convert.ToInt32(Program.CurrentFloor), "");
                AutoCADUtil.Draw3DBeams(ref Program.objACAD, Convert.ToInt32(Program.CurrentFloor), "");
                AutoCADUtil.Draw3DCaps(ref Program.objACAD, Convert.ToInt32(Program.CurrentFloor));
                AutoCADUtil.Draw3DWalls(ref Program.objACAD, Convert.ToInt32(Program.CurrentFloor));
                AutoCADUtil.Draw3DSlab(ref Program.objACAD, Convert.ToInt32(Program.CurrentFloor), "slab");
                AutoCADUtil.Draw3DDiaphram(ref Program.objACAD);
                AutoCADUtil.Draw3DPiles(ref Program.objACAD);
                // A Special row is drawn only when ACT is set and Cat equals "Helical" exactly (C#
                // string == is an ordinal, case-sensitive comparison). All other categories are
                // skipped here.
                foreach (BuildingDBase.SpecialRow spcl in ME.dsbuildingDBase.Special.Rows)
                {
                    if (spcl.ACT)
                    {
                        if (spcl.Cat == "Helical")
                        {
                            AutoCADUtil.DrawStair3D(ref Program.objACAD, spcl, Program.TopLeftPoint, 0.2, 0.25);
                        }
                    }
                }


                //Now Draw the columns as per the type.
                BuildingDBase.FDRow drFloor = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));

                // Visits every COL row in the dataset, not only the current storey's, and passes
                // the current drFloor to each. Active rows are dispatched on the exact CN text,
                // and rows with any other CN are skipped.
                foreach (BuildingDBase.COLRow drCOL in ME.dsbuildingDBase.COL.Rows)
                {
                    int intCOLCount = 0;
                    if (drCOL.ACT)
                    {
                        if (drCOL.CN == "ArchitecturalColumns")
                        {
                            AutoCADUtil.ThreeDArchColumns(ref Program.objACAD, drFloor, drCOL, intCOLCount);
                        }
                        else if (drCOL.CN == "TaperedColumns")
                        {
                            AutoCADUtil.ThreeDTaperColumns(ref Program.objACAD, drFloor, drCOL, intCOLCount);
                        }
                        else if (drCOL.CN == "SlantedColumns")
                        {
                            AutoCADUtil.ThreeDSlantedColumns(ref Program.objACAD, drFloor, drCOL, intCOLCount);
                        }
                    }

                }

                // Ramp failures are logged by their own catch, so the final message box can still
                // be shown after an error here.
                try
                {
                    BuildingDBase.RampRow[] drRAMP = drFloor.GetRampRows();

                    foreach (BuildingDBase.RampRow drRp in drRAMP)
                    {
                        // A ramp with a LINERow is drawn along that line; otherwise its ARCRow is
                        // used with the arc overload. Each drawing call's return value is written
                        // into Qty.
                        if (drRp.LINERow != null)
                        {
                            drRp.Qty = AutoCADUtil.DrawRamp(ref Program.objACAD, drRp.LINERow, drRp.RW, drRp.RT, drRp.LF, drRp.LT, Program.TopLeftPoint);
                        }
                        else
                        {
                            // Writing Qty edits the ramp row, which HasChanges in CloseProject can
                            // then report as unsaved work.
                            drRp.Qty = AutoCADUtil.DrawRamp(ref Program.objACAD, drRp.ARCRow, drRp.RW, 50.0, drRp.RT, drRp.LF, drRp.LT, 0.0, 0.0, Program.TopLeftPoint);
                        }
                    }

                }
                catch (Exception ex)
                {
                    ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : "
                        + System.Reflection.MethodBase.GetCurrentMethod().Name + ", Time : " + System.DateTime.Now);
                }
                // The storey name comes from drFloor, so this message is shown only when the
                // current floor was found.
                PEWizard.iMsgBox(Program.Version + " extrudes all building elements on AutoCAD drawing editor for " + drFloor.FN + " storey.");
            }

            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : "
                        + System.Reflection.MethodBase.GetCurrentMethod().Name + ", Time : " + System.DateTime.Now);

            }

        }


        #endregion



    }
}
