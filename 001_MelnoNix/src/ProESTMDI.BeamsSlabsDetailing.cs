/*
 * Menu handlers on the main form that draw beam and slab reinforcement in AutoCAD, either as 2D
 * details or as 3D extrusions, and write beam bar bending schedules (BBS) to an HTML file. Most
 * AutoCAD handlers follow the same sequence. They start AutoCAD through LoadAutoCAD and switch it
 * to top view. They look up rows in ME.dsbuildingDBase using Program.CurrentFloor and the current
 * IDs held by LevelManager. They make a layer with ManagerLayer, hand each row to an AutoCADUtil
 * drawing routine, then zoom to extents and show a message. The BBS handlers open the HTML output,
 * pass beam rows to the same 2D routine in BBS mode, close the document and offer to open it. Most
 * handlers catch exceptions and only log them.
 */
using System;
using System.Data.SqlClient;
using System.Windows.Forms;
using System.IO;
using System.Data;
using System.Reflection;
using System.Diagnostics;
using System.Management;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;

namespace MelnoNix
{
    public partial class ProESTMDI : Form
    {
        #region "-> AutoCAD Detailing"
        
        #region "-> Rebar Beams"

        /// <summary>
        /// Draws the 2D details of every beam on the current floor in a grid of rows that starts at
        /// a point the user picks, with a title above the grid.
        /// </summary>
        private void tsm2DDetailingBeamsCurrentFloor_Click(object sender, System.EventArgs e)
        {
            try
            {
                // AutoCAD must be loaded before Program.objACAD is used by any of the calls below.
                LoadAutoCAD();
                AutoCADUtil.Top_View(ref Program.objACAD);
                // Only the first scaling row is read. SF sets the grid pitch and the title offset,
                // and scale = TH * SF sets the text height. For example, TH 0.25 and SF 10 give
                // scale 2.5 and a title 10 units high.
                DBOptions.Col2DScalingRow dr2DScaling = ME.dsReBarOptions.Col2DScaling[0];
                BuildingDBase.FDRow CurFloorRow = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));

                double[] draw = new double[3];
                double[] Pt = null;
                double SF = dr2DScaling.SF;
                double scale = dr2DScaling.TH * SF;

                // One red layer per floor, named after the floor name, so all beams of this floor
                // go onto it.
                AutoCADUtil.ManagerLayer(ref Program.objACAD, "RebarBeams_" + CurFloorRow.FN, AcColor.acRed, Program.TopLeftPoint, Program.BottomRightPoint);

                PEWizard.iMsgBox("Pick draw position on your drawing");
                // GetPoint blocks until the user picks a point in AutoCAD and returns X, Y and Z.
                // Pt stays fixed as the grid origin, while draw is recomputed for each beam.
                Pt = (double[])((IAcadDocument)Program.objACAD.ActiveDocument).Utility.GetPoint(System.Reflection.Missing.Value, "Pick draw position on your drawing");
                draw[0] = Pt[0];
                draw[1] = Pt[1];
                draw[2] = Pt[2];

                //------Draw Level and Text----------
                double[] Pt1 = new double[3] { draw[0], draw[1] - 0.5 * SF, 0.0 };
                // The title sits 0.5 * SF below the picked point at Z 0, with a height of 4 *
                // scale.
                AcadText objAcadText = ((IAcadModelSpace)((IAcadDocument)Program.objACAD.ActiveDocument).ModelSpace).AddText(CurFloorRow.FN + " Floor Beam Detailing", Pt1, 4 * scale);
                // Assigning a text style that is not in the drawing throws. The catch creates the
                // Tahoma style, sets its font, and then assigns the style again.
                try { objAcadText.StyleName = "Tahoma"; }
                catch
                {
                    AcadTextStyle oStyle = null;
                    oStyle = ((IAcadTextStyles)((IAcadDocument)Program.objACAD.ActiveDocument).TextStyles).Add("Tahoma");
                    ((IAcadTextStyle)oStyle).SetFont("Tahoma", false, false, 1, 1);
                    objAcadText.StyleName = "Tahoma";
                }
                objAcadText.color = ACAD_COLOR.acWhite;

                //======================Draw Beam Details========================
                int ReBarBeamsInRow = 1;
                // i is the column within the current row and j is the row index. k stays 0 here,
                // so the (ReBarBeamsInRow + 2) * k * SF term adds nothing.
                int j = 0;
                int i = 0;
                int k = 0;
                foreach (BuildingDBase.BEAMRow CurBeamRow in CurFloorRow.GetBEAMRows())
                {
                    // A beam linked to a next or previous beam widens the current row by one slot,
                    // so linked beams are placed side by side.
                    if (CurBeamRow.NextBeam != null || CurBeamRow.PreviousBeam != null)
                        ReBarBeamsInRow += 1;

                    // Trace with Pt (100, 200) and SF 10: the first beam is linked, so the row
                    // width becomes 2 and the beam is drawn at (100, 200). The next beam is
                    // unlinked and is drawn at (110, 200). i then reaches 2, which starts row j =
                    // 1 at Y 210.
                    draw[0] = Pt[0] + (ReBarBeamsInRow + 2) * k * SF + i * SF;
                    draw[1] = Pt[1] + j * SF;

                    AutoCADUtil.DrawRebarBeam2DPolygon(AutoCADUtil.ReportMode.CAD2D, CurBeamRow, draw);

                    i += 1;
                    // Once the row is full, the column resets, the row width drops back to 1 and Y
                    // moves up by one SF.
                    if (i >= ReBarBeamsInRow)
                    {
                        i = 0;
                        ReBarBeamsInRow = 1;
                        j += 1;
                        draw[0] = Pt[0] + (ReBarBeamsInRow + 2) * k * SF;
                    }
                }

                Program.objACAD.Application.ZoomExtents();
                PEWizard.iMsgBox("Drawn Current Floor Rebar Beams on AutoCAD drawing editor");
            }
            catch (Exception ex)
            {
                // Only the message, the method name and the time are logged. The user gets no
                // dialog and the drawing is left as far as it got.
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        /// <summary>
        /// Draws the 2D beam details for all floors. It has no try/catch, so any exception reaches
        /// the caller.
        /// </summary>
        private void tsm2DDetailingBeamsAllFloors_Click(object sender, System.EventArgs e)
        {
            LoadAutoCAD();
            AutoCADUtil.Top_View(ref Program.objACAD);
            // The HTML output is opened under the form's FileName before DrawRebar2DBeams runs in
            // CAD2D mode. Closing it is left to that routine or to later code.
            HTMLUtil.HTMLFileOpenToWrite(this.FileName, HTMLUtil.FCBSType.Beams, 100);
            AutoCADUtil.DrawRebar2DBeams(AutoCADUtil.ReportMode.CAD2D);
        }

        /// <summary>
        /// Extrudes in 3D the beam currently selected in one of the beam grids.
        /// </summary>
        private void tsm3DDetailingBeamsCurrentBeam_Click(object sender, System.EventArgs e)
        {
            try
            {
                DataGridView dgvCurrent = LevelManager.dgvCurrent;
                // The selected grid must be one of the beam grids; otherwise
                // LevelManager.CurBeamID would not refer to a beam of this floor.
                if (dgvCurrent.Name == "dgvBeams" || dgvCurrent.Name == "dgvBmDesignShear" || dgvCurrent.Name == "dgvBmDesignSteel" || dgvCurrent.Name == "dgvBmFinalDetailing")
                {
                    LoadAutoCAD();
                    AutoCADUtil.Top_View(ref Program.objACAD);
                    // The filter matches the beam ID and the current floor, both compared as
                    // strings. Indexing [0] throws when nothing matches, and the catch below logs
                    // that.
                    BuildingDBase.BEAMRow CurBeamRow = (BuildingDBase.BEAMRow)ME.dsbuildingDBase.BEAM.Select("ID='" + LevelManager.CurBeamID + "'" + "AND FID='" + Program.CurrentFloor + "'")[0];
                    // Each beam extruded this way gets its own layer, named after its BN.
                    AutoCADUtil.ManagerLayer(ref Program.objACAD, "RebarBeam_" + CurBeamRow.BN, AcColor.acRed, Program.TopLeftPoint, Program.BottomRightPoint);
                    AutoCADUtil.Draw3DRebarBeams(CurBeamRow, false);
                    Program.objACAD.Application.ZoomExtents();
                    PEWizard.iMsgBox("Extrudes Current Beam on AutoCAD drawing editor");
                }
                else
                {
                    PEWizard.wMsgBox("You are not selected any Beam row");
                }
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        /// <summary>
        /// Extrudes every beam of the current floor onto a single floor layer.
        /// </summary>
        private void tsm3DDetailingBeamsCurrentFloor_Click(object sender, System.EventArgs e)
        {
            try
            {
                LoadAutoCAD();
                AutoCADUtil.Top_View(ref Program.objACAD);
                BuildingDBase.FDRow CurFloorRow = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                AutoCADUtil.ManagerLayer(ref Program.objACAD, "RebarBeams_" + CurFloorRow.FN, AcColor.acRed, Program.TopLeftPoint, Program.BottomRightPoint);
                foreach (BuildingDBase.BEAMRow CurBeamRow in CurFloorRow.GetBEAMRows())
                    AutoCADUtil.Draw3DRebarBeams(CurBeamRow, false);
                Program.objACAD.Application.ZoomExtents();
                PEWizard.iMsgBox("Extrudes Current Floor Rebar Beams on AutoCAD drawing editor");
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        /// <summary>
        /// Extrudes the beams of all floors, with one layer per floor.
        /// </summary>
        private void tsm3DDetailingBeamsAllFloors_Click(object sender, System.EventArgs e)
        {
            try
            {
                LoadAutoCAD();
                AutoCADUtil.Top_View(ref Program.objACAD);
                // Floors are looked up by ID from 1 to the row count, so floor IDs must run
                // contiguously from 1. A gap makes FindByID return null, and the resulting
                // exception stops the remaining floors.
                for (int FloorIndex = 1; FloorIndex <= ME.dsbuildingDBase.FD.Rows.Count; FloorIndex++)
                {
                    BuildingDBase.FDRow CurFloorRow = ME.dsbuildingDBase.FD.FindByID(FloorIndex);
                    AutoCADUtil.ManagerLayer(ref Program.objACAD, "RebarBeams_" + CurFloorRow.FN, AcColor.acRed, Program.TopLeftPoint, Program.BottomRightPoint);
                    foreach (BuildingDBase.BEAMRow CurBeamRow in CurFloorRow.GetBEAMRows())
                        AutoCADUtil.Draw3DRebarBeams(CurBeamRow, false);
                }
                Program.objACAD.Application.ZoomExtents();
                PEWizard.iMsgBox("Extrudes All Floors Rebar Beams on AutoCAD drawing editor");
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        
        #endregion

        #region "-> BBS Detailing"

        /// <summary>
        /// Writes the bar bending schedule of the selected beam to an HTML file. This also accepts
        /// the AEC design grid, unlike the 3D beam handler. Choosing any other grid does nothing,
        /// and no message is shown.
        /// </summary>
        private void tsmBBSBeamsCurrentBeam_Click(object sender, System.EventArgs e)
        {
            DataGridView dgvCurrent = LevelManager.dgvCurrent;
            if (dgvCurrent.Name == "dgvBeams" || dgvCurrent.Name == "dgvBmDesignShear" || dgvCurrent.Name == "dgvBmDesignSteel" || dgvCurrent.Name == "dgvBmFinalDetailing" || dgvCurrent.Name == "dgvBmAECDesign")
            {
                BuildingDBase.BEAMRow CurBeamRow = (BuildingDBase.BEAMRow)ME.dsbuildingDBase.BEAM.Select("ID='" + LevelManager.CurBeamID + "'" + "AND FID='" + Program.CurrentFloor + "'")[0];
                // Every BBS handler here uses the same file name, so the beam, floor and all-floor
                // schedules all go to one "Beam Scheduling.html" in BBSFilesFolderPath.
                string TempFileName = "Beam Scheduling";
                HTMLUtil.HTMLFileOpenToWrite(TempFileName, HTMLUtil.FCBSType.Beams);
                // In BBS mode the row goes to the open HTML document, and a new zero-filled point
                // is passed as the position.
                AutoCADUtil.DrawRebarBeam2DPolygon(AutoCADUtil.ReportMode.BBS, CurBeamRow, new double[3]);
                // The closing tags must be written after the last row and before the file is
                // closed. Writing rows after HTMLFileClose would not reach this document.
                HTMLUtil.HTMLEndTitleWithTableAndBody();
                HTMLUtil.HTMLFileClose();
                // When the user confirms, Process.Start opens the HTML file with the system's
                // default handler.
                if (PEWizard.cMsgBox("File Created !" + Environment.NewLine + " Do you want to open?") == DialogResult.Yes) { Process.Start(HTMLUtil.BBSFilesFolderPath + TempFileName + ".html"); }
            }
        }

        /// <summary>
        /// Floor-level schedule with no try/catch. If the current floor is not found, the null row
        /// throws to the caller before the file is opened.
        /// </summary>
        private void tsmBBSBeamsCurrentFloor_Click(object sender, System.EventArgs e)
        {
            BuildingDBase.FDRow CurFloorRow = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));

            string TempFileName = "Beam Scheduling";
            HTMLUtil.HTMLFileOpenToWrite(TempFileName, HTMLUtil.FCBSType.Beams);
            foreach (BuildingDBase.BEAMRow CurBeamRow in CurFloorRow.GetBEAMRows())
                AutoCADUtil.DrawRebarBeam2DPolygon(AutoCADUtil.ReportMode.BBS, CurBeamRow, new double[3]);
            HTMLUtil.HTMLEndTitleWithTableAndBody();
            HTMLUtil.HTMLFileClose();
            if (PEWizard.cMsgBox("File Created !" + Environment.NewLine + " Do you want to open?") == DialogResult.Yes) { Process.Start(HTMLUtil.BBSFilesFolderPath + TempFileName + ".html"); }
        }

        /// <summary>
        /// Schedule for all floors in one HTML file. It relies on the same contiguous floor IDs
        /// starting at 1 as the 3D handlers.
        /// </summary>
        private void tsmBBSBeamsAllFloors_Click(object sender, System.EventArgs e)
        {
            string TempFileName = "Beam Scheduling";
            HTMLUtil.HTMLFileOpenToWrite(TempFileName, HTMLUtil.FCBSType.Beams);
            for (int FloorIndex = 1; FloorIndex <= ME.dsbuildingDBase.FD.Rows.Count; FloorIndex++)
            {
                BuildingDBase.FDRow CurFloorRow = ME.dsbuildingDBase.FD.FindByID(FloorIndex);
                foreach (BuildingDBase.BEAMRow CurBeamRow in CurFloorRow.GetBEAMRows())
                    AutoCADUtil.DrawRebarBeam2DPolygon(AutoCADUtil.ReportMode.BBS, CurBeamRow, new double[3]);
            }
            HTMLUtil.HTMLEndTitleWithTableAndBody();
            HTMLUtil.HTMLFileClose();
            if (PEWizard.cMsgBox("File Created !" + Environment.NewLine + " Do you want to open?") == DialogResult.Yes) { Process.Start(HTMLUtil.BBSFilesFolderPath + TempFileName + ".html"); }
        }

        #endregion

        #region "-> Rebar Slabs"

        /// <summary>
        /// Draws the 2D detail of the selected slab panel at a picked point. It needs the slab
        /// panel grid to be active and to have a selection.
        /// </summary>
        private void tsm2DDetailingSlabCurrentPanel_Click(object sender, System.EventArgs e)
        {
            try
            {
                if (LevelManager.dgvCurrent.Name == "dgvSlabPits" && LevelManager.dgvCurrent.SelectedCells.Count != 0)
                {
                    // This filter compares FID, SID and SPID as numbers without quotes. The row
                    // must exist, or [0] throws and the catch logs the error.
                    BuildingDBase.SlabPitsRow dr = (BuildingDBase.SlabPitsRow)ME.dsbuildingDBase.SlabPits.Select("FID=" + Program.CurrentFloor + "AND SID=" + LevelManager.CurSlabID + "AND SPID=" + LevelManager.CurSlabPitID)[0];
                    LoadAutoCAD();
                    AutoCADUtil.Top_View(ref Program.objACAD);
                    PEWizard.iMsgBox("Pick draw position on your drawing");
                    double[] Pt = (double[])((IAcadDocument)Program.objACAD.ActiveDocument).Utility.GetPoint(System.Reflection.Missing.Value, "Pick draw position on your drawing");
                    // Pt1 copies the picked X and Y with Z forced to 0. Both arrays are passed to
                    // Draw2DandBBS.
                    double[] Pt1 = new double[3] { Pt[0], Pt[1], 0 };
                    // The drawing is done only when GetAcadStatus succeeds. The "drawn" message
                    // below is shown in either case.
                    if (AutoCADUtil.GetAcadStatus(ref Program.objACAD))
                    {
                        AutoCADUtil.Top_View(ref Program.objACAD);
                        AutoCADUtil.Draw2DandBBS(AutoCADUtil.ReportMode.CAD2D, dr, "", 0, Pt, Pt1);
                    }
                    PEWizard.iMsgBox("Current SlabPanel Drawn");
                }
                else
                {
                    PEWizard.wMsgBox("Select the Slab Panel to be generated");
                }
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        /// <summary>
        /// Draws the 2D details of every panel of the selected slab from one picked point.
        /// </summary>
        private void tsm2DDetailingSlabCurrentSlab_Click(object sender, System.EventArgs e)
        {
            try
            {
                BuildingDBase.FDRow CurFloorRow = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                if (LevelManager.dgvCurrent.Name == "dgvSlab" && LevelManager.dgvCurrent.SelectedCells.Count != 0)
                {
                    // This checks that the current floor has any slabs, not that the selected slab
                    // has panels. A slab with no panels draws nothing and shows no message.
                    if (CurFloorRow.GetSLABRows().Length != 0)
                    {
                        LoadAutoCAD();
                        AutoCADUtil.Top_View(ref Program.objACAD);
                        PEWizard.iMsgBox("Pick draw position on your drawing");
                        double[] Pt = (double[])((IAcadDocument)Program.objACAD.ActiveDocument).Utility.GetPoint(System.Reflection.Missing.Value, "Pick draw position on your drawing");
                        double[] Pt1 = new double[3] { Pt[0], Pt[1], 0.0 };
                        BuildingDBase.SLABRow CurSlabRow = ME.dsbuildingDBase.SLAB.FindByID(LevelManager.CurSlabID);
                        // The same Pt and Pt1 arrays are passed for every panel, so any offset
                        // between panels has to come from Draw2DandBBS.
                        foreach (BuildingDBase.SlabPitsRow CurSlabPitsRow in CurSlabRow.GetSlabPitsRows())
                        {
                            AutoCADUtil.Top_View(ref Program.objACAD);
                            AutoCADUtil.Draw2DandBBS(AutoCADUtil.ReportMode.CAD2D, CurSlabPitsRow, "", 0, Pt, Pt1);
                        }
                    }
                    else
                    {
                        PEWizard.wMsgBox("Slab Panels are not generated, please double click on the Slab for Panels");
                    }
                }
                else
                {
                    PEWizard.wMsgBox("No Slab is selected on the grid, select the correct Slab");
                }
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        /// <summary>
        /// Draws every slab panel on the current floor from one picked point. It warns instead when
        /// the floor has no panels.
        /// </summary>
        private void tsm2DDetailingSlabCurrentFloor_Click(object sender, System.EventArgs e)
        {
            try
            {
                BuildingDBase.FDRow CurFloorRow = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                if (CurFloorRow.GetSlabPitsRows().Length != 0)
                {
                    LoadAutoCAD();
                    AutoCADUtil.Top_View(ref Program.objACAD);
                    PEWizard.iMsgBox("Pick draw position on your drawing");
                    double[] Pt = (double[])((IAcadDocument)Program.objACAD.ActiveDocument).Utility.GetPoint(System.Reflection.Missing.Value, "Pick draw position on your drawing");
                    double[] Pt1 = new double[3] { Pt[0], Pt[1], 0 };
                    foreach (BuildingDBase.SlabPitsRow CurSlabPitsRow in CurFloorRow.GetSlabPitsRows())
                    {
                        AutoCADUtil.Top_View(ref Program.objACAD);
                        AutoCADUtil.Draw2DandBBS(AutoCADUtil.ReportMode.CAD2D, CurSlabPitsRow, "", 0, Pt, Pt1);
                    }
                    PEWizard.iMsgBox("Slab ReBar Detailing Drawn");
                }
                else
                {
                    PEWizard.wMsgBox("SlabPanels are not Generated");
                }
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        /// <summary>
        /// Draws the slab panels of all floors except Plinth, shifting the start point once per
        /// slab. Nothing happens, and no message is shown, when there are no floors.
        /// </summary>
        private void tsm2DDetailingSlabAllFloors_Click(object sender, System.EventArgs e)
        {
            try
            {
                if (ME.dsbuildingDBase.FD.Rows.Count != 0)
                {
                    LoadAutoCAD();
                    AutoCADUtil.Top_View(ref Program.objACAD);
                    PEWizard.iMsgBox("Pick draw position on your drawing");
                    double[] Pt = (double[])((IAcadDocument)Program.objACAD.ActiveDocument).Utility.GetPoint(System.Reflection.Missing.Value, "Pick draw position on your drawing");
                    // Each slab moves the start point by ptCounter diagonally. A pick at (0, 0)
                    // puts the second slab at (100, 100) and the third at (200, 200).
                    double ptCounter = 100;
                    double[] Pt1 = new double[3] { Pt[0], Pt[1], 0 };
                    foreach (BuildingDBase.FDRow CurFloor in ME.dsbuildingDBase.FD.Rows)
                    {
                        // The floor named "Plinth" is skipped by name, so its slabs are never
                        // drawn here.
                        if (CurFloor.FN != "Plinth")
                        {
                            if (CurFloor.GetSLABRows().Length != 0)
                            {
                                foreach (BuildingDBase.SLABRow CurSlabRow in CurFloor.GetSLABRows())
                                {
                                    if (CurSlabRow.GetSlabPitsRows().Length != 0)
                                    {
                                        foreach (BuildingDBase.SlabPitsRow CurRow in CurSlabRow.GetSlabPitsRows())
                                            AutoCADUtil.Draw2DandBBS(AutoCADUtil.ReportMode.CAD2D, CurRow, "", 0, Pt, Pt1);
                                    }
                                    else
                                    {
                                        // This warning appears once for each slab without panels,
                                        // so it can show several times in one run. The start point
                                        // still advances for that slab.
                                        PEWizard.wMsgBox("SlabPanels for some Slabs are not Generated");
                                    }
                                    Pt[0] += ptCounter;
                                    Pt[1] += ptCounter;
                                    // Pt1 is kept in step with Pt, with Z reset to 0, before the
                                    // next slab.
                                    Pt1[0] = Pt[0];
                                    Pt1[1] = Pt[1];
                                    Pt1[2] = 0;
                                }
                            }
                            else
                            {
                                PEWizard.wMsgBox("Your Drawing does not contain any Slabs");
                            }
                        }
                    }
                    // The completion message uses the warning dialog.
                    PEWizard.wMsgBox("Done");
                }
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        /// <summary>
        /// Only the grid name is checked here; the current panel ID is trusted as it stands.
        /// </summary>
        private void tsm3DDetailingSlabsCurrentPanel_Click(object sender, System.EventArgs e)
        {
            if (LevelManager.dgvCurrent.Name == "dgvSlabPits")
                DrawCurrentSlabPit();
            else
                PEWizard.wMsgBox("You are not selected any Slab Panel row");
        }

        /// <summary>
        /// Static, so it can be called without a form instance. It extrudes the slab panel given by
        /// LevelManager.CurSlabPitID on the current floor onto a layer named after the panel's SPN.
        /// </summary>
        protected internal static void DrawCurrentSlabPit()
        {
            try
            {
                LoadAutoCAD();
                AutoCADUtil.Top_View(ref Program.objACAD);
                // SPID and FID are compared as strings. A missing panel throws at [0] and is
                // logged.
                BuildingDBase.SlabPitsRow CurSlabPitsRow = (BuildingDBase.SlabPitsRow)ME.dsbuildingDBase.SlabPits.Select("SPID='" + LevelManager.CurSlabPitID + "'" + "AND FID='" + Program.CurrentFloor + "'")[0];
                AutoCADUtil.ManagerLayer(ref Program.objACAD, "RebarSlabPanel_" + CurSlabPitsRow.SPN, AcColor.acRed, Program.TopLeftPoint, Program.BottomRightPoint);
                AutoCADUtil.Draw3DRebarSlabs(CurSlabPitsRow, false);
                Program.objACAD.Application.ZoomExtents();
                // The slab name is reached through the panel's parent SLABRow relation.
                PEWizard.iMsgBox("3D drawn on AutoCAD for the current" + Environment.NewLine + Environment.NewLine + "Slab : " + CurSlabPitsRow.SLABRow.SN + " Panel no: " + CurSlabPitsRow.SPN + Environment.NewLine);
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        /// <summary>
        /// Extrudes all panels of the slab given by LevelManager.CurSlabID. It checks only that
        /// some grid cell is selected, not which grid, and its empty catch discards any error
        /// without logging it.
        /// </summary>
        private void tsm3DDetailingSlabsCurrentSlab_Click(object sender, System.EventArgs e)
        {
            try
            {
                if (LevelManager.dgvCurrent.SelectedCells.Count > 0)
                {
                    LoadAutoCAD();
                    AutoCADUtil.Top_View(ref Program.objACAD);
                    BuildingDBase.SLABRow CurSlabRow = ME.dsbuildingDBase.SLAB.FindByID(LevelManager.CurSlabID);
                    // The layer is created before the panel count is checked, so it exists even
                    // when nothing is drawn.
                    AutoCADUtil.ManagerLayer(ref Program.objACAD, "RebarSlabs_" + CurSlabRow.SN, AcColor.acRed, Program.TopLeftPoint, Program.BottomRightPoint);
                    if (CurSlabRow.GetSlabPitsRows().Length > 0)
                    {
                        foreach (BuildingDBase.SlabPitsRow CurSlabPitsRow in CurSlabRow.GetSlabPitsRows())
                            AutoCADUtil.Draw3DRebarSlabs(CurSlabPitsRow, false);
                        Program.objACAD.Application.ZoomExtents();
                        PEWizard.iMsgBox("Extruded Current Floor ReBar Slabs on AutoCAD drawing editor");
                    }
                    else
                    {
                        PEWizard.wMsgBox("ReBar Slabs Drawing Failed, Please try again...");
                    }
                }
                else { PEWizard.wMsgBox("You are not selected any Slab row"); }
            }
            catch { }
        }

        /// <summary>
        /// Extrudes every slab panel of the current floor onto one layer named after the floor.
        /// </summary>
        private void tsm3DDetailingSlabsCurrentFloor_Click(object sender, System.EventArgs e)
        {
            try
            {
                LoadAutoCAD();
                AutoCADUtil.Top_View(ref Program.objACAD);
                BuildingDBase.FDRow CurFloorRow = ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));
                AutoCADUtil.ManagerLayer(ref Program.objACAD, "RebarSlabs_" + CurFloorRow.FN, AcColor.acRed, Program.TopLeftPoint, Program.BottomRightPoint);
                if (CurFloorRow.GetSlabPitsRows().Length > 0)
                {
                    foreach (BuildingDBase.SlabPitsRow CurSlabPitsRow in CurFloorRow.GetSlabPitsRows())
                        AutoCADUtil.Draw3DRebarSlabs(CurSlabPitsRow, false);
                    Program.objACAD.Application.ZoomExtents();
                    PEWizard.iMsgBox("Extruded Current Floor ReBar Slabs on AutoCAD drawing editor");
                }
                else
                {
                    // The failure message here uses the information dialog, while the other slab
                    // handlers use the warning dialog.
                    PEWizard.iMsgBox("ReBar Slabs Drawing Failed, Please try again...");
                }
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
        }

        /// <summary>
        /// Extrudes the slab panels of all floors except Plinth. Each floor's layer is created only
        /// when that floor has panels.
        /// </summary>
        private void tsm3DDetailingSlabsAllFloors_Click(object sender, System.EventArgs e)
        {
            try
            {
                LoadAutoCAD();
                AutoCADUtil.Top_View(ref Program.objACAD);
                // This assumes contiguous floor IDs starting at 1, like the beam loops. A floor
                // without panels shows a warning and the loop carries on.
                for (int FloorIndex = 1; FloorIndex <= ME.dsbuildingDBase.FD.Rows.Count; FloorIndex++)
                {
                    BuildingDBase.FDRow CurFloorRow = ME.dsbuildingDBase.FD.FindByID(FloorIndex);
                    if (CurFloorRow.FN != "Plinth")
                    {
                        if (CurFloorRow.GetSlabPitsRows().Length > 0)
                        {
                            AutoCADUtil.ManagerLayer(ref Program.objACAD, "RebarSlabs_" + CurFloorRow.FN, AcColor.acRed, Program.TopLeftPoint, Program.BottomRightPoint);
                            foreach (BuildingDBase.SlabPitsRow CurSlabPitsRow in CurFloorRow.GetSlabPitsRows())
                                AutoCADUtil.Draw3DRebarSlabs(CurSlabPitsRow, false);
                        }
                        else
                        {
                            PEWizard.wMsgBox("ReBar Slabs Drawing Failed, Please try again...");
                        }
                    }
                }
                Program.objACAD.Application.ZoomExtents();
                PEWizard.iMsgBox("Extruded Current Floor ReBar Slabs on AutoCAD drawing editor");
            }
            catch (Exception ex)
            {
                // Unlike the other handlers, this one shows a failure dialog and logs only the
                // message and the time, not the method name.
                PEWizard.wMsgBox("ReBar Slabs Drawing Failed, Please try again...");
                ErrorSystem.TraceService("This is an Error : " + ex.Message + " " + System.DateTime.Now);
            }
        }
        
        #endregion
        
        #endregion

    }
}
