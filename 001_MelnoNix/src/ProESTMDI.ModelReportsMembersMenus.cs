/*
 * Menu handlers for the main MDI form: they draw building elements from the tables in
 * ME.dsbuildingDBase as 3D geometry in AutoCAD, open reports, dialogs and the About box, and drive
 * member actions on the active LevelManager child. The drawing handlers share the static state on
 * Program: objACAD, the isSetOnScreenWinPoints flag, TopLeftPoint and BottomRightPoint go to
 * AutoCADUtil by ref, so whatever one call writes back is what the next call sees, and
 * Program.CurrentFloor, converted to an int, picks the storey row by ID. Most drawing handlers
 * start with LoadAutoCAD and SetONScreenWindow, some follow with Top_View, and only then draw.
 * Report and roof handlers check UserLoginCk first and otherwise show msgDongle. Failures are
 * written to ErrorSystem.TraceService instead of being shown to the user.
 */
#region Imports

using System;
using System.Windows.Forms;
using System.Reflection;
using System.Media;

using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;

#endregion

namespace MelnoNix
{
    public partial class ProESTMDI : Form
    {

        #region Supporting Methods

        /// <summary>
        /// Draws the whole model in a fixed order: PCC, footings, diaphragm, piles and helical
        /// stairs first, then per storey the columns, beams or caps, walls, straight stairs, slab
        /// and special columns, and finally roofs and ramps.
        /// </summary>
        private void allToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // This outer catch covers everything except the roof and ramp blocks, so an exception
            // inside the storey loop skips the remaining storeys, the roofs, the ramps and the
            // final message.
            try
            {
                // LoadAutoCAD runs before any AutoCADUtil call, since every later call reads
                // Program.objACAD.
                LoadAutoCAD();
                // Arguments go by ref, so the helper may replace objACAD, the flag or either
                // corner point in Program, and every later call in this handler uses those updated
                // fields.
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                AutoCADUtil.Top_View(ref Program.objACAD);
                // The second call comes after Top_View, so any values it writes back reflect the
                // state after the view change.
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);

                //>>>======== Draw 3D PCC ==========
                AutoCADUtil.Draw3DPCC(ref Program.objACAD);

                //>>>======== Draw 3D Footings =====
                AutoCADUtil.Draw3DFootings(ref Program.objACAD);

                //>>>======== Draw 3D Diaphram =====
                AutoCADUtil.Draw3DDiaphram(ref Program.objACAD);

                //>>>======== Draw 3D Piles =====
                AutoCADUtil.Draw3DPiles(ref Program.objACAD);

                //>>>=========Draw Staircase 3D ====
                foreach (BuildingDBase.SpecialRow specialRow in ME.dsbuildingDBase.Special.Rows)
                {
                    // Both checks must pass: inactive rows are skipped, and Cat must equal
                    // "Helical" exactly, since the string comparison is case-sensitive.
                    if (specialRow.ACT == true)
                    {
                        if (specialRow.Cat == "Helical")
                        {
                            // The current TopLeftPoint is passed by value, along with the fixed
                            // values 0.2 and 0.25.
                            AutoCADUtil.DrawStair3D(ref Program.objACAD, specialRow, Program.TopLeftPoint, 0.2, 0.25);
                        }
                    }
                }

                // These foundation-level and helical-stair elements are already drawn before this
                // check, so a model without FD rows still gets them but only sees the "No storeys"
                // message.
                if (ME.dsbuildingDBase.FD.Rows.Count > 0)
                {
                    // For each FD row, in table order, the storey's members are drawn by its ID.
                    foreach (BuildingDBase.FDRow fdRow in ME.dsbuildingDBase.FD.Rows)
                    {
                        AutoCADUtil.Draw3DColumns(ref Program.objACAD, fdRow.ID, "normal");

                        // This tests the whole BEAM table, not the current storey: if any beam row
                        // exists, every storey goes through Draw3DBeams; otherwise every storey
                        // gets Draw3DCaps instead.
                        if (ME.dsbuildingDBase.BEAM.Rows.Count > 0)
                        {
                            AutoCADUtil.Draw3DBeams(ref Program.objACAD, fdRow.ID, "normal");
                        }
                        else
                        {
                            AutoCADUtil.Draw3DCaps(ref Program.objACAD, fdRow.ID);
                        }

                        // Walls, straight-flight stairs and the slab follow columns and beams for
                        // the same storey; here the slab always uses "normal", unlike the
                        // slab-only handlers, which switch to "slab" for Plinth.
                        AutoCADUtil.Draw3DWalls(ref Program.objACAD, fdRow.ID);
                        AutoCADUtil.straightflightStaircase(ref Program.objACAD, fdRow.ID, Program.TopLeftPoint);
                        AutoCADUtil.Draw3DSlab(ref Program.objACAD, fdRow.ID, "normal");

                        #region Architectural Columns

                        // The whole COL table is scanned again for every storey, and each active
                        // row is handed to the helper together with the current fdRow.
                        foreach (BuildingDBase.COLRow colRow in ME.dsbuildingDBase.COL.Rows)
                        {
                            int count = 0;
                            if (colRow.ACT == true)
                            {
                                // CN must match one of three exact strings; active rows with any
                                // other CN value draw nothing here.
                                if (colRow.CN == "ArchitecturalColumns")
                                {
                                    AutoCADUtil.ThreeDArchColumns(ref Program.objACAD, fdRow, colRow, count);
                                }
                                else if (colRow.CN == "TaperedColumns")
                                {
                                    AutoCADUtil.ThreeDTaperColumns(ref Program.objACAD, fdRow, colRow, count);
                                }
                                else if (colRow.CN == "SlantedColumns")
                                {
                                    AutoCADUtil.ThreeDSlantedColumns(ref Program.objACAD, fdRow, colRow, count);
                                }
                            }
                        }

                        #endregion
                    }

                    // Roofs get their own try, so a roof failure is logged and the ramps below
                    // still run.
                    try
                    {
                        AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                        // Roofs are drawn once for the whole model, after all storeys, and only
                        // when RoofVally has rows.
                        if (ME.dsbuildingDBase.RoofVally.Rows.Count > 0)
                        {
                            AutoCADUtil.ManagerLayer(ref Program.objACAD, "3DRoof", AcColor.acRed, Program.TopLeftPoint, Program.BottomRightPoint);
                            // The layer is looked up by the name "AEC_3DRoof", while ManagerLayer
                            // was given "3DRoof"; this line relies on a layer with the prefixed
                            // name existing in the active document.
                            Program.objACAD.ActiveDocument.ActiveLayer = Program.objACAD.ActiveDocument.Layers.Item("AEC_3DRoof");

                            foreach (BuildingDBase.RoofVallyRow three in ME.dsbuildingDBase.RoofVally.Rows)
                            {
                                // Only rows with ACT set are extruded, but the message below is
                                // shown whenever the table has any rows, even if none is active.
                                if (three.ACT == true)
                                {
                                    AutoCADUtil.ThreeDRoof(ref Program.objACAD, three);
                                }
                            }

                            PEWizard.iMsgBox(Program.Version + " extrudes all roofs on AutoCAD drawing editor.");
                        }
                        else { }
                    }
                    catch (Exception exp)
                    {
                        // The error is logged and execution continues with the ramp block.
                        ErrorSystem.TraceService("Error Message : " + exp.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
                    }

                    // Ramps also have their own try: one failing row stops the rest of the ramps
                    // but not the final message.
                    try
                    {
                        foreach (BuildingDBase.RampRow rampRow in ME.dsbuildingDBase.Ramp.Rows)
                        {
                            // A ramp row either has a linked LINE row or is drawn from its ARC
                            // row; the LINE branch is taken whenever LINERow is non-null.
                            if (rampRow.LINERow != null)
                            {
                                // The value returned by DrawRamp is stored back into the ramp
                                // row's Qty column, so drawing also updates the dataset.
                                rampRow.Qty = AutoCADUtil.DrawRamp(ref Program.objACAD, rampRow.LINERow, rampRow.RW, rampRow.RT, rampRow.LF, rampRow.LT, Program.TopLeftPoint);
                            }
                            else
                            {
                                // The arc overload takes the extra fixed values 50d, 0d and 0d
                                // besides the row's own RW, RT, LF and LT columns.
                                rampRow.Qty = AutoCADUtil.DrawRamp(ref Program.objACAD, rampRow.ARCRow, rampRow.RW, 50d, rampRow.RT, rampRow.LF, rampRow.LT, 0d, 0d, Program.TopLeftPoint);
                            }
                        }
                    }
                    catch (Exception exp)
                    {
                        ErrorSystem.TraceService("Error Message : " + exp.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
                    }

                    // Reached once the roof and ramp blocks finish, whether or not they logged an
                    // error.
                    PEWizard.iMsgBox(Program.Version + " extrudes all building elements on AutoCAD drawing editor for all storeys");
                }
                else
                {
                    // Reached only when FD is empty, after the foundation-level elements have
                    // already been drawn.
                    PEWizard.iMsgBox("No storeys found to extrudes columns on AutoCAD drawing editor.");
                }
            }
            catch (Exception exp)
            {
                // MethodBase.GetCurrentMethod().Name records this handler's name, so each log line
                // shows which menu item failed.
                ErrorSystem.TraceService("Error Message : " + exp.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        /// <summary>
        /// Draws walls for the current storey only and names that storey in the confirmation
        /// message.
        /// </summary>
        private void activeStoreyToolStripMenuItem2_Click(object sender, EventArgs e)
        {
            try
            {
                LoadAutoCAD();
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                AutoCADUtil.Top_View(ref Program.objACAD);

                // CurrentFloor is converted to an int and used as the FD row ID; the walls are
                // drawn before the row is looked up.
                AutoCADUtil.Draw3DWalls(ref Program.objACAD, Convert.ToInt32(Program.CurrentFloor));

                // FindByID on a typed table returns null when no row has that ID; the FN access
                // below then throws, so the walls stay drawn but only a log entry follows, not the
                // message.
                BuildingDBase.FDRow fdRow = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                PEWizard.iMsgBox(Program.Version + " extrudes all wall on AutoCAD drawing editor for " + fdRow.FN + " storey.");
            }
            catch (Exception exp)
            {
                ErrorSystem.TraceService("Error Message : " + exp.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        /// <summary>
        /// Draws walls for every FD row, without the Top_View step the single-storey handler uses.
        /// </summary>
        private void allStoriesToolStripMenuItem2_Click(object sender, EventArgs e)
        {
            try
            {
                LoadAutoCAD();
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                // With no storeys, nothing is drawn and only the "No storeys" message appears.
                if (ME.dsbuildingDBase.FD.Rows.Count > 0)
                {
                    foreach (BuildingDBase.FDRow fdRow in ME.dsbuildingDBase.FD.Rows)
                    {
                        // Storeys are processed in table order by their own IDs, independent of
                        // CurrentFloor.
                        AutoCADUtil.Draw3DWalls(ref Program.objACAD, fdRow.ID);
                    }

                    BuildingDBase.FDRow fdRow1 = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                    PEWizard.iMsgBox(Program.Version + " extrudes all walls on AutoCAD drawing editor for all storeys.");
                }
                else
                {
                    PEWizard.iMsgBox("No storeys found to extrudes Walls on AutoCAD drawing editor.");
                }
            }
            catch (Exception exp)
            {
                ErrorSystem.TraceService("Error Message : " + exp.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        /// <summary>
        /// Draws footings for the whole model, not per storey; the message does not name a storey.
        /// </summary>
        private void footingsToolStripMenuItem1_Click(object sender, EventArgs e)
        {
            try
            {
                LoadAutoCAD();
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                // Draw3DFootings takes only objACAD, so nothing from CurrentFloor reaches it.
                AutoCADUtil.Draw3DFootings(ref Program.objACAD);
                BuildingDBase.FDRow fdRow = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                PEWizard.iMsgBox(Program.Version + " extrudes all footings on AutoCAD drawing editor.");
            }
            catch (System.Exception exp)
            {
                ErrorSystem.TraceService("Error Message : " + exp.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        /// <summary>
        /// Opens the volume-based report; unlike the other two report handlers, a second, outer try
        /// also surrounds the login check.
        /// </summary>
        private void quantityBasedToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                // Reports open only when UserLoginCk is true; otherwise the text of msgDongle is
                // shown as a warning.
                if (UserLoginCk == true)
                {
                    try
                    {
                        // CurrentReport is set first, so it already holds this report's resource
                        // name when the Reports form is constructed.
                        CurrentReport = "MelnoNix.VolumeBasedItems.rdlc";
                        Reports objReport = new Reports(true);
                        objReport.Show();
                    }
                    catch
                    {

                    }

                }
                else
                {
                    // Warning shown in place of the report when the check fails.
                    PEWizard.wMsgBox(msgDongle.ToString());
                }
            }
            catch
            {

            }
        }

        /// <summary>
        /// Opens the area-based report, following the same login check and
        /// CurrentReport-then-Reports order as the other report handlers.
        /// </summary>
        private void voToolStripMenuItem_Click(object sender, EventArgs e)
        {

            if (UserLoginCk == true)
            {
                try
                {
                    // Only the resource name differs from the other report handlers.
                    CurrentReport = "MelnoNix.AreaBasedItems.rdlc";
                    Reports objReport = new Reports(true);
                    objReport.Show();
                }
                catch
                {

                }
            }
            else
            {
                PEWizard.wMsgBox(msgDongle.ToString());
            }
        }

        /// <summary>
        /// Opens the shuttering report under the same login check as the other reports.
        /// </summary>
        private void shutteringToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (UserLoginCk == true)
            {
                try
                {
                    // Resource name picked up by the Reports form created on the next line.
                    CurrentReport = "MelnoNix.Shuttering.rdlc";
                    Reports objReport = new Reports(true);
                    objReport.Show();
                }
                catch
                {

                }
            }
            else
            {
                PEWizard.wMsgBox(msgDongle.ToString());
            }
        }

        /// <summary>
        /// Draws slabs for the current storey only.
        /// </summary>
        private void activeToolStripMenuItem1_Click(object sender, EventArgs e)
        {
            try
            {
                LoadAutoCAD();
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                AutoCADUtil.Top_View(ref Program.objACAD);
                // A CurrentFloor with no matching FD row leaves fdRow null, and the FN check
                // throws before any slab is drawn.
                BuildingDBase.FDRow fdRow = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));

                // Exactly one storey name switches the mode: FN equal to "Plinth" draws with
                // "slab", every other storey with "normal".
                if (fdRow.FN == "Plinth")
                    AutoCADUtil.Draw3DSlab(ref Program.objACAD, fdRow.ID, "slab");
                else
                    AutoCADUtil.Draw3DSlab(ref Program.objACAD, fdRow.ID, "normal");

                // The message names the storey using the same FN value that chose the mode.
                PEWizard.iMsgBox(Program.Version + " extrudes all slabs on AutoCAD drawing editor for " + fdRow.FN + " storey.");
            }
            catch (Exception exp)
            {
                ErrorSystem.TraceService("Error Message : " + exp.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        /// <summary>
        /// Draws straight-flight staircases for the current storey, placed using
        /// Program.TopLeftPoint as it stands after the window setup.
        /// </summary>
        private void activeStoreyToolStripMenuItem3_Click(object sender, EventArgs e)
        {
            try
            {
                LoadAutoCAD();
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                AutoCADUtil.Top_View(ref Program.objACAD);
                // Stairs are drawn before the FD lookup, so a missing storey row still leaves the
                // stairs drawn and only skips the message.
                AutoCADUtil.straightflightStaircase(ref Program.objACAD, Convert.ToInt32(Program.CurrentFloor), Program.TopLeftPoint);
                BuildingDBase.FDRow fdRow = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                PEWizard.iMsgBox(Program.Version + " extrudes all staircases on AutoCAD drawing editor for " + fdRow.FN + " storey.");
            }
            catch (Exception exp)
            {
                ErrorSystem.TraceService("Error Message : " + exp.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        /// <summary>
        /// Declared protected internal, so code elsewhere in the assembly can invoke it as well as
        /// the menu.
        /// </summary>
        protected internal void optionsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                Options objOptions = new Options();
                // ShowDialog is modal: the handler does not return until the Options form closes.
                objOptions.ShowDialog();
            }
            catch (Exception exp)
            {
                ErrorSystem.TraceService("Error Message : " + exp.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        /// <summary>
        /// Draws slabs for every storey using the same Plinth rule as the single-storey handler,
        /// after LoadAutoCAD only, with no window setup or Top_View.
        /// </summary>
        private void allStoriesToolStripMenuItem4_Click(object sender, EventArgs e)
        {
            try
            {
                LoadAutoCAD();
                // An empty FD table draws nothing but still shows the success message.
                foreach (BuildingDBase.FDRow fdRow in ME.dsbuildingDBase.FD.Rows)
                {
                    // FN equal to "Plinth" selects "slab"; every other storey uses "normal".
                    if (fdRow.FN == "Plinth")
                        AutoCADUtil.Draw3DSlab(ref Program.objACAD, fdRow.ID, "slab");
                    else
                        AutoCADUtil.Draw3DSlab(ref Program.objACAD, fdRow.ID, "normal");

                }
                BuildingDBase.FDRow fdRow1 = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                PEWizard.iMsgBox(Program.Version + " extrudes all slabs on AutoCAD drawing editor for all storeys.");
            }
            catch (Exception exp)
            {
                ErrorSystem.TraceService("Error Message : " + exp.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        /// <summary>
        /// Draws straight-flight staircases for every storey, one call per FD row.
        /// </summary>
        private void allStoriesToolStripMenuItem3_Click(object sender, EventArgs e)
        {
            try
            {
                LoadAutoCAD();
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                foreach (BuildingDBase.FDRow fdRow in ME.dsbuildingDBase.FD.Rows)
                {
                    // Every storey gets the same TopLeftPoint, read once after the window setup.
                    AutoCADUtil.straightflightStaircase(ref Program.objACAD, fdRow.ID, Program.TopLeftPoint);
                }
                BuildingDBase.FDRow fdRow1 = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                PEWizard.iMsgBox(Program.Version + " extrudes all staircases on AutoCAD drawing editor for all storeys.");
            }
            catch (Exception exp)
            {
                ErrorSystem.TraceService("Error Message : " + exp.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        /// <summary>
        /// Draws the PCC elements only when the PCC table has rows; otherwise it finishes silently,
        /// with no message.
        /// </summary>
        private void pCCToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                LoadAutoCAD();
                // This guard also skips Top_View, so an empty table leaves the AutoCAD view
                // unchanged.
                if (ME.dsbuildingDBase.PCC.Rows.Count > 0)
                {
                    AutoCADUtil.Top_View(ref Program.objACAD);
                    AutoCADUtil.Draw3DPCC(ref Program.objACAD);
                    BuildingDBase.FDRow fdRow = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                    PEWizard.iMsgBox(Program.Version + " extrudes all leveling course elements on AutoCAD drawing editor.");
                }
            }
            catch (System.Exception exp)
            {
                ErrorSystem.TraceService("Error Message : " + exp.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        /// <summary>
        /// Draws roofs without calling LoadAutoCAD, so it uses whatever Program.objACAD already
        /// holds; otherwise it matches the roof block of the draw-all handler.
        /// </summary>
        private void roofToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                // The window setup and Top_View run even when RoofVally turns out to be empty.
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                AutoCADUtil.Top_View(ref Program.objACAD);
                // With no RoofVally rows, nothing is drawn and no message is shown.
                if (ME.dsbuildingDBase.RoofVally.Rows.Count > 0)
                {
                    AutoCADUtil.ManagerLayer(ref Program.objACAD, "3DRoof", AcColor.acRed, Program.TopLeftPoint, Program.BottomRightPoint);
                    Program.objACAD.ActiveDocument.ActiveLayer = Program.objACAD.ActiveDocument.Layers.Item("AEC_3DRoof");

                    foreach (BuildingDBase.RoofVallyRow three in ME.dsbuildingDBase.RoofVally.Rows)
                    {
                        if (three.ACT == true)
                        {
                            AutoCADUtil.ThreeDRoof(ref Program.objACAD, three);
                        }
                    }

                    PEWizard.iMsgBox(Program.Version + " extrudes all Roofs on AutoCAD drawing editor.");
                }
                else { }
            }
            catch (Exception exp)
            {
                ErrorSystem.TraceService("Error Message : " + exp.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        /// <summary>
        /// Shows the About box modally.
        /// </summary>
        private void aboutToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                AboutBox ab = new AboutBox();
                // Passing this makes the main form the dialog's owner.
                ab.ShowDialog(this);
            }
            catch (Exception exp)
            {
                ErrorSystem.TraceService("Error Message : " + exp.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        /// <summary>
        /// Draws PCC and then footings for the whole model; unlike the PCC-only handler, it does
        /// not first check for PCC rows.
        /// </summary>
        private void foundationToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                LoadAutoCAD();
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                AutoCADUtil.Top_View(ref Program.objACAD);
                // PCC comes before footings here, the same order as in the draw-all handler.
                AutoCADUtil.Draw3DPCC(ref Program.objACAD);
                AutoCADUtil.Draw3DFootings(ref Program.objACAD);
                BuildingDBase.FDRow fdRow = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                PEWizard.iMsgBox(Program.Version + " extrudes all foundation elements on AutoCAD drawing editor for Foundation.");
            }
            catch (System.Exception exp)
            {
                ErrorSystem.TraceService("Error Message : " + exp.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }
        /// <summary>
        /// Removes overlapping polylines on all layers within the window whose corners
        /// SetONScreenWindow just set.
        /// </summary>
        private void deleteOverlappingLinesToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                // The corners are read from Program after the by-ref call above, so they carry any
                // values it wrote back.
                AutoCADUtil.DeleteOverLappingPLinesAllLayers(ref Program.objACAD, Program.TopLeftPoint, Program.BottomRightPoint);
                PEWizard.iMsgBox(Program.Version + " deleted all overlapping lines.");
            }
            catch (System.Exception exp)
            {
                ErrorSystem.TraceService("Error Message : " + exp.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        /// <summary>
        /// Hands the current storey and window corners to DrawExtraWalls; unlike the other storey
        /// handlers, CurrentFloor is passed as it is, without int conversion.
        /// </summary>
        private void extraWallsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                // No confirmation message follows, so success is silent and failure only reaches
                // the log.
                AutoCADUtil.DrawExtraWalls(ref Program.objACAD, Program.CurrentFloor, Program.TopLeftPoint, Program.BottomRightPoint, true);
            }
            catch (Exception exp)
            {
                ErrorSystem.TraceService("Error Message : " + exp.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        /// <summary>
        /// Same pattern as the extra-walls handler, calling DrawExtraBeams for CurrentFloor.
        /// </summary>
        private void extraBeamsToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                // CurrentFloor is passed unconverted, with the same true flag as DrawExtraWalls.
                AutoCADUtil.DrawExtraBeams(ref Program.objACAD, Program.CurrentFloor, Program.TopLeftPoint, Program.BottomRightPoint, true);
            }

            catch (Exception exp)
            {
                ErrorSystem.TraceService("Error Message : " + exp.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        /// <summary>
        /// Adds area excavation within the current window corners; it does not call LoadAutoCAD or
        /// check for a storey.
        /// </summary>
        private void addOpenExcavationToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                AutoCADUtil.SetONScreenWindow(ref Program.objACAD, ref Program.isSetOnScreenWinPoints, ref Program.TopLeftPoint, ref Program.BottomRightPoint);
                // The corners come from the SetONScreenWindow call just above.
                AutoCADUtil.AddAreaExcavation(ref Program.objACAD, Program.TopLeftPoint, Program.BottomRightPoint);
            }

            catch (Exception exp)
            {
                ErrorSystem.TraceService("Error Message : " + exp.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        /// <summary>
        /// Draws an extra roof for the current storey, behind the same login check as the reports.
        /// </summary>
        private void addRoofToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // When the check fails, only the msgDongle warning is shown and nothing is drawn.
            if (UserLoginCk == true)
            {
                try
                {
                    BuildingDBase.FDRow fdRow = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                    string roofName = "Additional Roof";
                    // The storey row and the fixed name "Additional Roof" are handed to DrawRoof;
                    // a null fdRow from a failed lookup is passed through unchanged.
                    AutoCADUtil.DrawRoof(ref Program.objACAD, fdRow, roofName);
                }
                catch (Exception exp)
                {
                    ErrorSystem.TraceService("Error Message : " + exp.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
                }
            }
            else
            {
                PEWizard.wMsgBox(msgDongle.ToString());
            }
        }

        /// <summary>
        /// Runs the footing action on the active LevelManager child and marks its footing button.
        /// </summary>
        private void tsmMembersFootings_Click(object sender, EventArgs e)
        {
            try
            {
                // ActiveMdiChild must be a LevelManager: any other form fails the cast, and no
                // child gives null, which fails on the next line; both cases are logged.
                LevelManager objLevel = (LevelManager)this.ActiveMdiChild;
                // The button is highlighted before sdFooting runs, so it stays highlighted even if
                // sdFooting throws.
                ChangeButtonColors(objLevel.btnFootings);
                objLevel.sdFooting();
            }
            catch (System.Exception exp)
            {
                ErrorSystem.TraceService("Error Message : " + exp.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }

        }
        /// <summary>
        /// Highlights one LevelManager button with an AliceBlue background and OrangeRed text; it
        /// does not reset any other button, so earlier highlights remain.
        /// </summary>
        private void ChangeButtonColors(Button btn)
        {
            btn.BackColor = System.Drawing.Color.AliceBlue;
            btn.ForeColor = System.Drawing.Color.OrangeRed;
        }

        /// <summary>
        /// Highlights the column button and runs sdColumns on the active LevelManager child.
        /// </summary>
        private void tsmMembersColumns_Click(object sender, EventArgs e)
        {
            try
            {
                LevelManager objLevel = (LevelManager)this.ActiveMdiChild;
                ChangeButtonColors(objLevel.btnColumns);
                // By this point the column button is already highlighted and sdColumns has run,
                // whatever happens in the lines after it.
                objLevel.sdColumns();
                Button b = (Button)sender;
                b.BackColor = System.Drawing.Color.AliceBlue;
                b.ForeColor = System.Drawing.Color.OrangeRed;

            }
            catch (System.Exception exp)
            {
                ErrorSystem.TraceService("Error Message : " + exp.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }
        }

        /// <summary>
        /// Highlights the beam button and runs sdBeams on the active LevelManager child, which must
        /// be a LevelManager.
        /// </summary>
        private void tsmMembersBeams_Click(object sender, EventArgs e)
        {
            try
            {
                LevelManager objLevel = (LevelManager)this.ActiveMdiChild;
                ChangeButtonColors(objLevel.btnBeam);
                // Runs after the highlight, matching the order used for footings and columns.
                objLevel.sdBeams();
            }
            catch (System.Exception exp)
            {
                ErrorSystem.TraceService("Error Message : " + exp.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now);
            }

        }
        #endregion

    }
}
